' Generic contract that lets price-list code derive order-code text and objects from any data type
' T. It also reads and writes prices on T, either as plain strings or as IPrice objects.
Imports Tools.Interchange.OrderCode

Public Interface IPriceListAdapter(Of T)
    Function GetOrdercodePresentation(ByVal data As T) As String
    Function GetOrdercodeParentSeries(ByVal data As T) As String
    Function GetOrdercodeParentOrdercode(ByVal data As T) As String
    ''' <summary>
    ''' Unlike the three string getters above, this returns an IOrdercodeBase object rather than
    ''' text.
    ''' </summary>
    Function CreateOrdercode(ByVal data As T) As IOrdercodeBase
    ReadOnly Property Advanced As Boolean
    Sub WritePrice(ByVal data As T, ByVal price As String)
    Function ReadPrice(ByVal data As T) As String
    Sub WritePriceAdvanced(ByVal data As T, ByVal price As IPrice)
    Function ReadPriceAdvanced(ByVal data As T) As IPrice
    Function OmitPrice(ByVal data As T) As Boolean
End Interface
