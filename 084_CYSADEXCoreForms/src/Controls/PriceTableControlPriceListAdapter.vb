' Adapts product data records to the price-list adapter interface, so a price table can read order
' codes and prices from them. Prices are exchanged only as IPrice objects through the advanced
' read and write methods. When a new price is written, the temporary rebate setting of the
' replaced price carries over to it.
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model
Imports CommonServiceLocator

Namespace Controls
    Friend Class PriceTableControlPriceListAdapter
        Implements IPriceListAdapter(Of IProductData)

        Public Sub New()
        End Sub

        Public ReadOnly Property Advanced As Boolean Implements IPriceListAdapter(Of IProductData).Advanced
            Get
                ' Returning True tells callers to use ReadPriceAdvanced and WritePriceAdvanced,
                ' because the string-based ReadPrice and WritePrice throw NotSupportedException.
                Return True
            End Get
        End Property

        Public Function CreateOrdercode(data As IProductData) As Tools.Interchange.OrderCode.IOrdercodeBase Implements IPriceListAdapter(Of IProductData).CreateOrdercode
            ' A Nothing IsNewOrderCode counts as False, so only an explicit True wraps the stored
            ' order code in an OrdercodeAdapter; otherwise it is returned directly as
            ' IOrdercodeBase.
            If data.Code.IsNewOrderCode.GetValueOrDefault Then
                Return New Tools.OrderCode.OrdercodeAdapter(data.Code.GetOriginalOrderCode(Of Model.IOC.IOrderCode))
            Else
                Return data.Code.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)
            End If
        End Function

        Public Function GetOrdercodePresentation(data As IProductData) As String Implements IPriceListAdapter(Of IProductData).GetOrdercodePresentation
            Return data.Code.OrderCodeAsString
        End Function

        Public Function GetOrdercodeParentSeries(data As IProductData) As String Implements IPriceListAdapter(Of IProductData).GetOrdercodeParentSeries
            Return data.Code.ParentSeries
        End Function

        Public Function GetOrdercodeParentOrdercode(data As IProductData) As String Implements IPriceListAdapter(Of IProductData).GetOrdercodeParentOrdercode
            Return data.Code.ParentOrdercode
        End Function

        Public Function ReadPrice(data As IProductData) As String Implements IPriceListAdapter(Of IProductData).ReadPrice
            Throw New NotSupportedException()
        End Function

        Public Function ReadPriceAdvanced(data As IProductData) As IPrice Implements IPriceListAdapter(Of IProductData).ReadPriceAdvanced
            Return data.Price
        End Function

        Public Sub WritePrice(data As IProductData, price As String) Implements IPriceListAdapter(Of IProductData).WritePrice
            Throw New NotSupportedException()
        End Sub

        Public Sub WritePriceAdvanced(data As IProductData, price As IPrice) Implements IPriceListAdapter(Of IProductData).WritePriceAdvanced
            ' The flag is read before data.Price is replaced; when there is no previous price it
            ' defaults to False.
            Dim rebateValue As Boolean = If(data.Price IsNot Nothing, data.Price.UseRebateTemporary, False)
            data.Price = price
            ' Writing Nothing clears the price, and no rebate flag is carried over.
            If price IsNot Nothing Then
                data.Price.UseRebateTemporary = rebateValue
            End If
        End Sub

        Public Function OmitPrice(data As IProductData) As Boolean Implements IPriceListAdapter(Of IProductData).OmitPrice
            Return False
        End Function

        ''' <summary>
        ''' The field initializer resolves this through ServiceLocator.Current each time an adapter
        ''' is constructed.
        ''' </summary>
        Private _PriceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

    End Class
End Namespace
