''' <summary>
''' Carries no data; publishing it only signals its type to subscribers.
''' </summary>
Public Class OCListMessage
  Implements IMessage
End Class
