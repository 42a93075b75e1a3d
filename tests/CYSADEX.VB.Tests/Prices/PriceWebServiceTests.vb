' Tests a SOAP price client against a local price server bound to the loopback address. The
' constructor finds a free port, starts the server on it with the price data file from beside the
' test assembly, and points a new client at the server's service path. Signed stamps each request
' with a fresh message id, the current UTC time, the given user and the shared password before the
' client sends it. xUnit builds a new instance for every test, so each test gets its own server
' and client, and Dispose releases both.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports CYSADEX.Core.Services.Prices.CYSADEXService
Imports Xunit

Namespace Prices

    ''' <summary>
    ''' The price web service client of 034 against the local price service from stubs/, started on
    ''' 127.0.0.1 with its shipped data file: price lists, prices by order code and the sign-in.
    ''' </summary>
    Public Class PriceWebServiceTests
        Implements IDisposable

        Private ReadOnly _server As PriceServer.SoapPriceServer
        Private ReadOnly _client As zalneroWebService
        Private ReadOnly _user As Byte() = Encoding.UTF8.GetBytes("prices.user@example.com")
        Private ReadOnly _password As Byte() = Encoding.UTF8.GetBytes("local-prices")

        Public Sub New()
            ' Port 0 makes the OS pick a free port. The probe is stopped before the server starts,
            ' so the server can bind that same number.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            ' prices.xml is resolved next to the test assembly, so the file must be copied to the
            ' output folder.
            _server = New PriceServer.SoapPriceServer(PriceServer.PriceData.Load(Path.Combine(Path.GetDirectoryName(GetType(PriceWebServiceTests).Assembly.Location), "prices.xml")))
            _server.Start(port)
            _client = New zalneroWebService()
            _client.Url = _server.Url & "products/service.asmx"
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _client.Dispose()
            _server.Dispose()
        End Sub

        ''' <summary>
        ''' The generic constraint keeps the concrete request type, so the result goes straight into
        ''' the typed client methods. The password is always _password, so only the user differs
        ''' between calls.
        ''' </summary>
        Private Function Signed(Of T As RequestMessage)(request As T, user As Byte()) As T
            request.MessageId = Guid.NewGuid.ToString
            request.RequestStart = DateTime.UtcNow
            request.TROXNETUsername = user
            request.TROXNETPassword = _password
            Return request
        End Function

        <Fact>
        Public Sub PricesOfAPriceList_AreLookedUpByOrderCode()
            Dim lists As PriceListResult = _client.GetPriceListsNew(Signed(New PriceListRequest With {.MarketArea = "Germany"}, _user))
            Assert.Equal(MessageStates.Success, lists.State)
            ' Single requires exactly one list with country "DE" in the result.
            Dim germany As ServerPriceList = lists.PriceLists.Single(Function(l) l.CountryShort = "DE")
            Assert.Equal("EUR", germany.CurrencyIsoCode)

            ' The first order code exists in the data file and the second does not. Results are
            ' read back by index in the same order.
            Dim request As New PricesRequestMessage With {
                .PriceListId = germany.Id,
                .Requests = {New PriceRequest With {.Ordercode = "TRS-R/300x100/A", .ParentSeries = "", .ParentOrdercode = ""},
                             New PriceRequest With {.Ordercode = "TRS-R/999", .ParentSeries = "", .ParentOrdercode = ""}}}
            Dim prices As PricesResultMessage = _client.GetCurrentPrices(Signed(request, _user))

            Assert.Equal(MessageStates.Success, prices.State)
            Dim found As PriceResult = prices.Results(0)
            Assert.Equal("SUCCESS", found.State.ToUpperInvariant)
            ' The expected figures, 42.5 base and 54.5 complete, come from prices.xml.
            Assert.Equal(42.5, found.PriceBaseProduct)
            Assert.Equal(54.5, found.PriceComplete)
            Assert.Equal("Price group 1", found.DisplayPriceGroup)
            ' An unknown order code fails only its own result, while the message as a whole still
            ' reports Success.
            Assert.NotEqual("SUCCESS", prices.Results(1).State.ToUpperInvariant)
        End Sub

        <Fact>
        Public Sub AnotherUser_IsRefused()
            Dim stranger As Byte() = Encoding.UTF8.GetBytes("someone.else@example.com")
            Assert.True(_client.CheckCredentials(_user, _password))
            Assert.False(_client.CheckCredentials(stranger, _password))

            ' The stranger gets AuthenticationFailed, no lists and no quotation rights. The same
            ' request signed with _user does get rights, so the refusal depends on the user alone.
            Dim startUp As StartUpInfosResult = _client.GetStartUpInfos(Signed(New StartUpInfosRequest With {.MarketArea = "Germany"}, stranger))
            Assert.Equal(MessageStates.AuthenticationFailed, startUp.PriceListState)
            Assert.Null(startUp.PriceLists)
            Assert.False(startUp.HasQuotationRights)
            Assert.True(_client.GetStartUpInfos(Signed(New StartUpInfosRequest With {.MarketArea = "Germany"}, _user)).HasQuotationRights)
        End Sub

    End Class

End Namespace
