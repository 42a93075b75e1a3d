''' <summary>
''' Numbers geometry shapes from 1 to 8, including 2-, 3- and 4-sided outlets, with 0 meaning
''' Undefined.
''' </summary>
Public Enum GeometrieCode
    Undefined = 0
    Plain = 1
    Quarter = 2
    Semicircular = 3
    Circular = 4
    Segmented = 5
    Outlet2Sided = 6
    Outlet3Sided = 7
    Outlet4Sided = 8
End Enum
