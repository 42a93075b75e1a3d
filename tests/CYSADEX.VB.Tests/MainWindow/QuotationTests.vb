' Exercises the quotation export against the local price server that the test collection hands in.
' The constructor points the server's quotes folder and the XDG config and data variables at a
' fresh temporary folder, then bootstraps the container and stores the price settings and the DE
' price list. Dispose clears the variables and deletes that folder, along with any quote file
' written into it. The export test builds a two-position project, creates the quote, clicks the
' export button and reads back the XML file the server wrote.
Imports System.IO
Imports System.Text
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Application.Service
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.VB.Tests.Services
Imports DevExpress.XtraEditors
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' Project > Quotation > Export: the quote of the open project, built by QuotationService and
    ''' exported through the export dialog to the local price service, which keeps it as a file.
    ''' The price settings hold the user and password of the service's data file as the bytes the
    ''' settings page would store if CryptoService could encrypt them.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class QuotationTests
        Implements IDisposable

        ''' <summary>
        ''' The GUID in "N" format gives a folder name of 32 hex digits. xUnit builds a new instance
        ''' for each test, so each test gets its own folder.
        ''' </summary>
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.MainWindow." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _server As LocalPriceServer

        Public Sub New(server As LocalPriceServer)
            _server = server
            ' The server is shared across tests, so each instance points its quotes folder into
            ' its own settings folder, where Dispose removes the written quote.
            server.Data.QuotesFolder = Path.Combine(_settingsHome, "quotes")
            Directory.CreateDirectory(_settingsHome)
            ' The variables are set before Bootstrapper.Run so that whatever the container reads
            ' or writes through them lands in the temporary folder.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim prices = settings.GetUnsavedSettings(Of SettingsPricesData)()
            prices.ShowPrices = True
            prices.FentarioNetUser = Encoding.UTF8.GetBytes("prices.user@example.com")
            prices.FentarioNetPassword = Encoding.UTF8.GetBytes("local-prices")
            settings.Save(Of SettingsPricesData)()
            Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
            ' Single fails unless exactly one offered price list has the country code DE.
            priceService.CurrentPriceList = priceService.GetPriceLists(False).Single(Function(l) l.CompanyCountryIso2Letter = "DE")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        <Fact>
        Public Sub AProjectWithTwoPricedPositions_IsExportedAsAQuote()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            ' CheckQuoteNumber accepts this nine-digit title, and it becomes the quote number.
            Dim project = projectService.CreateProjectItem("100200300")
            Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
            Dim first = projectService.CreateProductItem(project.Id, Nothing, 2, New GenericProductData(factory.GetProduct(5)))
            Dim second = projectService.CreateProductItem(project.Id, Nothing, 5, New GenericProductData(factory.GetProduct(5)))
            Dim service As New QuotationService()
            Assert.True(service.CheckQuoteNumber())

            Dim quote = service.CreateQuote()

            Assert.Equal("100200300", quote.QuoteNumber)
            ' Quote lines keep the order in which the positions were created.
            Assert.Equal({first.Id, second.Id}, quote.QuoteLines.Select(Function(l) l.PositionId).ToArray())
            Assert.All(quote.QuoteLines, Sub(l) Assert.Equal("AGS/400x200", l.OrdercodePresentation))
            Assert.All(quote.QuoteLines, Sub(l) Assert.Equal(86.0, l.UnitPrice))
            Assert.All(quote.QuoteLines, Sub(l) Assert.Equal("Price group 1", l.PriceGroup))
            ' The assertions after this block rely on the export being finished when PerformClick
            ' returns.
            Using form As New QuotationExportForm() With {.Quote = quote}
                form.Show()
                form.Controls.Find("SimpleButtonExport", True).OfType(Of SimpleButton)().Single().PerformClick()
            End Using

            Assert.All(quote.QuoteLines, Sub(l) Assert.True(l.State))
            Dim lines = XDocument.Load(Path.Combine(_server.Data.QuotesFolder, "100200300.xml")).Root.Elements("Line").ToList()
            Assert.Equal({"2", "5"}, lines.Select(Function(l) l.Attribute("Quantity").Value).ToArray())
            Assert.All(lines, Sub(l) Assert.Equal("AGS/400x200", l.Attribute("Ordercode").Value))
            ' The unit price 86.0 is written as "86".
            Assert.All(lines, Sub(l) Assert.Equal("86", l.Attribute("Price").Value))
        End Sub

        ''' <summary>A project title that is no ERP project number is refused as the quote number.</summary>
        <Fact>
        Public Sub AProjectTitleThatIsNoProjectNumber_IsRefused()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            projectService.CreateProjectItem("Office building")
            ' A title with letters fails, and so does an eight-digit one, one digit shorter than
            ' the title the export test accepts.
            Assert.False(New QuotationService().CheckQuoteNumber())
            projectService.CreateProjectItem("10020030")
            Assert.False(New QuotationService().CheckQuoteNumber())
        End Sub

    End Class

End Namespace
