''' <summary>
''' The hundreds digit picks the standard (2 to 5) and the last two digits pick the material (03, 06
''' or 17), so DIN2633_Steel is 406.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilFlangeType
    None = 0

    UNI2254_Inox304 = 203
    UNI2254_Steel = 206
    UNI2254_Inox316 = 217

    DIN2576_INOX304 = 303
    DIN2576_Steel = 306
    DIN2576_INOX316 = 317

    DIN2633_INOX304 = 403
    DIN2633_Steel = 406
    DIN2633_INOX316 = 417

    DIN2642_INOX304 = 503
    DIN2642_Steel = 506
    DIN2642_INOX316 = 517
End Enum
