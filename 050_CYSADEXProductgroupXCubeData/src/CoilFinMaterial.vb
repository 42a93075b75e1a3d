''' <summary>
''' Fin materials take the explicit values 1 to 4 and then 9, with None at 0.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilFinMaterial
    None = 0
    AL = 1
    ALPR = 2
    CU = 3
    CUSN = 4
    ALMG25 = 9
End Enum
