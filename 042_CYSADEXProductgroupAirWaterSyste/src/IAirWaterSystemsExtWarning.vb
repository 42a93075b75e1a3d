''' <summary>
''' Contract for implementers to expose a read-only identifier string and message string.
''' </summary>
Public Interface IAirWaterSystemsExtWarning
    ReadOnly Property Id As String
    ReadOnly Property Message As String
End Interface
