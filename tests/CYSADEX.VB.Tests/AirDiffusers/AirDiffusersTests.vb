Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirDiffuser
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports Tools.Interchange
Imports Xunit

Namespace AirDiffusers

    ''' <summary>
    ''' The air diffusers of the "AirDiffusers" plug-in (the air grille AT, the linear diffuser DLQL
    ''' and the slot diffuser VSD35), opened from the product tree as the program's container
    ''' registers them, over the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirDiffusersTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirDiffusers." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            ' The series' page data that earlier tests changed in the program's cache opens anew.
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        Private Shared Function OpenSeries(form As MainForm, nodeName As String) As AirDiffusersData
            form.Show()
            form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(nodeName)
            Return Assert.IsAssignableFrom(Of AirDiffusersData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
        End Function

        ''' <summary>The product page calculates again, as for a position opened anew.</summary>
        Private Shared Function Recalculate(data As AirDiffusersData, volumeflow As Double) As ICysadexModule
            data.Volumeflow.Value = volumeflow
            Return ServiceLocator.Current.GetInstance(Of IModuleProvider)(data.PlugInName).GetModulByData(data)
        End Function

        ''' <summary>
        ''' The linear diffuser's page reads its aerodynamic and pressure-drop rows: the velocity at
        ''' h1 follows the row's power law and the sound power its logarithmic fit, both rising with
        ''' the volume flow.
        ''' </summary>
        <Fact>
        Public Sub Dlql_VelocityAndSoundPowerFollowTheVolumeFlow()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "DLQL")
                Assert.Equal("DLQL-1-Q-V/1200x98/0/0/RAL 9010", data.OrderCodePresentation)
                Assert.Equal(120.0, data.Volumeflow.Value)

                ' vh1 = 0.004 · a^-0.5 · V / h1 with a = 3 m, h1 = 1 m; LWA = 25 · ln V − 80.
                Assert.Equal(0.004 / Math.Sqrt(3) * 120, data.VH1, 6)
                Assert.Equal(25 * Math.Log(120) - 80, data.LWA(0), 6)
                Assert.Equal(0.004 * 120 * 120, data.Dp(0), 6)

                Recalculate(data, 200)
                Assert.Equal(0.004 / Math.Sqrt(3) * 200, data.VH1, 6)
                Assert.Equal(25 * Math.Log(200) - 80, data.LWA(0), 6)
                ' Temperature difference at the wall: 0.5 · (h1 + x)^-1 · Δtz with h1 + x = 2 m.
                Assert.Equal(0.5 / 2 * data.DeltaT.Value, data.DTL, 6)
            End Using
        End Sub

        ''' <summary>
        ''' A DLQL position is saved with its project and read back with its id, its typed volume flow
        ''' its sound power and quantity, and keeps its action bar.
        ''' </summary>
        <Fact>
        Public Sub Dlql_PositionIsReadBackFromTheSavedProject()
            Dim projectFile = Path.Combine(_settingsHome, "diffusers.txpx")
            Using form As New MainForm()
                Dim data = OpenSeries(form, "DLQL")
                Recalculate(data, 150)
                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Office building")
                Dim item = projectService.CreateProductItem(project.Id, Nothing, 2, data)
                projectService.SaveProject(New FileInfo(projectFile))

                projectService.LoadProject(New FileInfo(projectFile))
                Dim loaded = projectService.GetDataById(Of AirDiffusersData)(item.Id)
                Assert.Equal(item.Id, loaded.Id)
                Assert.Equal("DLQL-1-Q-V/1200x98/0/0/RAL 9010", loaded.OrderCodePresentation)
                Assert.Equal(150.0, loaded.Volumeflow.Value)
                Assert.Equal(25 * Math.Log(150) - 80, loaded.LWA(0), 6)
                Assert.True(loaded.CanShowActionBar)
                Assert.Equal(2, loaded.Quantity)
            End Using
        End Sub

        ''' <summary>
        ''' A volume flow typed above the DLQL's range is flagged on its field, which the page reads
        ''' to warn and to hold back the aerodynamic results.
        ''' </summary>
        <Fact>
        Public Sub Dlql_VolumeFlowTypedAboveItsRangeIsFlagged()
            Using form As New MainForm()
                OpenSeries(form, "DLQL")
                Dim field = form.Controls.Find("txtInputField(0)", True).OfType(Of CYSADEX.Core.Forms.Controls.InputField)().Single()
                Assert.False(field.Cancel)
                AllControls(field).OfType(Of DevExpress.XtraEditors.TextEdit)().Single().Text = "1000000"
                Assert.True(field.Cancel)
            End Using
        End Sub

        ''' <summary>
        ''' The air grille calculates from its size alone: the throw velocity at L and the sound
        ''' power rise with the volume flow, and its limits come from the effective area.
        ''' </summary>
        <Fact>
        Public Sub Grille_ThrowVelocityAndSoundPowerRiseWithTheVolumeFlow()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "AT")
                ' 2 and 7.2 m/s over the effective area (600 − 25) · (300 − 25) mm · 0.7147.
                Dim aeff = 0.575 * 0.275 * 0.714652778
                Assert.Equal(2000 * aeff, data.Volumeflow.MinValue, 6)
                Assert.Equal(7200 * aeff, data.Volumeflow.MaxValue, 6)

                Recalculate(data, 300)
                Dim throw300 = data.VL
                Dim sound300 = data.LWA(0)
                Assert.Equal(300 / (aeff * 1000), data.VEff, 6)
                Recalculate(data, 600)
                Assert.True(data.VL > throw300)
                Assert.True(data.LWA(0) > sound300)
                ' The opposed blade damper gives pressure drop and sound at 50 % and 25 % opening too.
                Assert.True(data.Dp(0) < data.Dp(1) AndAlso data.Dp(1) < data.Dp(2))
            End Using
        End Sub

        ''' <summary>
        ''' A grille beside another one closer than 15 % of L throws 1.4 times as fast at L; the
        ''' ticked "single grille arrangement" stays ticked and drops that factor at once.
        ''' </summary>
        <Fact>
        Public Sub Grille_SingleArrangementTicked_DropsTheNeighbourFactor()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "AT")
                Dim singleGrille = form.Controls.Find("chkSingleGrill", True).OfType(Of DevExpress.XtraEditors.CheckEdit)().Single()
                data.DistanceL.Value = 5
                data.DistanceB.Value = 0.5

                singleGrille.Checked = True
                Dim throwSingle = data.VL
                Assert.True(singleGrille.Checked)
                Assert.True(data.SingleGrilleArrangement)
                singleGrille.Checked = False

                Assert.Equal(1.4 * throwSingle, data.VL, 6)
            End Using
        End Sub

        ''' <summary>
        ''' The option dialog of the grille's damper: the extract damper AS is forbidden with the
        ''' 150 mm height, and free with 300 mm.
        ''' </summary>
        <Theory>
        <InlineData("AT-AG/600x300/0/0/0/E6-C-0", True)>
        <InlineData("AT-AG/400x150/0/0/0/E6-C-0", False)>
        Public Sub Grille_ExtractDamperIsForbiddenWithTheLowHeight(ordercode As String, extractDamperAllowed As Boolean)
            Using dialog As New frmAirDiffusersOrderCode(eOrderCodePart.General)
                dialog.Ordercode(True) = New AirDiffusersOrdercode(ordercode)
                dialog.dtOptions = Tools.Zalnero.GetOrdercodeOptions("AT", eOrderCodePart.General).ToArray()

                Dim dampers = AllControls(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().Single()
                Dim extract = dampers.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Single(Function(item) CStr(item.Value) = "AS")
                Assert.Equal(extractDamperAllowed, extract.Enabled)
                Assert.Equal("AG", CStr(dampers.EditValue))
            End Using
        End Sub

        ''' <summary>
        ''' The settings page of File > Options opens with its fields; the number of results per
        ''' series has no unit, so it shows no range; the room and supply air temperatures are in °C.
        ''' </summary>
        <Fact>
        Public Sub SettingsPage_OpensWithTheUnitlessResultCount_AndTheTemperaturesInDegreesCelsius()
            Dim controller = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsController)("SettingsAirDiffusers")
            Assert.Equal("Settings_AirDiffusers", controller.SettingsName)
            Dim count = AllControls(controller.SettingsControl).Single(Function(c) c.Name = "ResultCountInput")
            Assert.Equal("", count.Controls.Find("LabelRange", True).Single().Text)
            For Each name In {"RoomAirTemperatureInput", "SupplyAirTemperatureInput"}
                Assert.Equal("°C", AllControls(controller.SettingsControl).Single(Function(c) c.Name = name).Controls.Find("LabelUnit", True).Single().Text)
            Next
        End Sub

        ''' <summary>
        ''' File > Options > Settings… shows the stored number of results per series in its list-only
        ''' field, 2 at first, and 5 once 5 is chosen from the list and kept with OK.
        ''' </summary>
        <Fact>
        Public Sub SettingsPage_ShowsTheStoredResultCount_AlsoTheOneKeptWithOk()
            Dim shown As New List(Of String)
            For Each keep In {True, False}
                Dim dialog As New CYSADEX.Core.Settings.SettingsDialog()
                Dim opened As New Timer With {.Interval = 100}
                AddHandler opened.Tick, Sub()
                                            opened.Stop()
                                            Try
                                                Dim count = DirectCast(AllControls(dialog).Single(Function(c) c.Name = "ResultCountInput"), CYSADEX.Core.Forms.InputControl).TextInput
                                                shown.Add(count.Text)
                                                Dim page = AllControls(dialog).OfType(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Contains(count))
                                                DirectCast(page.Parent, DevExpress.XtraTab.XtraTabControl).SelectedTabPage = page
                                                count.Focus()
                                                If keep Then AllControls(count).OfType(Of ComboBox)().Single().SelectedIndex = 2
                                                Dim ok = DirectCast(AllControls(dialog).Single(Function(c) c.Name = "btnOk"), DevExpress.XtraEditors.SimpleButton)
                                                ok.Focus()
                                                ok.PerformClick()
                                            Finally
                                                dialog.Close()
                                            End Try
                                        End Sub
                opened.Start()
                dialog.ShowDialog()
                opened.Dispose()
            Next
            Assert.Equal({"2", "5"}, shown)
        End Sub

        ''' <summary>
        ''' The converter the container registers for opened projects takes out the KS items it names
        ''' and keeps the other air diffusers.
        ''' </summary>
        <Fact>
        Public Sub Converter_RemovesOnlyTheKsItems()
            Dim project As New CYSADEX.Core.Model.Projects.ProjectItem("Project")
            Dim codes = {"KS-1/600", "DLQL-1-Q-V/1200x98/0/0/RAL 9010", "KS-2-R/1200", "AT-AG/600x300/0/0/0/E6-C-0"}
            Dim documents As New Dictionary(Of Guid, System.Xml.Linq.XDocument)
            For Each code In codes
                documents(project.Items.AddProduct(code, code, 1).Id) = New System.Xml.Linq.XDocument()
            Next
            Dim converter = Assert.IsType(Of AirDiffuserConverter)(ServiceLocator.Current.GetInstance(Of IProjectItemConverter)("AirDiffuserConverter"))
            converter.ShowDialog = False

            converter.ConvertProjectItems(project, documents)

            Assert.Equal({"DLQL-1-Q-V/1200x98/0/0/RAL 9010", "AT-AG/600x300/0/0/0/E6-C-0"}, project.Items.OfType(Of CYSADEX.Core.Model.Projects.ProductItem)().Select(Function(i) i.OrderCode).ToArray())
        End Sub

        Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
            For Each child As Control In parent.Controls
                Yield child
                For Each grandChild In AllControls(child)
                    Yield grandChild
                Next
            Next
        End Function

        ''' <summary>
        ''' The DLQL's blanking plates are an accessory of its order code: the accessory control
        ''' names them and the price request splits them off as DLQL-AB codes.
        ''' </summary>
        <Fact>
        Public Sub Dlql_BlankingPlatesAreAnAccessoryOfTheOrderCode()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "DLQL")
                Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("AirDiffusers")
                Assert.Equal("Select blanking plates", CType(provider.GetModulByData(data).GetAccessoryControl(), Control).Text)

                data.OrderCode.Accessories("DLQL-AB") = 2
                Dim m = provider.GetModulByData(data)
                Assert.True(m.HasAccessoryControl())
                Assert.Equal("2 x DLQL-AB / 0", m.GetAccessoryTitle())

                Dim codes As New Dictionary(Of OrderCode.IOrdercodeBase, Integer)
                data.OrderCode.TryGetSplitOrdercodes(codes)
                Assert.Equal(2, codes.Count)
                Dim plates = codes.Single(Function(c) c.Key.Serie = "DLQL-AB")
                Assert.Equal(2, plates.Value)
                Assert.Equal("DLQL-AB-2/1200x98", plates.Key.ToString())
            End Using
        End Sub

        ''' <summary>
        ''' A VSD35 slot with a shorter active length gets a centred front: the extension carries the
        ''' two offsets and the accessory control shows the active length; a standard-size B front
        ''' keeps its full active length.
        ''' </summary>
        <Fact>
        Public Sub Vsd35_ShorterActiveLengthGivesACentredFront()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "VSD35")
                Dim ordercode = data.AirDiffusersOrdercode
                Assert.Equal("B/1050x1050x0x0/0", ordercode.FrontOrdercodeExtension)
                ordercode.ActiveLength = 900
                Assert.Equal("B/1050x1050x0x0/0", ordercode.FrontOrdercodeExtension)

                ' As the front's option dialog hands it back: centred, 900 mm active.
                ordercode.FrontOrdercodeExtension = "C/1050x900x0x0/0"
                ordercode.UpdateFront()
                Assert.Equal("C/1050x900x75x75/0", ordercode.FrontOrdercodeExtension)
                Assert.Equal("VSD35-1-0/1050x123x158/0/0/0/E6-C-0/HR/0/C/1050x900x75x75/0", ordercode.ToString())

                Dim m = ServiceLocator.Current.GetInstance(Of IModuleProvider)("AirDiffusers").GetModulByData(data)
                Assert.Equal("Active Length", m.GetAccessoryCaption())
                Assert.Equal("900", CType(m.GetAccessoryControl(), Control).Text)
            End Using
        End Sub

        ''' <summary>
        ''' The DLQL's page shows its accessory button beside the order code, and the VSD35's opens
        ''' its front's dialog: the page shows the accessory control the module has for the series.
        ''' </summary>
        <Fact>
        Public Sub ProductPage_ShowsTheAccessoryButtonOfTheSeries()
            Using form As New MainForm()
                OpenSeries(form, "DLQL")
                Dim accessories = form.Controls.Find("accessoryControl", True).Single()
                Assert.True(accessories.Visible)
                Assert.Equal("Select blanking plates", AllControls(accessories).OfType(Of Button)().Single().Text)
            End Using
            ' The VSD35's accessory button opens its front's dialog: length, active length and the
            ' two offsets.
            Using form As New MainForm()
                Dim data = OpenSeries(form, "VSD35")
                Dim lengths As String() = Nothing
                Choose(form.Controls.Find("productPanel", True).Single(), "decrease", Sub(dialog) lengths = AllControls(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().Select(Function(c) c.Text).ToArray())
                Assert.Equal({"0", "0", "1050", "1050"}, lengths.OrderBy(Function(t) t.Length))
                Assert.Equal("B/1050x1050x0x0/0", data.AirDiffusersOrdercode.FrontOrdercodeExtension)
            End Using
        End Sub

        ''' <summary>
        ''' 900 mm typed as the active length in the VSD35's front dialog, then OK, gives the centred
        ''' shorter front in the position's order code.
        ''' </summary>
        <Fact>
        Public Sub Vsd35_ActiveLengthTypedInTheFrontDialogShortensTheFront()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "VSD35")
                Choose(form.Controls.Find("productPanel", True).Single(), "decrease",
                       Sub(dialog)
                           Dim active = AllControls(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().First(Function(c) c.Enabled AndAlso c.Text = "1050")
                           active.Focus()
                           For Each typed In {"9", "90", "900"}
                               active.Text = typed
                           Next
                           DirectCast(AllControls(dialog).Single(Function(c) c.Name = "pbtOK"), Control).Focus()
                       End Sub)
                Assert.Equal("VSD35-1-0/1050x123x158/0/0/0/E6-C-0/HR/0/C/1050x900x75x75/0", data.AirDiffusersOrdercode.ToString())
            End Using
        End Sub

        ''' <summary>
        ''' The VSD35's series dialog opens with its version chosen (with plenum box), and 3 slots
        ''' chosen there compute the page; its surface button opens the surface dialog on the
        ''' anodised finish.
        ''' </summary>
        <Fact>
        Public Sub Vsd35_EachChoiceOfItsOptionDialogsComputes()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "VSD35")
                Dim panel = form.Controls.Find("productPanel", True).Single()
                Dim version As Object = Nothing
                Choose(panel, "VSD35-1-0", Sub(dialog)
                                             version = AllControls(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().First().EditValue
                                             AllControls(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().First().SelectedIndex = 2
                                         End Sub)
                Assert.Equal("0", version)
                Assert.Equal("VSD35-3-0/1050x123x158/0/0/0/E6-C-0/HR/0", data.OrderCodePresentation)
                Assert.InRange(data.VH1, 0.01, 10)

                Dim surface As Object = Nothing
                Choose(panel, "0", Sub(dialog) surface = AllControls(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().Single().EditValue)
                Assert.Equal("0", surface)
                Assert.Equal("VSD35-3-0/1050x123x158/0/0/0/E6-C-0/HR/0", data.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' OK in the VSD35's size dialog, without a change, keeps the size part as the dialog reads
        ''' and writes it (length x plenum height x spigot), and with it the pressure drop and sound
        ''' power of the page.
        ''' </summary>
        <Fact>
        Public Sub Vsd35_OkInTheSizeDialogKeepsTheResults()
            Using form As New MainForm()
                Dim data = OpenSeries(form, "VSD35")
                Dim ordercode = data.OrderCodePresentation
                Dim drop = data.Dp(0)
                Dim sound = data.LWA(0)
                Choose(form.Controls.Find("productPanel", True).Single(), data.AirDiffusersOrdercode.Part(eOrderCodePart.Sizes_Formats), Sub(dialog) Return)
                Assert.Equal(ordercode, data.OrderCodePresentation)
                Assert.InRange(drop, 0.1, 1000)
                Assert.Equal(drop, data.Dp(0))
                Assert.Equal(sound, data.LWA(0))
            End Using
        End Sub

        ''' <summary>
        ''' A VSD35 with a shortened front, added to the project, shows its active length on the
        ''' accessory button, as the new line did.
        ''' </summary>
        <Fact>
        Public Sub Vsd35_AddedPositionShowsTheActiveLengthOnTheAccessoryButton()
            Using form As New MainForm()
                OpenSeries(form, "VSD35")
                Dim panel = form.Controls.Find("productPanel", True).Single()
                Choose(panel, "decrease",
                       Sub(dialog)
                           Dim active = AllControls(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().First(Function(c) c.Enabled AndAlso c.Text = "1050")
                           active.Focus()
                           active.Text = "900"
                           DirectCast(AllControls(dialog).Single(Function(c) c.Name = "pbtOK"), Control).Focus()
                       End Sub)
                Dim accessories = form.Controls.Find("accessoryControl", True).Single()
                Assert.Equal("900", AllControls(accessories).OfType(Of Button)().Single().Text)

                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Assert.NotEqual(Guid.Empty, Assert.IsAssignableFrom(Of AirDiffusersData)(DirectCast(panel, ProductPanel).DataObject).Id)
                Assert.Equal("900", AllControls(accessories).OfType(Of Button)().Single().Text)
            End Using
        End Sub

        ''' <summary>Clicks the first enabled order-code button with the text and closes its dialog with OK.</summary>
        Private Shared Sub Choose(panel As Control, buttonText As String, handle As Action(Of Form))
            Dim opened = False
            Dim chooser As New Timer With {.Interval = 100}
            AddHandler chooser.Tick, Sub()
                                         Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Productgroup.frmOptions)().FirstOrDefault()
                                         If dialog Is Nothing Then Return
                                         chooser.Stop()
                                         opened = True
                                         handle(dialog)
                                         DirectCast(AllControls(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                     End Sub
            chooser.Start()
            AllControls(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text = buttonText AndAlso b.Enabled).PerformClick()
            chooser.Dispose()
            Assert.True(opened)
        End Sub

    End Class

End Namespace
