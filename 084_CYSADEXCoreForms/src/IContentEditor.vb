''' <summary>
''' Contract for an editor that reports whether its current edit may be left and accepts a title.
''' </summary>
Public Interface IContentEditor

    Function CanLeaveCurrentEdit() As Boolean
    Sub SetTitle(title As String)

End Interface
