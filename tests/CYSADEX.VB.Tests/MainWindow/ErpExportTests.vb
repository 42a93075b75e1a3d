Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.ErpConnect
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.VB.Tests.Services
Imports DevExpress.XtraEditors
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' Project > Proposals: "Write to the LN file" and the proposal text, which the main window
    ''' offers only while the ERP link is activated. Here it is not, so the menu stays hidden; the
    ''' test begins behind that check and calls the ERP agent as the menu does, with the project's
    ''' positions priced by the local price service.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ErpExportTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Erp." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _lnFile As String

        Public Sub New(server As LocalPriceServer)
            Directory.CreateDirectory(_settingsHome)
            _lnFile = Path.Combine(_settingsHome, "ln.txt")
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim prices = settings.GetUnsavedSettings(Of SettingsPricesData)()
            prices.ShowPrices = True
            prices.FentarioNetUser = Encoding.UTF8.GetBytes("prices.user@example.com")
            prices.FentarioNetPassword = Encoding.UTF8.GetBytes("local-prices")
            settings.Save(Of SettingsPricesData)()
            settings.GetUnsavedSettings(Of SettingsERPData)().ExportFileFullNameLN = _lnFile
            settings.Save(Of SettingsERPData)()
            Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
            priceService.CurrentPriceList = priceService.GetPriceLists(False).Single(Function(l) l.CompanyCountryIso2Letter = "DE")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>Clicks the button of the dialog the agent opens, once it shows.</summary>
        Private Shared Function ClickWhenShown(dialogName As String, button As String, Optional prepare As Action(Of Form) = Nothing) As Timer
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       Dim dialog = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = dialogName AndAlso f.Visible)
                                       If dialog Is Nothing Then Return
                                       timer.Stop()
                                       prepare?.Invoke(dialog)
                                       dialog.Controls.Find(button, True).OfType(Of SimpleButton)().Single().PerformClick()
                                   End Sub
            timer.Start()
            Return timer
        End Function

        ''' <summary>
        ''' The circular silencer CF-2014 goes to the LN file with its quantity, cost position and
        ''' order code; the air grille is no position of the ERP system and stays out.
        ''' </summary>
        <Fact>
        Public Sub TheProposal_IsWrittenToTheLnFile_WithItsPositionsAndText()
            Assert.False(ErpAgent.Instance.IsActivated)
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim project = projectService.CreateProjectItem("100200300")
            Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
            projectService.CreateProductItem(project.Id, "Supply duct", 2, New GenericProductData(factory.GetProduct(16011)))
            projectService.CreateProductItem(project.Id, "Office", 5, New GenericProductData(factory.GetProduct(5)))
            ' The prices the user types into the dialog's table.
            Using ClickWhenShown("PricesDialog", "btnWriteToBaaN",
                                 Sub(d)
                                     Dim table = DirectCast(d.Controls.Find("GridControl1", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().DataSource, DataSet).Tables(0)
                                     For Each row As DataRow In table.Rows
                                         row("UnitPrice") = 86.0
                                     Next
                                 End Sub)
                ErpAgent.Instance.WriteDataToFile(New LNParameter(), project.Title, project.Items)
            End Using

            Dim line = Assert.Single(File.ReadAllLines(_lnFile))
            Assert.Equal("100200300", line.Substring(0, 9))
            Assert.Equal("Supply duct", line.Substring(9, 30).Trim())
            Assert.Equal("KOCF", line.Substring(39, 47).Trim())
            Assert.Equal("P0000002.000000086.00", line.Substring(86, 21))
            Assert.Equal("CF-A/200x1000", line.Substring(107, 60).Trim())
            Assert.Equal("NETTO", line.Substring(167).Trim())

            Using ClickWhenShown("CommentsDialog", "btnWriteToERP", Sub(d) d.Controls.Find("txtComments", True).OfType(Of MemoEdit)().Single().Text = "Delivery in two parts")
                ErpAgent.Instance.WriteCommentsToFile(New LNParameter(), project.Title)
            End Using

            Dim text = Assert.Single(File.ReadAllLines(_lnFile))
            Assert.StartsWith("100200300", text)
            Assert.Contains("TDelivery in two parts", text)
        End Sub

        ''' <summary>A Baan position line carries the position's name behind the project number.</summary>
        <Fact>
        Public Sub ABaanPositionLine_CarriesThePositionName()
            Dim line = New BaanLineBuilder().PositionLine("4711", "Supply duct", "CF-A/200x1000", "KOCF", 2, 86, "NETTO")
            Assert.Equal("004711", line.Substring(0, 6))
            Assert.Equal("Supply duct", line.Substring(6, 16).Trim())
        End Sub

    End Class

End Namespace
