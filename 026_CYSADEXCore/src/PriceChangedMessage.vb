''' <summary>
''' Broker message carrying an IPrice plus the order code as two strings, the modified and the
''' unmodified form.
''' </summary>
Public Class PriceChangedMessage
  Implements IMessage
  Public Price As IPrice
  Public Ordercode As String
  Public OrdercodeUnmodified As String

  Public Sub New(price As IPrice, ordercode As String, ordercodeUnmodfied As String)
    Me.Price = price
    Me.Ordercode = ordercode
    Me.OrdercodeUnmodified = ordercodeUnmodfied
  End Sub
End Class
