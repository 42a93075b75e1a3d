''' <summary>
''' Broker message carrying a project's title as a settable string.
''' </summary>
Public Class ProjectTitleChangedMessage
  Implements IMessage

  Public Property Title As String

  Public Sub New(title As String)
    MyBase.New()
    Me.Title = title
  End Sub

End Class
