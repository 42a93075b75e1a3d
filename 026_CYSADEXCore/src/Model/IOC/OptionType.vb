' Option categories used by IOrderCodePart.GetOptions(type) to filter options.
Namespace Model.IOC
Public Enum OptionType
    Size
    Width
    Length
End Enum
End Namespace
