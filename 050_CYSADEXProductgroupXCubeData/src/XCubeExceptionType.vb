''' <summary>
''' Implicit values run 0 to 6, so inserting a member shifts all later ones.
''' </summary>
Public Enum XCubeExceptionType
    FendaLiaException
    KlingenburgPlateException
    KlingenburgRotorException
    DatabaseData

    PressureDropTooHigh
    CoilNotValid
    CybetecException

End Enum
