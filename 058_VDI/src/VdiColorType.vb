''' <summary>
''' Where a VdiColor comes from: a RAL colour of the RAL table or one of the material presets.
''' </summary>
Public Enum VdiColorType
    [Default]
    RAL
End Enum
