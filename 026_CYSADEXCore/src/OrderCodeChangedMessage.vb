''' <summary>
''' Broker message carrying one ICode item in a public field.
''' </summary>
Public Class OrderCodeChangedMessage
  Implements IMessage

  Public OrderCode As Model.Positions.ICode

  Public Sub New(ordercode As Model.Positions.ICode)
    Me.OrderCode = ordercode
  End Sub
End Class
