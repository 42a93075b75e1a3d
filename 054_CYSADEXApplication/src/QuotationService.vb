Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Productgroup.ErpConnect
Imports Tools.Interchange.OrderCode

Namespace Service

    ''' <summary>
    ''' The quote of the open project that Project > Quotation > Export hands to the price service:
    ''' its number is the project's title, a project number of the ERP; its lines are the project's
    ''' product positions in tree order with the unit prices the price service gives them.
    ''' </summary>
    Public Class QuotationService

        Private ReadOnly _projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Private ReadOnly _priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

        ''' <summary>
        ''' True when the project's title is a whole project number as the ERP writes it (LN: nine
        ''' digits).
        ''' </summary>
        Public Function CheckQuoteNumber() As Boolean
            Dim number As String = _projectService.GetProjectItem().Title
            Return number IsNot Nothing AndAlso Regex.IsMatch(number.Trim(), "^" & New LNParameter().PatternOfProposalNo & "$")
        End Function

        ''' <summary>
        ''' One line per product position with an order code. A position the price service has no
        ''' price for keeps the unit price NaN and no price group.
        ''' </summary>
        Public Function CreateQuote() As Quotation
            Dim project = _projectService.GetProjectItem()
            Dim quote As New Quotation With {.QuoteNumber = project.Title.Trim()}
            Dim positions = project.Items.ProductItems.
                Select(Function(item) New With {.Item = item, .Data = _projectService.GetDataById(Of IProductData)(item.Id)}).
                Where(Function(p) p.Data IsNot Nothing AndAlso Not String.IsNullOrEmpty(PriceRefresher.GetOrdercodeAsString(p.Data))).ToList()

            Dim ordercodes As New List(Of IOrdercodeBase)
            For Each position In positions
                Dim original = position.Data.Code.OriginalOrderCode
                ordercodes.Add(If(TypeOf original Is Model.IOC.IOrderCode, New Tools.OrderCode.OrdercodeAdapter(original), DirectCast(original, IOrdercodeBase)))
            Next
            Dim prices As IDictionary(Of PriceKey, IPrice) = Nothing
            If Not _priceService.DoGetPrices() OrElse Not New PriceRefresher().TryGetPrices(ordercodes, prices) Then
                prices = New Dictionary(Of PriceKey, IPrice)
            End If

            For index As Integer = 0 To positions.Count - 1
                Dim price As IPrice = Nothing
                Dim priced As Boolean = _priceService.ConnectOrdercodeWithPrices(ordercodes(index), prices, price) AndAlso price IsNot Nothing
                quote.QuoteLines.Add(New QuotationLine With {
                    .PositionId = positions(index).Item.Id,
                    .PositionTitle = positions(index).Item.Title,
                    .PositionTitleUnchanged = positions(index).Item.Title,
                    .OrderCode = ordercodes(index),
                    .OrdercodePresentation = ordercodes(index).ToStringUnmodified(),
                    .UnitPrice = If(priced, price.GetPriceValue(PriceType.Complete, PriceModification.None), Double.NaN),
                    .Quantity = positions(index).Item.Quantity,
                    .PriceGroup = If(priced, price.PriceGroupName, String.Empty)})
            Next
            Return quote
        End Function

    End Class

End Namespace
