''' <summary>
''' Distinguishes two nozzle types, X30 stored as 0 and X60 as 1.
''' </summary>
Public Enum NozzleTypeCode
    X30 = 0
    X60 = 1
End Enum
