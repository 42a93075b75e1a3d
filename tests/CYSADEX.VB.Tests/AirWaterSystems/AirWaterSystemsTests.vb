Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports CYSADEX.Core
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Productgroup.AirWaterSystems.Lib.enums
Imports Tools.Interchange
Imports Xunit

Namespace AirWaterSystems

    ''' <summary>
    ''' The air-water systems' order code, the physics library's rules over the shipped database and
    ''' the remover of the discontinued UK items.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirWaterSystemsTests
        Implements IDisposable

        Private Const InductionUnit As String = "DID300B-2-G-B-0H00/1500x1200/0/RAL 9010/0/0"
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AWS." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' The induction unit's page, opened from the product tree, calculates its default unit and
        ''' shows the cooling capacity, of which the water side takes the greater part; added to the
        ''' project, saved and opened again, the position keeps its air flow and result.
        ''' </summary>
        <Fact>
        Public Sub InductionUnit_PageShowsTheCoolingCapacity_AndTheSavedPositionKeepsIt()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("DID300B")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of AirWaterSystemsData)(panel.DataObject)

                Assert.Equal(InductionUnit, data.OrderCode.ToString())
                Assert.True(data.TotalCapacity_Cool < data.WaterCapacity_Cool AndAlso data.WaterCapacity_Cool < 0)
                Assert.Equal(data.TotalCapacity_Cool.ToString("0"), ResultLabel(panel, "TotalCapacity_Cool").Text)

                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim positionId = projects.GetDataByIds(projects.GetIds()).OfType(Of AirWaterSystemsData)().Single().Id
                Dim projectFile = New FileInfo(Path.Combine(_settingsHome, "Office.txpx"))
                projects.SaveProject(projectFile)
                projects.LoadProject(projectFile)
                Dim position = projects.GetDataById(Of AirWaterSystemsData)(positionId)
                Assert.NotSame(data, position)
                Assert.Equal(InductionUnit, position.OrderCode.ToString())
                Assert.Equal(data.AirVolumeFlow.Value, position.AirVolumeFlow.Value)
                Assert.Equal(data.TotalCapacity_Cool, position.TotalCapacity_Cool, 6)
            End Using
        End Sub

        ''' <summary>
        ''' The induction unit's size dialog: total length 1800 (the nominal lengths up to 1500 fit,
        ''' so the message on the changed list shows) gives 1800x1200, whose page offers the air
        ''' volume range of its nominal length and keeps the air volume and the results.
        ''' </summary>
        <Fact>
        Public Sub InductionUnit_ASizeChosenInItsDialog_KeepsTheAirVolumeAndGivesItsRange()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("DID300B")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim message As String = Nothing
                Dim steps As New Queue(Of Action(Of DevExpress.XtraEditors.ComboBoxEdit, DevExpress.XtraEditors.ComboBoxEdit))({
                    Sub(l1, ln) l1.SelectedItem = "1800", Nothing})
                Dim chooser As New Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim box = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Core.Forms.Controls.MessageBoxWithCheckbox)().FirstOrDefault()
                                             If box IsNot Nothing AndAlso box.Visible Then
                                                 message = Descendants(box).First(Function(c) c.Text.StartsWith("Because")).Text
                                                 DirectCast(Descendants(box).Single(Function(c) c.Name = "pbtOK"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                 Return
                                             End If
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Productgroup.frmOptions)().FirstOrDefault()
                                             If dialog Is Nothing Then Return
                                             Dim combos = Descendants(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().ToList()
                                             Dim l1 = combos.Single(Function(c) c.Properties.Items.Contains("2100"))
                                             Dim choose = steps.Dequeue()
                                             ' The choice is made after the tick, so that the message it may show gets its own ticks.
                                             If choose IsNot Nothing Then dialog.BeginInvoke(New Action(Sub() choose(l1, combos.Single(Function(c) c IsNot l1))))
                                             If choose Is Nothing Then
                                                 chooser.Stop()
                                                 DirectCast(Descendants(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                             End If
                                         End Sub
                chooser.Start()
                Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text = "1500x1200").PerformClick()
                chooser.Dispose()

                Dim data = Assert.IsType(Of AirWaterSystemsData)(panel.DataObject)
                Assert.StartsWith("Because of the selected total length", message)
                Assert.Equal("DID300B-2-G-B-0H00/1800x1200/0/RAL 9010/0/0", data.OrderCode.ToString())
                Assert.Equal(60, data.AirVolumeFlow.Value * 3.6, 6)
                Assert.Equal(144, data.AirVolumeFlow.MaxValue * 3.6, 6)
                Assert.True(data.TotalCapacity_Cool < 0)
                Assert.Equal(data.TotalCapacity_Cool.ToString("0"), ResultLabel(panel, "TotalCapacity_Cool").Text)
            End Using
        End Sub

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

        Private Shared Function ResultLabel(parent As Control, member As String) As Control
            For Each child As Control In parent.Controls
                If child.DataBindings.Count > 0 AndAlso child.DataBindings(0).BindingMemberInfo.BindingMember = member Then Return child
                Dim found = ResultLabel(child, member)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The series part carries pipes and nozzle, the size part total and nominal length; the
        ''' series part is written back behind its series name.
        ''' </summary>
        <Fact>
        Public Sub OrderCode_ReadsItsOptions_AndQueriesItsParts()
            Dim oc As New AirWaterSystemsOrderCode(InductionUnit)

            Dim options = oc.Options
            Assert.Equal({"DID300B", "2", "G", "1500", "1200"}, {options.Serie, options.CoilPipes, options.NozzleType, options.Length1, options.LengthN})
            Assert.Equal("RAL 9010", oc.Part(eOrderCodePart.RAL))
            Assert.True(oc.Query("H") AndAlso oc.Query("!V") AndAlso Not oc.Query("4"))
            Assert.True(oc.Query("L1>=1500") AndAlso Not oc.Query("L1>1500"))

            oc.Part(eOrderCodePart.NOTDEFINED) = "4-M-B-0H00"
            Assert.Equal("DID300B-4-M-B-0H00/1500x1200/0/RAL 9010/0/0", oc.ToString())
            Assert.Equal("M", oc.Options.NozzleType)
        End Sub

        ''' <summary>The induction unit's water side takes up more heat the warmer the room is.</summary>
        <Fact>
        Public Sub CoolingCapacity_RisesWithTheTemperatureDifference()
            Dim options = New AirWaterSystemsOrderCode(InductionUnit).Options

            Dim at24 = AirWaterSystemsDataManager.QWaterVwConst(options, eCoolHeat.Cool, 0.15, 16.7, 16, 24, 16, 150)
            Dim at28 = AirWaterSystemsDataManager.QWaterVwConst(options, eCoolHeat.Cool, 0.15, 16.7, 16, 28, 16, 150)

            Assert.True(at24 < 0)
            Assert.True(at28 < at24)
        End Sub

        ''' <summary>
        ''' The air temperature difference falls off along the jet: for the induction unit at head
        ''' height over the distance A / 2 + H1, and for the active chilled beam at L = H1 + X as at
        ''' H1 with A / 2 = X.
        ''' </summary>
        <Fact>
        Public Sub TemperatureDifference_FallsWithTheDistanceTheJetTravels()
            Dim unit = New AirWaterSystemsOrderCode(InductionUnit).Options
            Dim belowLow = AirWaterSystemsDataManager.AirTemperatureDiffH1(2, 0.5, -8, -2, 50, -500, unit)
            Dim belowHigh = AirWaterSystemsDataManager.AirTemperatureDiffH1(2, 1.5, -8, -2, 50, -500, unit)
            Assert.True(System.Math.Abs(belowHigh) < System.Math.Abs(belowLow))

            Dim beam = New AirWaterSystemsOrderCode("AKV-D-2-G/1800x1500/0/0/RAL 9010/0/0").Options
            Assert.Equal(AirWaterSystemsDataManager.AirTemperatureDiffH1(2, 0.5, -8, -2, 50, -500, beam),
                         AirWaterSystemsDataManager.AirTemperatureDiffL(50, 0.5, 1, 0, 0, -8, -2, 26, beam), 6)
        End Sub

        ''' <summary>
        ''' The checks pass a sound operating point and fail water colder than the room's dew point,
        ''' and an air flow too small for the nozzles.
        ''' </summary>
        <Fact>
        Public Sub CheckWarnings_FailsWaterBelowTheDewPointAndTooLittleAir()
            Dim options = New AirWaterSystemsOrderCode(InductionUnit).Options
            Dim water As New MinMaxValue(150, 50, 400)

            Assert.True(AirWaterSystemsDataManager.CheckWarnings(eCoolHeat.Cool, eStrategy.V_WaterConst, options, 16.7, 26, 16, water, 50))
            Assert.False(AirWaterSystemsDataManager.CheckWarnings(eCoolHeat.Cool, eStrategy.V_WaterConst, options, 16.7, 26, 16, water, 75))
            Assert.False(AirWaterSystemsDataManager.CheckWarnings(eCoolHeat.Cool, eStrategy.V_WaterConst, options, 5, 26, 16, water, 50))
        End Sub

        ''' <summary>Only the discontinued UK items are taken out of a project, and no other.</summary>
        <Fact>
        Public Sub UKRemover_TakesOnlyTheItemsItNames()
            Dim project As New ProjectItem("Project")
            Dim codes = {"TD-UK-PF-192-30-0-000-15-V/1200", "DID612-UK-0-0-0/1500", "DID-E-UK-2/1200", InductionUnit, "TDE-1/1200"}
            Dim documents As New Dictionary(Of Guid, XDocument)
            For Each code In codes
                documents(project.Items.AddProduct(code, code, 1).Id) = New XDocument()
            Next

            Call New AWSUKRemover With {.ShowDialog = False}.ConvertProjectItems(project, documents)

            Assert.Equal({InductionUnit, "TDE-1/1200"}, project.Items.OfType(Of ProductItem)().Select(Function(i) i.OrderCode).ToArray())
        End Sub

        ''' <summary>
        ''' The active chilled beam's series dialog opens with the mounting, pipes and nozzle of its
        ''' order code chosen; free hanging chosen there changes the order code.
        ''' </summary>
        <Fact>
        Public Sub ActiveBeam_SeriesDialogOpensOnTheOptionsOfItsOrderCode()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AKV")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim chosen As Object() = Nothing
                Dim chooser As New Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Productgroup.frmOptions)().FirstOrDefault()
                                             If dialog Is Nothing Then Return
                                             chooser.Stop()
                                             Dim groups = Descendants(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().ToList()
                                             chosen = groups.Select(Function(g) g.EditValue).ToArray()
                                             groups.Single(Function(g) g.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Any(Function(i) "F".Equals(i.Value))).EditValue = "F"
                                             DirectCast(Descendants(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                         End Sub
                chooser.Start()
                Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text = "AKV-D-2-G").PerformClick()
                chooser.Dispose()

                Assert.Equal({"2", "D", "G"}, chosen.Select(Function(v) CStr(v)).OrderBy(Function(v) v))
                Assert.Equal("AKV-F-2-G/1800x1500/0/0/RAL 9010/0/0", panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The active chilled beam's air volume typed at the top of the range its page offers is air
        ''' its nozzles take (at most 30 m/s), so the page shows its cooling capacities and water side.
        ''' </summary>
        <Fact>
        Public Sub ActiveBeam_AirVolumeAtTheTopOfItsRange_ShowsTheWaterSide()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AKV")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of AirWaterSystemsData)(panel.DataObject)
                Dim typed = System.Math.Floor(data.AirVolumeFlow.MaxValue * 3.6)
                Dim field = Descendants(panel).OfType(Of CYSADEX.Core.Forms.Controls.InputField)().First(Function(f) f.Titel = "V\Pr\")
                Dim edit = Descendants(field).OfType(Of DevExpress.XtraEditors.TextEdit)().Single()
                edit.Controls(0).Text = typed.ToString()
                edit.DoValidate()

                Assert.Equal(typed, data.AirVolumeFlow.Value * 3.6, 6)
                Assert.True(CBool(data.ReportDataControl("showAirWaterSystemsPowerResults")))
                Assert.True(ResultLabel(panel, "WaterCapacity_Cool").Visible)
            End Using
        End Sub

    End Class

End Namespace
