''' <summary>
''' None is 0 and is the default, Supply is 1 and Extract is 2.
''' </summary>
<CLSCompliant(True)>
Public Enum VolumeflowDirection
    None = 0
    Supply = 1
    Extract = 2
End Enum
