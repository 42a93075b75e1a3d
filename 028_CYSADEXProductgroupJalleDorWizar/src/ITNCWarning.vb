''' <summary>
''' A read-only warning that exposes an order value, a type, an id and message text.
''' </summary>
Public Interface ITNCWarning
    ReadOnly Property Order As Integer
    ReadOnly Property Type As String
    ReadOnly Property Id As String
    ReadOnly Property Message As String
End Interface
