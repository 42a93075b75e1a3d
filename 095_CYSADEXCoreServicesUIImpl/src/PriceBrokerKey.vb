''' <summary>
''' The key of a price in the broker's caches: the price list, the order code presentation and
''' the series and order code of its parent. Equal parts give equal keys.
''' </summary>
Friend Class PriceBrokerKey
    Inherits Tuple(Of String, String, String, String)

    Friend Sub New(priceList As String, presentation As String, parentSeries As String, parentOrdercode As String)
        MyBase.New(priceList, presentation, parentSeries, parentOrdercode)
    End Sub
End Class
