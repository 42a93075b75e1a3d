''' <summary>
''' Contract for items exposing a readable and writable DisplayText string.
''' </summary>
Public Interface ILookUpEditItem

    Property DisplayText As String
End Interface
