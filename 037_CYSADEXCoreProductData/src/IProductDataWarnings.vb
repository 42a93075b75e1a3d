''' <summary>
''' Read-only contract pairing a warning identifier with its message text.
''' </summary>
Public Interface IProductDataWarnings
    ReadOnly Property Id() As String
    ReadOnly Property Message() As String

End Interface
