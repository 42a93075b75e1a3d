''' <summary>
''' Controller count where None is 0 and each alias shares 1 or 2.
''' </summary>
Public Enum ControllerNumber
    None
    Einzelcontroller
    Doppelcontroller
    [Single] = Einzelcontroller
    [Double] = Doppelcontroller
    _1 = Einzelcontroller
    _2 = Doppelcontroller
End Enum
