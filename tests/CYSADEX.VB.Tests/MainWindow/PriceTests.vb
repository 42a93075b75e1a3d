' Each test gets its own settings folder, pointed to by XDG_CONFIG_HOME and XDG_DATA_HOME before
' Bootstrapper.Run. It stores price settings with raw-byte credentials and selects the German
' price list, all before the main window is built. The test then adds two positions through
' IProjectService and clicks the refresh-prices menu entry through reflection. It reads each
' position's price back from the project data. Last, it opens the parts list and inspects its
' price columns from a timer.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.VB.Tests.Services
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' Prices of the project's positions from the local price service, through the main window's
    ''' price menu. The price settings hold the user and password of the service's data file as
    ''' the bytes the price settings page would store if CryptoService could encrypt them; the
    ''' page itself stops there, no key is made.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class PriceTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit creates a new class instance for every test, so each test gets a fresh folder. The
        ''' "N" format gives 32 hex digits with no hyphens, which keeps the folder name free of
        ''' separators.
        ''' </summary>
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.MainWindow." & Guid.NewGuid().ToString("N"))

        ''' <summary>
        ''' xUnit supplies the LocalPriceServer as a fixture argument. The environment variables are
        ''' set before Bootstrapper.Run, so anything Run resolves from them lands in this test's
        ''' folder.
        ''' </summary>
        Public Sub New(server As LocalPriceServer)
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            ' The edits go to the unsaved copy and take effect only through the Save call that
            ' follows.
            Dim prices = settings.GetUnsavedSettings(Of SettingsPricesData)()
            prices.ShowPrices = True
            prices.FentarioNetUser = Encoding.UTF8.GetBytes("prices.user@example.com")
            prices.FentarioNetPassword = Encoding.UTF8.GetBytes("local-prices")
            settings.Save(Of SettingsPricesData)()
            Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
            ' Single fails the setup unless exactly one list reports the country code DE. This
            ' list is the one behind the euro sign checked in the parts list.
            priceService.CurrentPriceList = priceService.GetPriceLists(False).Single(Function(l) l.CompanyCountryIso2Letter = "DE")
        End Sub

        ''' <summary>
        ''' The variables are cleared so a later test that does not set them sees none. The
        ''' recursive Delete throws if a file in the folder is still held open.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        <Fact>
        Public Sub RefreshPrices_GivesThePositionsTheirPrices()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim project = projectService.GetProjectItem()
                Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
                ' Both positions use product 5 but with quantities 2 and 5. Each is still expected
                ' to report 86.0, so the Complete price checked here does not scale with the
                ' quantity.
                Dim first = projectService.CreateProductItem(project.Id, "Entrance", 2, New GenericProductData(factory.GetProduct(5)))
                Dim second = projectService.CreateProductItem(project.Id, "Hall", 5, New GenericProductData(factory.GetProduct(5)))

                Click(form, "mnuRefreshPrices")

                For Each item In {first, second}
                    Dim price = projectService.GetDataById(Of IProductData)(item.Id).Price
                    Assert.Equal(86.0, price.GetPriceValue(PriceType.Complete, PriceModification.None))
                    Assert.Equal("Price group 1", price.PriceGroupName)
                Next

                ' View > BOM: the parts list shows its price columns, in the currency of the location Germany.
                Dim shown As New List(Of String)
                ' The assertions right after the click read the list of shown columns at once. The
                ' click is therefore expected to return only after this handler has closed the
                ' parts list, which is why the timer is armed before the click.
                Dim closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            ' The form is matched by its type name because the
                                            ' test does not reference the form's type.
                                            Dim list = System.Windows.Forms.Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "PartsListForm")
                                            If list Is Nothing Then Return
                                            ' The timer is stopped before the grid is read, so a
                                            ' later tick cannot run the handler a second time.
                                            closer.Stop()
                                            Dim view = DirectCast(DirectCast(list.Controls.Find("grdData", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                                            For Each field In {"Total unit price", "Total price", "Price group"}
                                                Dim column = view.Columns.ColumnByFieldName(field)
                                                ' Each entry is either "field=display text of row
                                                ' 0", for example "Total unit price=86.00 €", or
                                                ' "field hidden" when the column is missing or
                                                ' invisible.
                                                shown.Add(field & If(column IsNot Nothing AndAlso column.Visible, "=" & view.GetRowCellDisplayText(0, column), " hidden"))
                                            Next
                                            list.Close()
                                        End Sub
                closer.Start()
                Click(form, "mnuViewPartList")

                Assert.Equal("Total unit price=86.00 €", shown(0))
                Assert.DoesNotContain(shown, Function(column) column.EndsWith(" hidden"))
            End Using
        End Sub

        ''' <summary>Clicks a menu entry of the main window as the user does.</summary>
        Private Shared Sub Click(form As MainForm, item As String)
            ' The menu items are non-public instance properties of MainForm, so they are reached
            ' through reflection. A wrong name makes GetProperty return Nothing and the call fail.
            Dim menuItem = DirectCast(GetType(MainForm).GetProperty(item, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarItem)
            menuItem.PerformClick()
        End Sub

    End Class

End Namespace
