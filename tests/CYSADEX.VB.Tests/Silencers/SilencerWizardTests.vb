Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Productgroup.Silencers.Wizards
Imports CYSADEX.Services.SilencersWizards.Generic
Imports CYSADEX.VB.Tests.Services
Imports DevExpress.XtraEditors
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' Wizards > Attenuators Wizard: the generic silencers of the database sized by the results
    ''' service of 062 for the air flow and attenuation typed, priced by the local price service
    ''' (the price settings hold its user, as the other price tests do), and the row chosen added to
    ''' the project; and the service's rule for requirements no silencer meets.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class SilencerWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.SilencerWizard." & Guid.NewGuid().ToString("N"))

        Public Sub New(server As LocalPriceServer)
            Directory.CreateDirectory(_settingsHome)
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
            priceService.CurrentPriceList = priceService.GetPriceLists(False).Single(Function(l) l.CompanyCountryIso2Letter = "DE")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' 1000 l/s (3600 m³/h), at most 80 Pa and at least 30 dB at 250 Hz: the splitter silencers
        ''' MS-2014 and XS-2014 in the sizes that meet them; the one the price list names has its
        ''' price, the others a base price of 0; the chosen row is added, saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub TheSplitterSilencers_AreSizedForTheAirFlow_AndTheChosenRowIsAddedToTheProject()
            Dim projectFile = Path.Combine(_settingsHome, "silencers.txpx")
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.SelectionData.ProductSelectionData.AirVolumeFlowValue = 1000
                DirectCast(wizard.Controls.Find("cmdCalculateNew", True).Single(), SimpleButton).PerformClick()

                Dim grid = Descendants(wizard).OfType(Of ResultGridPanel)().Single()
                Dim rows = grid.ResultsTable.Rows.Cast(Of DataRow)().ToList()
                ' The first five of each series, as "Products displayed per Series" shows them.
                Assert.Equal(10, rows.Count)
                Assert.All(rows, Sub(r)
                                     Assert.True(CDbl(r("PressureDrop")) <= 80)
                                     Assert.True(CInt(r("dB250Hz")) >= 30)
                                 End Sub)
                Dim chosen = rows.Single(Function(r) CStr(r("Ordercode")) = "MS-F/640x400x1750/2x200/P")
                Assert.Equal({200, 2, 640, 400, 1750, 9, 17, 31}, {"SplThickness", "SplAmount", "Width", "Height", "Length", "dB63Hz", "dB125Hz", "dB250Hz"}.Select(Function(c) CInt(chosen(c))))
                WaitFor(Function() CStr(chosen("TotalPrice")).Contains("980.00"))
                ' A code the price list lacks comes back with a base price of 0, which the grid shows.
                Assert.Equal("0.00", rows.First(Function(r) r IsNot chosen)("TotalPrice"))

                ' The row chosen: its photo, and the action button adds its position.
                Dim view = DirectCast(DirectCast(grid.Controls.Find("gcSilencer", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = rows.IndexOf(chosen)
                Assert.Equal("MS-2014", wizard.WizardData.SelectedGenericProduct.Serie)
                Dim photo = Descendants(wizard).OfType(Of CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer)().Single().Media.Cast(Of CYSADEX.Core.Model.Media.MediaItem)().Single()
                Assert.Equal("MS-2014", photo.PhotoKey)
                Assert.NotNull(photo.ImageSmall)
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()

                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of ProductItem)().Single()
                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim loaded = Assert.IsType(Of GenericProductData)(projects.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(added.Id))
                Assert.Equal("MS-F/640x400x1750/2x200/P", loaded.OrderCodePresentation)
                Dim properties = loaded.Business.TechnicalPropertiesByIdDict
                Assert.Equal({"3600", "m³/h"}, {properties(CYSADEX.Common.Models.PropertiesPool.VolumeFlow).Value.ToString(), properties(CYSADEX.Common.Models.PropertiesPool.VolumeFlow).DisplayUnit})
                Assert.Equal(78.7, properties(CYSADEX.Common.Models.PropertiesPool.PressureDrop).Value, 1)
            End Using
        End Sub

        ''' <summary>
        ''' 30 dB at 63 Hz, which no splitter silencer reaches (29.2 dB at most): the service lowers
        ''' the requirement step by step ("Reduce requirements...") until rows come, leaving the
        ''' caller's data as it was; a circular request is not lowered, and its rows are those that
        ''' miss the requirement, as they are; a pressure drop of 0 Pa is not raised, so the lowering
        ''' ends once nothing else is left to lower.
        ''' </summary>
        <Fact>
        Public Sub ARequirementNoSilencerMeets_IsReducedForSplitters_ButNotForCircularSilencers()
            Dim splitters As New SilencersSelectionData(True, "")
            splitters.ProductSelectionData.Category = AttenuatorCategory.Rectangular
            splitters.Products = {"MS", "XS"}
            splitters.ProductSelectionData.Type = AttenuatorType.Splitter
            splitters.ProductSelectionData.AirVolumeFlowValue = 1000
            splitters.ProductSelectionData.SpecifyWholeOctaveBand = True
            splitters.ProductSelectionData.AttenuationAt63HzValue = 30
            Dim request = splitters.CloneBinary().GetProductSelectionData()

            Dim messages As New ConcurrentBag(Of String)
            Dim service As New WizardResultsService()
            AddHandler service.OnNextPatternMessage, Sub(sender, message) messages.Add(message)
            Dim rows = service.BuildWizardGridData(Nothing, request).Values

            Assert.Equal(1, messages.Where(Function(m) m = "Reduce requirements...").Count())
            Assert.NotEmpty(rows)
            Assert.All(rows, Sub(r) Assert.Equal(29.2, r.Db63Hz.Key, 1))
            Assert.Equal(30.0, request.AttenuationAt63HzValue)

            Dim circular As New SilencersSelectionData(True, "")
            circular.ProductSelectionData.Category = AttenuatorCategory.CircularSilencer
            circular.ProductSelectionData.Type = AttenuatorType.CF
            circular.Products = {"CF", "CS"}
            circular.ProductSelectionData.AirVolumeFlowValue = 200
            circular.ProductSelectionData.AttenuationAt250HzValue = 40
            messages = New ConcurrentBag(Of String)
            service = New WizardResultsService()
            AddHandler service.OnNextPatternMessage, Sub(sender, message) messages.Add(message)
            rows = service.BuildWizardGridData(Nothing, circular.CloneBinary().GetProductSelectionData()).Values

            Assert.DoesNotContain("Reduce requirements...", messages)
            Assert.Equal(21, rows.Count)
            Assert.All(rows, Sub(r) Assert.True(r.Db250Hz.Key < 40))

            Dim noDrop As New SilencersSelectionData(True, "")
            noDrop.ProductSelectionData.AirPressureDropValue = 0
            Dim lowered = noDrop.CloneBinary().GetProductSelectionData()
            Assert.InRange(Enumerable.Range(0, 1000).TakeWhile(Function(i) service.ReduceRequirements(lowered)).Count(), 0, 999)
        End Sub

        ''' <summary>
        ''' 10 dB at 250 Hz and 30 dB at 8 kHz for splitters of a free width: the slot is narrowed
        ''' until 8 kHz is met as well, so rows come without lowering the requirement.
        ''' </summary>
        <Fact>
        Public Sub ARequirementAt8kHz_NarrowsTheSplitterSlot_UntilItIsMet()
            Dim splitters As New SilencersSelectionData(True, "")
            splitters.ProductSelectionData.Category = AttenuatorCategory.Rectangular
            splitters.Products = {"MS", "XS"}
            splitters.ProductSelectionData.Type = AttenuatorType.Splitter
            splitters.ProductSelectionData.AirVolumeFlowValue = 1000
            splitters.ProductSelectionData.SpecifyWholeOctaveBand = True
            splitters.ProductSelectionData.AttenuationAt250HzValue = 10
            splitters.ProductSelectionData.AttenuationAt8kHzValue = 30

            Dim messages As New ConcurrentBag(Of String)
            Dim service As New WizardResultsService()
            AddHandler service.OnNextPatternMessage, Sub(sender, message) messages.Add(message)
            Dim rows = service.BuildWizardGridData(Nothing, splitters.CloneBinary().GetProductSelectionData()).Values

            Assert.DoesNotContain("Reduce requirements...", messages)
            Assert.NotEmpty(rows)
            Assert.All(rows, Sub(r) Assert.True(r.Db8kHz.Key >= 30))
        End Sub

        ''' <summary>
        ''' The type switched to Circular in its list lists the CF-2014 sizes; each material the
        ''' casing list offers, chosen there and recalculated, lists its series' sizes (CA-2014_CZ
        ''' galvanised, CAK-2014 of plastic), and the row chosen is added, saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub TheCircularType_ListsTheSizesOfEachMaterial_AndTheChosenRowIsAdded()
            Dim projectFile = Path.Combine(_settingsHome, "circular.txpx")
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim grid = Descendants(wizard).OfType(Of ResultGridPanel)().Single()
                Dim codes = Function() grid.ResultsTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Ordercode"))).ToList()
                DirectCast(grid.Controls.Find("cbType", True).Single(), ComboBoxEdit).SelectedIndex = 1
                Assert.Contains("CF-A/100x1000", codes())
                Dim casing = DirectCast(grid.Controls.Find("cbCasing", True).Single(), ComboBoxEdit)
                For Each material In {"Galvanised|CA-50/100x1000-GA", "Plastic|CAK-50/100x1500"}
                    casing.SelectedIndex = casing.Properties.Items.IndexOf(material.Split("|"c)(0))
                    DirectCast(wizard.Controls.Find("cmdCalculateNew", True).Single(), SimpleButton).PerformClick()
                    Assert.Contains(material.Split("|"c)(1), codes())
                Next
                Dim view = DirectCast(DirectCast(grid.Controls.Find("gcSilencer", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = codes().IndexOf("CAK-50/100x1500")
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()

                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of ProductItem)().Single()
                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Assert.Equal("CAK-50/100x1500", projects.GetDataById(Of CYSADEX.Core.Model.Positions.IProductData)(added.Id).OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The aerodynamic panel from the keyboard: 999999 m³/h left with Tab is refused and keeps
        ''' the focus; 1800 typed over it and Tab go on to the width of the size panel, and nothing
        ''' reaches the error report ("Cannot activate invisible or disabled control").
        ''' </summary>
        <Fact>
        Public Sub AVolumeFlowRefusedAndTypedAgain_IsLeftWithTab()
            Dim errors As New List(Of Exception)
            Dim report As Threading.ThreadExceptionEventHandler = Sub(sender, e) errors.Add(e.Exception)
            AddHandler System.Windows.Forms.Application.ThreadException, report
            Try
                Using form As New MainForm()
                    Dim wizard = OpenWizard(form)
                    Dim box = Function(name As String) wizard.Controls.Find(name, True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single().TextInput.Controls.OfType(Of ComboBox)().Single()
                    Dim volumeFlow = box("InputVolumeflow")
                    Assert.True(volumeFlow.Focus())
                    For Each typed In {"999999", "1800"}
                        volumeFlow.Text = typed
                        GetType(Control).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(volumeFlow, {Keys.Tab})
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    Assert.True(box("InputWidth").Focused)
                    Assert.Empty(errors)
                End Using
            Finally
                RemoveHandler System.Windows.Forms.Application.ThreadException, report
            End Try
        End Sub

        ''' <summary>
        ''' The circular type's nominal size field lists the sizes of each material (up to 400 mm,
        ''' galvanised up to 800 mm) with its maximum shown; left as the user leaves it (Tab from
        ''' the volume flow goes there), Recalculate lists the sizes again.
        ''' </summary>
        <Fact>
        Public Sub TheCircularSizeField_ListsTheNominalSizes_AndRecalculatesWhenLeft()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim grid = Descendants(wizard).OfType(Of ResultGridPanel)().Single()
                DirectCast(grid.Controls.Find("cbType", True).Single(), ComboBoxEdit).SelectedIndex = 1
                Dim casing = DirectCast(grid.Controls.Find("cbCasing", True).Single(), ComboBoxEdit)
                For Each material In {"Aluminium|CF-A/100x1000", "Galvanised|CA-50/100x1000-GA", "Plastic|CAK-50/100x1500"}
                    casing.SelectedIndex = casing.Properties.Items.IndexOf(material.Split("|"c)(0))
                    Dim size = Descendants(Descendants(wizard).OfType(Of Dimension4CircularPanel)().Single()).OfType(Of CYSADEX.Core.Forms.Controls.InputField)().Single(Function(f) f.ValidItems.Contains(0.4))
                    Descendants(size).OfType(Of ComboBoxEdit)().Single().DoValidate()
                    DirectCast(wizard.Controls.Find("cmdCalculateNew", True).Single(), SimpleButton).PerformClick()
                    Assert.Contains(material.Split("|"c)(1), grid.ResultsTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Ordercode"))))
                Next
            End Using
        End Sub

        ''' <summary>Wizards > Attenuators Wizard, as the user opens it.</summary>
        Private Shared Function OpenWizard(form As MainForm) As SilencerWizardPanel
            form.Show()
            Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
            Dim item = wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) l.Item.Caption = "Attenuators Wizard").Item
            item.PerformClick()
            Return Descendants(form).OfType(Of SilencerWizardPanel)().Single()
        End Function

        ''' <summary>Lets the window run until the condition holds, 60 seconds at most.</summary>
        Private Shared Sub WaitFor(condition As Func(Of Boolean))
            Dim until = Date.Now.AddSeconds(60)
            While Not condition() AndAlso Date.Now < until
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Assert.True(condition())
        End Sub

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
