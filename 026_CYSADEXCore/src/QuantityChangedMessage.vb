''' <summary>
''' Broker message carrying one integer quantity in a public field.
''' </summary>
Public Class QuantityChangedMessage
  Implements IMessage
  Public Quantity As Integer

  Public Sub New(quantity As Integer)
    Me.Quantity = quantity
  End Sub
End Class
