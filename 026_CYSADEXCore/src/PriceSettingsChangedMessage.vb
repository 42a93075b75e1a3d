''' <summary>
''' Broker message carrying four independent flags for showing prices, applying rebate, applying
''' surcharge and updated price lists, in constructor order.
''' </summary>
Public Class PriceSettingsChangedMessage
  Implements IMessage

  Public ShowPrices As Boolean
  Public ApplyRebate As Boolean
  Public ApplySurcharge As Boolean
  Public PriceListsUpdated As Boolean
  Public Sub New(showPrices As Boolean, applyRebate As Boolean, applySurcharge As Boolean, priceListsUpdated As Boolean)
    Me.ShowPrices = showPrices
    Me.ApplyRebate = applyRebate
    Me.ApplySurcharge = applySurcharge
    Me.PriceListsUpdated = priceListsUpdated
  End Sub

End Class
