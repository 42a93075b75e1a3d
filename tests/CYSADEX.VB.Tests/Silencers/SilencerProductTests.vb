Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Printing
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.Silencers
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.SilencersVfc.Data
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' The silencer series as the program opens them from the product tree: the circular silencer
    ''' CS computed from a volume flow, kept in a saved project and printed on its data sheet, and
    ''' the silencer SMD for volume-flow controllers with its order code.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class SilencerProductTests
        Implements IDisposable

        Private Const LicensingInfo As String = "<LL-LICENSING-INFO>"
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Silencers." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _projectFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".cysadex")
        Private ReadOnly _started As Date = Date.Now.AddSeconds(-1)

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The folder LLReport keeps from its first report is let go, as the air-diffuser data
            ' sheet test does.
            For Each field In GetType(LLReport).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Where(Function(f) f.Name.Contains("$LocalApplicationDataFolder$"))
                field.SetValue(Nothing, If(field.FieldType Is GetType(String), Nothing, Activator.CreateInstance(field.FieldType)))
            Next
            If File.Exists(_projectFile) Then File.Delete(_projectFile)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>File > Options shows the silencers' page with the wizard's default limits.</summary>
        <Fact>
        Public Sub SettingsPage_ShowsTheWizardsDefaultLimits()
            Dim controller = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsController)("SettingsSilencers")
            Assert.Equal("Settings_Silencers", controller.SettingsName)
            Dim fields = Descendants(controller.SettingsControl).ToList()
            Assert.Equal({"10", "30", "80", "65", "20.00"}, fields.OfType(Of CYSADEX.Core.Forms.InputControl)().Select(Function(f) f.TextInput.Text))
        End Sub

        Private Shared Function Descendants(parent As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
            Return parent.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

        Private Shared Function OpenSeries(form As MainForm, node As String) As IProductData
            form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(node)
            Return form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject
        End Function

        ''' <summary>
        ''' 250 l/s through the 200 mm duct: 7.95 m/s, times the series' pressure-drop factor 0.9
        ''' and the length 1 m; the insertion loss is the measured row of that diameter and length.
        ''' </summary>
        <Fact>
        Public Sub CircularSilencer_ComputesFromTheVolumeFlow_AndIsSavedAndOpenedAgain()
            Using form As New MainForm()
                form.Show()
                Dim data = Assert.IsType(Of SilencersData)(OpenSeries(form, "CS"))
                Assert.Equal("CS050/200x1000", data.OrderCodePresentation)

                data.Volumeflow = New MinMaxValue(250)
                Call New clsSilencers().Calculate(data)

                Assert.Equal(56.95, data.AirPressureDrop, 2)
                Assert.Equal({3.0, 6.0, 12.0, 22.0, 30.0, 28.0, 20.0, 14.0}, data.InsertionLoss)

                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Office building")
                Dim position = projectService.CreateProductItem(project.Id, "Supply duct", 2, data)
                projectService.SaveProject(New FileInfo(_projectFile))
                projectService.CreateProjectItem("Project 1")

                projectService.LoadProject(New FileInfo(_projectFile))
                Dim loaded = projectService.GetDataById(Of SilencersData)(position.Id)
                Assert.Equal("CS050/200x1000", loaded.OrderCodePresentation)
                Assert.Equal(250.0, loaded.Volumeflow.Value)
            End Using
        End Sub

        ''' <summary>
        ''' Recalculate on the CS page lists the CS sizes for the flow the page shows, over both
        ''' insulation thicknesses.
        ''' </summary>
        <Fact>
        Public Sub RecalculateOnTheCircularPage_ListsTheCsSizes()
            Using form As New MainForm()
                form.Show()
                OpenSeries(form, "CS")
                DirectCast(form.Controls.Find("cmdCalculateNew", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()

                Dim grid = Descendants(form).OfType(Of CYSADEX.Productgroup.Silencers.Wizards.ResultGridPanel)().Single()
                Dim codes = grid.ResultsTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Ordercode"))).ToList()
                Assert.Contains("CS050/200x1000", codes)
                Assert.Contains("CS025/200x1500", codes)
            End Using
        End Sub

        ''' <summary>
        ''' The flow the CS page shows when it opens (720 m³/h) is the added position's volume flow,
        ''' as the parts list and the X-BIM export read it from its technical properties.
        ''' </summary>
        <Fact>
        Public Sub TheFlowTheCircularPageShows_IsTheAddedPositionsVolumeFlow()
            ' CS opens on its default flow, not on one another test left in the providers' cache.
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
            Using form As New MainForm()
                form.Show()
                OpenSeries(form, "CS")
                Dim input = form.Controls.Find("InputVolumeflow", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                Assert.Equal("720", input.TextInput.Text)
                DirectCast(form.Controls.Find("productPanel", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()

                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetDataByIds(projects.GetIds()).OfType(Of SilencersData)().Single()
                Assert.Equal(720.0, added.GetTechnicalProperties().Single(Function(p) p.Type = TechnicalPropertyType.Volumeflow).Val)
            End Using
        End Sub

        ''' <summary>The data sheet of a CS position, built by LLReportFactory up to the licence line.</summary>
        <Fact>
        Public Sub TheDataSheet_PrintsTheCircularSilencer()
            Using form As New MainForm()
                form.Show()
                Dim data = Assert.IsType(Of SilencersData)(OpenSeries(form, "CS"))
                data.Volumeflow = New MinMaxValue(250)
                Call New clsSilencers().Calculate(data)
                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Office building")
                projectService.CreateProductItem(project.Id, "Supply duct", 2, data)
                Dim datas = projectService.GetData().OfType(Of IProductData)().Cast(Of IData)().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)

                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, projectService.GetProjectInfo(project), datas, False))
                Reports.Positions.StartPrinting(PrintOptions.Standard, IntPtr.Zero)

                Dim text = PrintedText().Replace(vbCrLf, vbLf)
                Assert.Contains("PositionName =  Supply duct", text)
                Assert.Contains("  Project.Text = CS050/200x1000", text)
                ' 250 l/s and the pressure drop the page calculated, in the program's m³/h.
                Assert.Contains("InputDataTable.Parameter = Volume flow (V)" & vbLf & "  InputDataTable.Value = 900 m³/h", text)
                Assert.Contains("ResultTable.Name = Pressure drop (Δp{t})" & vbLf & "  ResultTable.par1 = " & vbLf & "  ResultTable.par2 = " & vbLf & "  ResultTable.par3 = 57", text)
                Assert.Contains("  OCOptionsTable.Titel = Insulation thickness [mm]" & vbLf & "  OCOptionsTable.Part = 050", text)
            End Using
        End Sub

        ''' <summary>The SMD order code from the database, and a nominal size chosen in it.</summary>
        <Fact>
        Public Sub SilencerForVolumeFlowControllers_ShowsItsOrderCode_AndTakesAnotherSize()
            Using form As New MainForm()
                form.Show()
                Dim data = Assert.IsType(Of SilencersVfcData)(OpenSeries(form, "SMD"))
                Assert.Equal("SMD/160/500", data.NewOrdercode.CurrentPresentation)

                Dim size = data.NewOrdercode.GetPart("02").GetOption("01")
                size.SetCurrent(size.GetSignature("200"))

                Assert.Equal("SMD/200/500", data.NewOrdercode.CurrentPresentation)
            End Using
        End Sub

        ''' <summary>The reports the factory has built up to the licence line.</summary>
        Private Class Reports
            Inherits LLReportFactory

            Public Shared ReadOnly Property Positions As LLReport
                Get
                    Return _llPositionsReport
                End Get
            End Property
        End Class

        ''' <summary>The export file the stand-in wrote for this test's job.</summary>
        Private Function PrintedText() As String
            Dim printed = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).GetFiles().Where(Function(f) f.LastWriteTime >= _started).OrderByDescending(Function(f) f.LastWriteTime).
                First(Function(f) File.ReadAllText(f.FullName).StartsWith("List & Label stand-in output"))
            Dim text = File.ReadAllText(printed.FullName)
            printed.Delete()
            Return text
        End Function

    End Class

End Namespace
