''' <summary>
''' Values 0 to 3 match FilterClassEnum, so keep both enums in step.
''' </summary>
<CLSCompliant(True)>
Public Enum FilterClass
    None = 0 ' only for hostfire filter
    M6 = 1
    F7 = 2
    F9 = 3
End Enum
