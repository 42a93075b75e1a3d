''' <summary>
''' Broker message carrying a single horizontal-layout flag for subscribers.
''' </summary>
Public Class ProductPageLayoutChangedMessage
  Implements IMessage

  Public HorizontalLayout As Boolean

  Public Sub New(horizontalLayout As Boolean)
    Me.HorizontalLayout = horizontalLayout
  End Sub
End Class
