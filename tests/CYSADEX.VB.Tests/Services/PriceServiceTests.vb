' Runs PriceService and WebCommunicationService end to end against the shared local price server,
' which xUnit injects from the "ServiceLocator" collection fixture. The constructor installs a
' test service locator and registers the order-code repositories, the OC service, settings that
' point at the fixture's URL, and the services built on them; PriceService is created last. Price
' lists come back synchronously. Prices and completion states arrive through events, so the tests
' block on a ManualResetEventSlim for up to 20 seconds. Credentials and ShowPrices are written
' into the unsaved price settings, which lets a test change them after construction.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Impl
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.VB.Tests.Core
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports Xunit

Namespace Services

    ''' <summary>
    ''' Price lists and prices fetched through PriceService and WebCommunicationService from the
    ''' local price service of stubs/, which the price settings point at.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class PriceServiceTests
        Implements IDisposable

        ''' <summary>
        ''' Kept as a field so that a test can clear the credentials after the constructor has run.
        ''' </summary>
        Private ReadOnly _settings As SettingsService
        ''' <summary>
        ''' The IPriceService registration returns this field at the moment of resolution. Any
        ''' resolution before it is assigned at the end of the constructor yields Nothing.
        ''' </summary>
        Private _prices As IPriceService

        ''' <summary>
        ''' Only the fixture's Url is used; the server itself stays running for the whole
        ''' collection.
        ''' </summary>
        Public Sub New(server As LocalPriceServer)
            Dim ocService As New OCService(Nothing)
            ' Each repository factory builds a new instance per resolve. The OC service and the
            ' services registered below are built once, and their lambdas hand back that same
            ' instance.
            Dim locator = TestServiceLocator.Install() _
                .Register(Of ILaendercodesRepository)(Function() New LaendercodesRepository()) _
                .Register(Of ITranslationsRepository)(Function() New TranslationsRepository()) _
                .Register(Of ISerieRepository)(Function() New SerieRepository()) _
                .Register(Of IOrderCodeRepository)(Function() New OrderCodeRepository()) _
                .Register(Of IOrderCodePartRepository)(Function() New OrderCodePartRepository()) _
                .Register(Of IOrderCodeOptionRepository)(Function() New OrderCodeOptionRepository()) _
                .Register(Of ISignatureRepository)(Function() New SignatureRepository()) _
                .Register(Of IRangeRepository)(Function() New RangeRepository()) _
                .Register(Of ISeparatorRepository)(Function() New SeparatorRepository()) _
                .Register(Of IRulesRepository)(Function() New RulesRepository()) _
                .Register(Of ITechnicalDataMappingRepository)(Function() New TechnicalDataMappingRepository()) _
                .Register(Of IOCService)(Function() ocService)
            Dim notifications As New NotificationService()
            ' Sets the known-types hook that CloneExtensions uses, the same way the program's
            ' container does.
            ContainerKnownTypes.Install()
            _settings = New LocalPriceSettings(server.Url)
            Dim translations As New TranslationService()
            Dim crypto As New CryptoService()
            Dim environment As New EnvironmentService()
            locator.Register(Of INotificationService)(Function() notifications) _
                .Register(Of ISettingsService)(Function() _settings) _
                .Register(Of ITranslatingService)(Function() translations) _
                .Register(Of ICryptoService)(Function() crypto) _
                .Register(Of IEnvironmentService)(Function() environment)
            Dim network As New NetworkService()
            locator.Register(Of INetworkService)(Function() network)
            ' The network and web services are created only after the settings, crypto and
            ' environment services are registered.
            Dim web As New WebCommunicationService()
            locator.Register(Of IWebCommunicationService)(Function() web) _
                .Register(Of IPriceService)(Function() _prices)

            ' Values are set on the unsaved settings object and are never saved through the memory
            ' storage.
            Dim prices = _settings.GetUnsavedSettings(Of SettingsPricesData)()
            prices.ShowPrices = True
            prices.FentarioNetUser = Encoding.UTF8.GetBytes("prices.user@example.com")
            prices.FentarioNetPassword = Encoding.UTF8.GetBytes("local-prices")
            _prices = New PriceService()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            DirectCast(_prices, IDisposable).Dispose()
        End Sub

        <Fact>
        Public Sub ThePricesOfAnOrderCode_ComeFromTheChosenPriceList()
            ' Expects exactly one German list, in EUR, with price groups PG1 and PG2.
            Dim lists = _prices.GetPriceLists(False)
            Dim germany = lists.Single(Function(l) l.CompanyCountryIso2Letter = "DE")
            Assert.Equal("EUR", germany.CurrencyIso)
            Assert.Equal({"PG1", "PG2"}, germany.Groups.Select(Function(g) g.Name).ToArray())
            ' GetPrices requests prices from the list chosen here.
            _prices.CurrentPriceList = germany

            ' The OC service parses the order-code string, and its unmodified text is checked
            ' before any price is requested.
            Dim code As New OrdercodeAdapter(ServiceLocatorOC().GetOrdercode(New OrderCodeString("TVR#02$01$100")))
            Assert.Equal("TVR/100/E/250", code.ToStringUnmodified())
            Dim received As IDictionary(Of PriceKey, IPrice) = Nothing
            Using done As New ManualResetEventSlim()
                ' The handler runs when prices arrive. It stores the dictionary and releases the
                ' wait on the test thread.
                AddHandler _prices.PricesChanged, Sub(p, id)
                                                      received = p
                                                      done.Set()
                                                  End Sub
                Dim taskId As String = Nothing
                ' True means the request was started, and taskId receives its id through the ByRef
                ' argument.
                Assert.True(_prices.GetPrices(New List(Of IOrdercodeBase) From {code}, taskId))
                Assert.True(done.Wait(TimeSpan.FromSeconds(20)))
            End Using

            Dim price As IPrice = Nothing
            ' Looks up the code's price in the received dictionary. Per the data file, it should
            ' be 318 base, 342 complete and price group 2.
            Assert.True(_prices.ConnectOrdercodeWithPrices(code, received, price))
            Assert.Equal(318.0, price.GetPriceValue(PriceType.BaseProduct, PriceModification.None))
            Assert.Equal(342.0, price.GetPriceValue(PriceType.Complete, PriceModification.None))
            Assert.Equal("Price group 2", price.PriceGroupName)
        End Sub

        ''' <summary>
        ''' A price fetched for the first time is counted once, though it also lands in the cache.
        ''' </summary>
        <Fact>
        Public Sub AFreshlyFetchedPrice_IsCountedOnce()
            _prices.CurrentPriceList = _prices.GetPriceLists(False).Single(Function(l) l.CompanyCountryIso2Letter = "DE")
            Dim code As New OrdercodeAdapter(ServiceLocatorOC().GetOrdercode(New OrderCodeString("AGS-2014#02$01$600x500")))
            Assert.Equal("AGS/600x500", code.ToStringUnmodified())
            Dim message As String = Nothing
            Using done As New ManualResetEventSlim()
                ' Only the Finished state releases the wait; intermediate states are ignored.
                AddHandler _prices.StateChanged, Sub(m, state, id)
                                                     If state = IPriceService.PriceState.Finished Then
                                                         message = m
                                                         done.Set()
                                                     End If
                                                 End Sub
                Assert.True(_prices.GetPrices(New List(Of IOrdercodeBase) From {code}, Nothing))
                Assert.True(done.Wait(TimeSpan.FromSeconds(20)))
            End Using

            Dim translations = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' The message is compared with the translated text, so the assertion does not depend
            ' on the UI language.
            Assert.Equal(translations.Translate("Retrieved all prices."), message)
        End Sub

        ''' <summary>
        ''' Two parts joined into one price, one of them without a base price: the total is the
        ''' sum of their complete prices, 120 x 2 + 50 = 290, with no attachment counted twice.
        ''' </summary>
        <Fact>
        Public Sub AJoinedPrice_CountsEachPartOnce()
            ' Each part carries only base, attachment and complete values, with NaN in the other
            ' numeric slots.
            Dim part = Function(base As Double, attachments As Double, complete As Double) New CYSADEX.Core.ProductData.Price("SUCCESS", "", "DE", "DE", "EUR", DateTime.Now, "DR", base, Double.NaN, attachments, Double.NaN, Double.NaN, complete, False, "", "", "", "", "")
            ' Dictionary values are quantities: 2 × 120 + 1 × 50 = 290. The second part's NaN base
            ' does not affect the complete total.
            Dim joined As New CYSADEX.Core.ProductData.Price(New Dictionary(Of IPrice, Integer) From {{part(100, 20, 120), 2}, {part(Double.NaN, 10, 50), 1}}, "DR")

            Assert.Equal(290.0, joined.GetPriceValue(PriceType.Complete, PriceModification.None))
        End Sub

        <Fact>
        Public Sub WithoutCredentials_NoPricesAreAskedFor()
            ' With the password cleared, GetPrices returns False at once, so this test waits on no
            ' event.
            _settings.GetUnsavedSettings(Of SettingsPricesData)().FentarioNetPassword = Nothing
            Dim code As New OrdercodeAdapter(ServiceLocatorOC().GetOrdercode(New OrderCodeString("TVR#02$01$100")))

            Assert.False(_prices.GetPrices(New List(Of IOrdercodeBase) From {code}, Nothing))
        End Sub

        ''' <summary>
        ''' Resolves the OC service from the current locator on every call.
        ''' </summary>
        Private Shared Function ServiceLocatorOC() As IOCService
            Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IOCService)()
        End Function

    End Class

End Namespace
