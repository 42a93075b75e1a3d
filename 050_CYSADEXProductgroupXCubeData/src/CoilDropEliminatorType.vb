''' <summary>
''' None is 0, and the other choices take the explicit values 50 through 54.
''' </summary>
<CLSCompliant(True)>
Public Enum CoilDropEliminatorType
    None = 0
    IntegratedCoil = 50
    GalvanizedSteel = 51
    Aluminium = 52
    INOX304 = 53
    INOX316 = 54
End Enum
