' Each member makes one blocking call and returns the service's result type as it comes, leaving
' any conversion to the caller.
Namespace Prices
    ''' <summary>
    ''' The calls to the price and start-up web service.
    ''' </summary>
    Public Interface IWebCommunicationService
        Function GetStartUpInfos(ByVal marketArea As String) As CYSADEXService.StartUpInfosResult
        Function CheckCredentials() As Boolean
        Function GetPriceLists() As CYSADEXService.PriceListResult
        Function GetELNOLORServices(ByVal marketArea As String) As CYSADEXService.ELNOLORServicesResult
        ''' <summary>
        ''' The whole batch of requests goes out for a single price list, and one result message
        ''' answers it.
        ''' </summary>
        Function GetPrices(ByVal requests As List(Of CYSADEXService.PriceRequest), ByVal priceList As IPriceList) As CYSADEXService.PricesResultMessage
        Function GetStandardVariants(ByVal requests As List(Of CYSADEXService.PriceRequest), ByVal priceList As IPriceList) As CYSADEXService.StandardVariantResultMessage
        Function GenerateQuote(ByVal quoteNumber As String, ByVal quoteLines As List(Of CYSADEXService.QuoteRequestLine), ByVal quoteFootText As List(Of String)) As CYSADEXService.QuoteResultMessage
    End Interface
End Namespace
