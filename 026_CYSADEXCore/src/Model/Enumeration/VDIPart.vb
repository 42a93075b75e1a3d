Namespace Model.Enumeration
''' <summary>
''' Kennzeichnet die Schnittstelle für eine Produktfamilie in VDI
''' </summary>
Public Enum VDIPart
    ''' <summary>
    ''' Empty and _NoPart both have value 0 and compare equal. ToString on 0 may return either name.
    ''' </summary>
    Empty
    _NoPart = 0
    _PartFive = 5
    _PartNine = 9
    _PartTen = 10
    _PartFourteen = 14
    _PartSixteen = 16
    _PartTwentyFive = 25
    _PartThirtyFive = 35
    _PartThirtySeven = 37
End Enum
End Namespace
