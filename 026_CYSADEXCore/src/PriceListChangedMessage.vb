''' <summary>
''' Broker message carrying an IPriceList in a read-only field set once.
''' </summary>
Public Class PriceListChangedMessage
  Implements IMessage

  Public ReadOnly PriceList As IPriceList

  Public Sub New(newPriceList As IPriceList)
    Me.PriceList = newPriceList
  End Sub
End Class
