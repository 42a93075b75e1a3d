''' <summary>
''' Lets callers pass a message string to be shown as status bar text.
''' </summary>
Public Interface IBarKeeper

    Sub SetStatusBarText(ByVal message As String)

End Interface
