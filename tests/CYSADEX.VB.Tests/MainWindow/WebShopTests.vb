' Exercises sending a saved project to the web shop through the project tree of MainForm. The
' constructor isolates the settings in a per-test temporary folder, stores the price settings,
' selects the DE price list, and saves a two-position project to a temporary file. Each test then
' calls Export, which opens MainForm on that file, calls ExportToWebShop and collects the texts of
' the message boxes shown meanwhile. The first test signs in before exporting and reads the cart
' file; the second clears the inquirer id and expects the export file to stay empty.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Text
Imports System.Xml.Linq
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProjectTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.MyFentario.API
Imports CYSADEX.MyFentario.API.Model
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.VB.Tests.Services
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' File > Save to myFENTARIO (Ctrl+T): the open project is written as the web shop's project
    ''' file and sent to the web shop as a cart, which its stand-in keeps as a file. The sign-in with
    ''' the stored price settings stops at CryptoService (its key is a hidden placeholder), so the
    ''' export test signs in as the web shop's own user first; the price settings hold the local price
    ''' service's user, whose price list gives the cart its currency.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class WebShopTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.WebShop." & Guid.NewGuid().ToString("N"))
        ''' <summary>
        ''' Export empties this file at its start, so its length afterwards shows whether this
        ''' export wrote anything.
        ''' </summary>
        Private ReadOnly _exportFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Private ReadOnly _projectFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".cysadex")
        ''' <summary>
        ''' Holds the texts of the message boxes that the timer in Export closes, in the order it
        ''' meets them.
        ''' </summary>
        Private ReadOnly _messages As New List(Of String)

        Public Sub New(server As LocalPriceServer)
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim prices = settings.GetUnsavedSettings(Of SettingsPricesData)()
            prices.FentarioNetUser = Encoding.UTF8.GetBytes("prices.user@example.com")
            prices.FentarioNetPassword = Encoding.UTF8.GetBytes("local-prices")
            settings.Save(Of SettingsPricesData)()
            Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
            priceService.CurrentPriceList = priceService.GetPriceLists(False).Single(Function(l) l.CompanyCountryIso2Letter = "DE")
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim project = projectService.CreateProjectItem("Office building")
            Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
            projectService.CreateProductItem(project.Id, Nothing, 2, New GenericProductData(factory.GetProduct(5)))
            projectService.CreateProductItem(project.Id, Nothing, 5, New GenericProductData(factory.GetProduct(5)))
            ' Export opens MainForm on this saved file, so the positions must be in it before any
            ' test runs.
            projectService.SaveProject(New FileInfo(_projectFile))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
            File.Delete(_exportFile)
            File.Delete(_projectFile)
        End Sub

        <Fact>
        Public Sub TheProject_IsSentToTheWebShopAsACart()
            Dim webShop = ServiceLocator.Current.GetInstance(Of WebShopApi)()
            ' The signed-in user's Id is set as the inquirer id before the export runs.
            webShop.SetInquirerId(webShop.SignIn(New Credentials With {.Email = "shop.user@example.com", .Password = "local-shop"}).Id)

            Export()

            ' The last message is the export's summary.
            Dim cartId = _messages.Last().Split("("c, ")"c)(1)
            Assert.Equal($"Cart 'Office building' ({cartId}) created with 2 item(s).", _messages.Last().Trim())
            ' The cart is read from the MyFentarioCarts folder beside the WebShopApi assembly, in
            ' a file named after the cart id.
            Dim cart = XElement.Load(Path.Combine(Path.GetDirectoryName(GetType(WebShopApi).Assembly.Location), "MyFentarioCarts", cartId & ".xml"))
            ' EUR follows from the DE price list chosen in the constructor.
            Assert.Equal("EUR", cart.Attribute("Currency").Value)
            Assert.Equal({"2", "5"}, cart.Elements("Item").Select(Function(i) i.Attribute("Quantity").Value).ToArray())
            Assert.All(cart.Elements("Item"), Sub(i) Assert.Equal("AGS/400x200", i.Attribute("Name").Value))
            Assert.All(cart.Elements("Item"), Sub(i) Assert.StartsWith("AGS|", i.Attribute("OrdercodeState").Value))
        End Sub

        ''' <summary>Credentials the web shop does not know stop the export at the sign-in.</summary>
        <Fact>
        Public Sub UnknownCredentials_AreRefusedBeforeAnythingIsSent()
            ' With the inquirer id set to Guid.Empty, the expected message shows the export
            ' stopping at sign-in.
            ServiceLocator.Current.GetInstance(Of WebShopApi)().SetInquirerId(Guid.Empty)

            Export()

            Assert.Equal("Could not authorize user. Please check MyFentario credentials", _messages.Last())
            ' A length of 0 shows that nothing was written to the file after Export emptied it.
            Assert.Equal(0L, New FileInfo(_exportFile).Length)
        End Sub

        Private Sub Export()
            File.WriteAllText(_exportFile, "")
            ' A Windows Forms timer ticks on the UI thread, even inside a message box's modal
            ' loop, so it can answer boxes that would otherwise block ExportToWebShop. It reads
            ' each box's text through a non-public field, and setting DialogResult closes the box.
            Using closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            For Each box In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                                _messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                                                box.DialogResult = DialogResult.OK
                                            Next
                                        End Sub
                ' The timer starts before MainForm opens, so boxes shown while the project loads
                ' are answered too.
                closer.Start()
                Using form As New MainForm(New FileInfo(_projectFile))
                    form.Show()
                    ' The export is called straight on the project tree's ExportToWebShop with the
                    ' temporary file, instead of through the menu.
                    form.Controls.Find("tvwProject", True).OfType(Of ProjectTree)().Single().ExportToWebShop(New FileInfo(_exportFile))
                End Using
            End Using
        End Sub

    End Class

End Namespace
