''' <summary>
''' Implicit values give None 0, StartingPoint 1 and WorkingPoint 2.
''' </summary>
<CLSCompliant(True)>
Public Enum KindOfPressureLost
    None = 0
    StartingPoint
    WorkingPoint
End Enum
