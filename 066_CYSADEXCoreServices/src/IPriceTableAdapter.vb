Imports Tools.Interchange.OrderCode

''' <summary>
''' Reads and writes order codes and prices on the rows of a price table, the DataTable
''' counterpart of IPriceListAdapter.
''' </summary>
Public Interface IPriceTableAdapter
    Function GetOrdercodePresentation(ByVal row As DataRow) As String
    Function GetOrdercodeParentSeries(ByVal row As DataRow) As String
    Function GetOrdercodeParentOrdercode(ByVal row As DataRow) As String
    Function CreateOrdercode(ByVal row As DataRow) As IOrdercodeBase
    ''' <summary>
    ''' True when the rows carry IPrice values (the Advanced pair), False for plain strings.
    ''' </summary>
    ReadOnly Property Advanced As Boolean
    Sub WritePrice(ByVal row As DataRow, ByVal price As String)
    Function ReadPrice(ByVal row As DataRow) As String
    Sub WritePriceAdvanced(ByVal row As DataRow, ByVal price As IPrice)
    Function ReadPriceAdvanced(ByVal row As DataRow) As IPrice
    Function OmitPrice(ByVal row As DataRow) As Boolean
End Interface
