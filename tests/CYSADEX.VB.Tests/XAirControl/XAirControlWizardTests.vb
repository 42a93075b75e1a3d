Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.XAirControl.Wizards
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports DevExpress.XtraEditors
Imports Xunit

Namespace XAirControl

    ''' <summary>
    ''' The X-AIRCONTROL wizard, opened from the main window's Wizards menu as the container
    ''' registers it, over the control-selection order code and the X-AIR accessories of the
    ''' shipped database; message boxes are answered as the user answers them.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class XAirControlWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.XAirControl." & Guid.NewGuid().ToString("N"))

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
        ''' Two zones without areas: the supply button builds them, the first zone takes the zone
        ''' module, the overview lists it and its operating unit and writes them to a workbook,
        ''' and finishing adds them to the project, which is saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub TwoZones_AreListedInTheOverview_ExportedAndAddedToTheProject()
            Dim projectFile = Path.Combine(_settingsHome, "xair.txpx")
            Dim workbook = Path.Combine(_settingsHome, "xair.xlsx")
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                Dim edit = DirectCast(wizard.Controls.Find("txeTotalNumbersOfZones", True).Single(), TextEdit)
                edit.EditValue = 2
                edit.DataBindings("EditValue").WriteValue()
                DirectCast(wizard.Controls.Find("btnBordingSupply", True).Single(), SimpleButton).PerformClick()
                Assert.Equal(2, wizard.BindingData.Zones.Count)

                Dim tree = DirectCast(wizard.Controls.Find("trlAerasZones", True).Single(), DevExpress.XtraTreeList.TreeList)
                tree.FocusedNode = tree.Nodes(0)
                Assert.Equal("X-AIR-ZMO", wizard.BindingData.Zones(0).MyDataBindingSupply.CurentZoneModuleKey)

                Dim overview = Descendants(wizard).OfType(Of OverviewPanel)().Single()
                Dim pages = DirectCast(overview.Parent.Parent, DevExpress.XtraTab.XtraTabControl)
                pages.SelectedTabPage = DirectCast(overview.Parent, DevExpress.XtraTab.XtraTabPage)
                ' The export button writes this grid to the file its save dialog names.
                Dim grid = DirectCast(GetType(OverviewPanel).GetField("_exdg", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(overview), DevExpress.XtraGrid.GridControl)
                grid.ExportToXlsx(workbook)
                Assert.Equal({"X-AIR-ZMO 1 on request", "X-AIR-CP-2T 1 on request"}, WorkbookRows(workbook).Skip(1).Select(Function(r) String.Join(" ", r.Skip(1))))

                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
                Assert.Equal({"X-AIR-ZMO", "X-AIR-CP-2T"}, Positions(added))

                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim loaded = projects.GetDataById(Of XAirControlWizardData)(added.Id)
                Assert.Equal(2, loaded.ProjectData.TotalNumberOfZones)
                Assert.Equal({"X-AIR-ZMO", "none"}, loaded.ProjectData.Zones.Select(Function(z) z.MyDataBindingSupply.CurentZoneModuleKey))
            End Using
        End Sub

        ''' <summary>
        ''' A zone whose air terminal unit is chosen in its list (pressed, then the TVR picked)
        ''' lists the sizes of the generic TVR-Vari-2014 and goes on to its control: the selection
        ''' is enabled again, the size picked in the list is the zone's controller, and finishing
        ''' adds it beside the zone module, which the project keeps when saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub AZoneChoosingTheTvr_ListsItsSizesAndGoesOnToItsControl()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                Dim edit = DirectCast(wizard.Controls.Find("txeTotalNumbersOfZones", True).Single(), TextEdit)
                edit.EditValue = 1
                edit.DataBindings("EditValue").WriteValue()
                DirectCast(wizard.Controls.Find("btnBordingSupply", True).Single(), SimpleButton).PerformClick()
                Dim tree = DirectCast(wizard.Controls.Find("trlAerasZones", True).Single(), DevExpress.XtraTreeList.TreeList)
                tree.FocusedNode = tree.Nodes(0)

                Dim criteria = wizard.Controls.Find("ControlSelectionCriteriaSupply", True).Single()
                Dim unit = criteria.Controls.Find("cmbAirFlowController1", True).Single()
                Dim list = unit.Controls.OfType(Of ComboBox)().Single()
                ' The list-only combo box takes the press as the editor's click.
                GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                list.SelectedIndex = list.FindStringExact("Variable volume flow controller TVR")

                Assert.True(criteria.Controls.Find("cmbControl", True).Single().Enabled)
                Dim sizes = DirectCast(DirectCast(wizard.Controls.Find("gridControlResultList", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.Equal({"TVR/125-400/BC0/0-20000-m3/h", "TVR/160-400/BC0/0-20000-m3/h", "TVR/200-400/BC0/0-20000-m3/h", "TVR/250-400/BC0/0-20000-m3/h"}, Enumerable.Range(0, sizes.RowCount).Select(Function(r) sizes.GetRowCellDisplayText(r, sizes.VisibleColumns(0))))
                sizes.FocusedRowHandle = 2
                Dim zone = wizard.BindingData.Zones(0).MyDataBindingSupply
                Assert.Equal("TVR-Vari-2014", zone.VolumeFlowControllersNew.Values.Single().GenericProductData.Business.Ordercode.Serie)

                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
                Assert.Equal({"X-AIR-ZMO", "X-AIR-CP-2T", "TVR"}, Positions(added))

                Dim projectFile = Path.Combine(_settingsHome, "xair-tvr.txpx")
                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim loaded = projects.GetDataById(Of XAirControlWizardData)(added.Id).ProjectData.Zones(0).MyDataBindingSupply
                Assert.Equal("TVR TVR/200-400/BC0/0-20000-m3/h", String.Join("|", loaded.VolumeFlowControllersNew.Values.Select(Function(c) c.Serie & " " & c.GenericProductData.OrderCode.CurrentPresentation)))
            End Using
        End Sub

        ''' <summary>
        ''' A zone with the TVR in its first air terminal unit and the second unit pressed next (it
        ''' holds none): a flow left in its field is stored under no unit, and the cursor comes back.
        ''' </summary>
        <Fact>
        Public Sub AFlowLeftAfterAnEmptyUnitIsPressed_IsStoredUnderNoUnit()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                Dim edit = DirectCast(wizard.Controls.Find("txeTotalNumbersOfZones", True).Single(), TextEdit)
                edit.EditValue = 1
                edit.DataBindings("EditValue").WriteValue()
                DirectCast(wizard.Controls.Find("btnBordingSupply", True).Single(), SimpleButton).PerformClick()
                Zones(wizard).FocusedNode = Zones(wizard).Nodes(0)
                Dim criteria = wizard.Controls.Find("ControlSelectionCriteriaSupply", True).Single()
                Dim unit = Function(name As String) criteria.Controls.Find(name, True).Single().Controls.OfType(Of ComboBox)().Single()
                Dim press = Sub(list As ComboBox) GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                press(unit("cmbAirFlowController1"))
                unit("cmbAirFlowController1").SelectedIndex = unit("cmbAirFlowController1").FindStringExact("Variable volume flow controller TVR")
                Dim stored = wizard.BindingData.Zones(0).MyDataBindingSupply.VolumeFlowControllersNew.Values.Single()
                press(unit("cmbAirFlowController2"))

                TypeIn(Flows(wizard)(0), "300")
                Assert.True(Double.IsNaN(stored.SelectedVMin))
                Assert.Equal(Cursors.Default, Descendants(wizard).OfType(Of ZonesAreasPanel)().Single().Cursor)
            End Using
        End Sub

        ''' <summary>
        ''' Under "SI units with l/s" and under Imperial units the zone's TVR lists its sizes on the
        ''' flows typed in l/s, the list shows the max in its own unit, and the size picked is the
        ''' zone's controller; the next zone, not yet given flows, shows empty fields.
        ''' </summary>
        <Theory>
        <InlineData("SI units with l/s", "Volumeflow q v [l/s]", "220")>
        <InlineData("Imperial/USA units", "Volumeflow q v [cfm]", "466")>
        Public Sub UnderLitresPerSecondAndImperialUnits_AZoneChoosingTheTvr_ListsItsSizes(units As String, column As String, max As String)
            Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            settings.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnits = units
            settings.Save(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)()
            Bootstrapper.Run()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                Dim edit = DirectCast(wizard.Controls.Find("txeTotalNumbersOfZones", True).Single(), TextEdit)
                edit.EditValue = 2
                edit.DataBindings("EditValue").WriteValue()
                DirectCast(wizard.Controls.Find("btnBordingSupply", True).Single(), SimpleButton).PerformClick()
                Dim tree = DirectCast(wizard.Controls.Find("trlAerasZones", True).Single(), DevExpress.XtraTreeList.TreeList)
                tree.FocusedNode = tree.Nodes(0)
                Dim list = wizard.Controls.Find("ControlSelectionCriteriaSupply", True).Single().Controls.Find("cmbAirFlowController1", True).Single().Controls.OfType(Of ComboBox)().Single()
                GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                list.SelectedIndex = list.FindStringExact("Variable volume flow controller TVR")

                Dim grid = DirectCast(wizard.Controls.Find("gridControlResultList", True).Single(), DevExpress.XtraGrid.GridControl)
                Dim sizes = DirectCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.Equal(4, sizes.RowCount)
                ' The fields are l/s: the order code takes them in m³/h, the list in l/s.
                TypeIn(Flows(wizard)(0), "60")
                TypeIn(Flows(wizard)(1), "220")
                DirectCast(wizard.Controls.Find("calcButton", True).Single(), SimpleButton).PerformClick()
                Dim cells = grid.Controls.OfType(Of DataGridView)().Single()
                Assert.Equal({"TVR/125-400/BC0/216-792-m3/h", max}, {"Order code", column}.Select(Function(h) cells.Rows(0).Cells(cells.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.HeaderText = h).Index).FormattedValue.ToString()))
                sizes.FocusedRowHandle = 1
                Assert.Equal("TVR/160-400/BC0/216-792-m3/h", wizard.BindingData.Zones(0).MyDataBindingSupply.VolumeFlowControllersNew.Values.Single().GenericProductData.OrderCode.CurrentPresentation)

                tree.FocusedNode = tree.Nodes(1)
                GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                list.SelectedIndex = list.FindStringExact("Variable volume flow controller TVR")
                Assert.Equal({"", ""}, Flows(wizard).Select(Function(f) f.Text.Trim()))
            End Using
        End Sub

        ''' <summary>
        ''' A project opened again shows the item's pages when the double click on it in the project
        ''' tree comes while its first click still opens it (the page then handles pending messages):
        ''' the page shown is the one the first open built, not the second one, which it replaces.
        ''' </summary>
        <Fact>
        Public Sub TheItemOpenedAgainWhileItOpens_ShowsItsPages()
            Dim projectFile = Path.Combine(_settingsHome, "xair-open.txpx")
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                Dim edit = DirectCast(wizard.Controls.Find("txeTotalNumbersOfZones", True).Single(), TextEdit)
                edit.EditValue = 2
                edit.DataBindings("EditValue").WriteValue()
                DirectCast(wizard.Controls.Find("btnBordingSupply", True).Single(), SimpleButton).PerformClick()
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
                projects.SaveProject(New FileInfo(projectFile))
                GetType(MainForm).GetMethod("ShowProject", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(String), GetType(Boolean)}, Nothing).Invoke(form, {projectFile, False})

                Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                Dim node = explorer.FindNode(Function(n) added.Id.Equals(n.Tag))
                explorer.FocusedNode = explorer.Nodes(0)
                form.BeginInvoke(New Action(Sub() explorer.FocusedNode = node))
                explorer.FocusedNode = node
                Dim page = Descendants(form).OfType(Of XAirControlWizardPanel)().Single()
                Assert.False(page.IsDisposed)
                Dim tabs = DirectCast(page.Controls.Find("XTraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl)
                Assert.Equal({"tbpBoarding", "tbpZones", "tbpOverview"}, tabs.TabPages.Where(Function(p) p.PageVisible).Select(Function(p) p.Name))
            End Using
        End Sub

        ''' <summary>
        ''' The wizard data count one zone master an area, one zone module a zone whose supply or
        ''' exhaust side has a module, and each sensor of a zone; a project without areas counts
        ''' its zones' modules and no masters.
        ''' </summary>
        <Theory>
        <InlineData(XAirControlWizardProjectData.ProjectTypeEnum.X2_AIRCONTROL, 3, 4, 2, 3, 9, 6)>
        <InlineData(XAirControlWizardProjectData.ProjectTypeEnum.X1_AIRCONTROL, 0, 5, 1, 0, 4, 1)>
        Public Sub TheZoneCounts_FollowAreasModulesAndSensors(type As XAirControlWizardProjectData.ProjectTypeEnum, areas As Integer, zones As Integer, sensors As Integer, masters As Integer, modules As Integer, sensorCount As Integer)
            Dim data = Project(type, areas, zones, sensors)
            Assert.Equal(masters, data.ZoneMastereCount())
            Assert.Equal(modules, data.ZoneModuleCount())
            Dim commissioning = data.SystemXMLCamosCommissioning
            Assert.Equal({masters, modules, sensorCount}, {"ZMAS", "ZMO", "XAIRSensor"}.Select(Function(n) CInt(commissioning.Element(n).Value)))
        End Sub

        ''' <summary>
        ''' The total of zones fills the areas in turn with at most 25 each; the rest goes to the
        ''' next area and those after it stay empty.
        ''' </summary>
        <Fact>
        Public Sub TheTotalOfZones_FillsTheAreasInTurn()
            Dim binding As New XAirControlWizardDataBinding(New XAirControlWizardData())
            binding.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.X2_AIRCONTROL
            binding.TotalNumberOfZones = 60
            Assert.Equal({25, 25, 10, 0, 0}, {binding.Area1Zones, binding.Area2Zones, binding.Area3Zones, binding.Area4Zones, binding.Area5Zones})
        End Sub

        ''' <summary>
        ''' Commissioning takes an hour a zone master and half an hour a zone module, plus a tenth:
        ''' under eight hours it costs the flat rate, from eight hours the arrival, one overnight
        ''' stay for each full eight hours and the hours at 100; without commissioning there is
        ''' no price.
        ''' </summary>
        <Theory>
        <InlineData(2, 6, True, "XAir_Commissioning total cost=1458")>
        <InlineData(4, 6, True, "XAir_Arrival flat cost=710|XAir_Overnight flat cost=150|XAir_Business cost=1540|XAir_Commissioning total cost=2400")>
        <InlineData(4, 6, False, "")>
        Public Sub TheCommissioningPrice_FollowsTheHoursOfMastersAndModules(areas As Integer, zones As Integer, commissioning As Boolean, costs As String)
            Dim data = Project(XAirControlWizardProjectData.ProjectTypeEnum.X2_AIRCONTROL, areas, zones, 0)
            data.ProjectData.Commissioning = commissioning
            Assert.Equal(costs, String.Join("|", data.CommissioningTotalCosts.Select(Function(c) c.Key & "=" & Math.Round(c.Value, 6))))
        End Sub

        ''' <summary>
        ''' A project of the type with the areas (or, without areas, the zones) given, each zone but
        ''' the last with a zone module on its supply side, the first zone with the sensors given.
        ''' </summary>
        Private Shared Function Project(type As XAirControlWizardProjectData.ProjectTypeEnum, areas As Integer, zones As Integer, sensors As Integer) As XAirControlWizardData
            Dim data As New XAirControlWizardData()
            data.ProjectData.ProjectType = type
            ' The zones page makes both lists when it builds the project.
            data.ProjectData.Areas = New List(Of Area)
            data.ProjectData.Zones = New List(Of Zone)
            Dim makeZones = Function() Enumerable.Range(1, zones).Select(Function(i)
                                                                              Dim zone As New Zone With {.ZoneNumber = i}
                                                                              If i < zones Then zone.MyDataBindingSupply.CurentZoneModuleKey = "X-AIR-ZMO"
                                                                              If i = 1 Then
                                                                                  For s = 1 To sensors
                                                                                      zone.XAirSensors.Add("X-SENS-" & s, New Zone.SelectedXAirAccessoriesData With {.Signatur = "X-SENS-T"})
                                                                                  Next
                                                                              End If
                                                                              Return zone
                                                                          End Function).ToList()
            If areas = 0 Then
                data.ProjectData.Zones.AddRange(makeZones())
            Else
                For a = 1 To areas
                    Dim area As New Area With {.AreaNumber = a}
                    area.Zones.AddRange(makeZones())
                    data.ProjectData.Areas.Add(area)
                Next
            End If
            Return data
        End Function

        ''' <summary>
        ''' An X-AIRCONTROL item of an older project is converted from its stored data; stored data
        ''' of a type that no such item holds, here a version number, is refused before anything of it is
        ''' built.
        ''' </summary>
        <Fact>
        Public Sub AnItemToConvert_WhoseDataIsOfATypeNoItemHolds_IsRefusedUnbuilt()
            Dim project = ServiceLocator.Current.GetInstance(Of IProjectService)().CreateProjectItem("Office building")
            Dim stored As New MemoryStream()
            Call New System.Runtime.Serialization.NetDataContractSerializer().WriteObject(stored, New Version(1, 2))
            stored.Position = 0

            Assert.Throws(Of System.Runtime.Serialization.SerializationException)(Sub() Call New XAirControlWizardConverter().ConvertProjectItems(project, New Dictionary(Of Guid, System.Xml.Linq.XDocument) From {{project.Id, System.Xml.Linq.XDocument.Load(stored)}}))
        End Sub

        ''' <summary>Wizards > X-AIRCONTROL wizard, as the user opens it.</summary>
        Private Shared Function OpenWizard(form As MainForm) As XAirControlWizardPanel
            form.Show()
            Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
            wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) CStr(l.Item.Tag) = "XAirControl").Item.PerformClick()
            Return Descendants(form).OfType(Of XAirControlWizardPanel)().Single()
        End Function

        ''' <summary>The cells of each row of the workbook's first sheet, as text.</summary>
        Private Shared Function WorkbookRows(file As String) As List(Of String())
            Using document = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(file, False)
                Dim sheet = document.WorkbookPart.WorksheetParts.Single().Worksheet
                Return sheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Row)().Select(Function(r) r.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Cell)().Select(Function(c) c.InnerText).ToArray()).ToList()
            End Using
        End Function

        ''' <summary>The product positions below the item, in the project's order.</summary>
        Private Shared Function Positions(item As AbstractItem) As IEnumerable(Of String)
            Return item.Items.OfType(Of AbstractItem)().SelectMany(Function(child) If(TypeOf child Is ProductSubItem, {child.Title}, Positions(child))).ToList()
        End Function

        ''' <summary>Answers each message box as the user does.</summary>
        Private Shared Function Answering(answer As DialogResult) As Timer
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            box.DialogResult = answer
                                        Next
                                    End Sub
            closer.Start()
            Return closer
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

        ''' <summary>
        ''' A zone whose TVR took 200 / 800 shows them again when the item, saved, is opened from the
        ''' file: both zones take the click, the first lists its sizes on those flows and keeps them
        ''' stored, and a flow changed calculates again.
        ''' </summary>
        <Fact>
        Public Sub AReopenedZone_ShowsItsStoredFlowsAndCalculatesAgain()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim reopened = ReopenedWithATvrInZone1(form, "xair-flows.txpx")
                Zones(reopened).FocusedNode = Zones(reopened).Nodes(1)
                Zones(reopened).FocusedNode = Zones(reopened).Nodes(0)
                Assert.Equal({200.0, 800.0}, Flows(reopened).Select(Function(f) CDbl(f.Text)))
                Assert.True(reopened.Controls.Find("ControlSelectionCriteriaSupply", True).Single().Controls.Find("cmbControl", True).Single().Enabled)
                Dim sizes = DirectCast(DirectCast(reopened.Controls.Find("gridControlResultList", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.Equal("TVR/200-400/BC0/720-2880-m3/h", sizes.GetRowCellDisplayText(sizes.FocusedRowHandle, sizes.VisibleColumns(0)))
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
                Dim stored = projects.GetDataById(Of XAirControlWizardData)(added.Id).ProjectData.Zones(0).MyDataBindingSupply.VolumeFlowControllersNew.Values.Single()
                Assert.Equal({200.0, 800.0}, {stored.SelectedVMin, stored.SelectedVMax})

                TypeIn(Flows(reopened)(1), "1000")
                DirectCast(reopened.Controls.Find("calcButton", True).Single(), SimpleButton).PerformClick()
                Assert.Equal("TVR/200-400/BC0/720-3600-m3/h", sizes.GetRowCellDisplayText(sizes.FocusedRowHandle, sizes.VisibleColumns(0)))
            End Using
        End Sub

        ''' <summary>
        ''' On the item opened again, the zones clicked in turn show each its own air terminal unit:
        ''' the second zone none, the first its TVR on 200 / 800, which it keeps.
        ''' </summary>
        <Fact>
        Public Sub TheZonesOfAReopenedItem_ShowEachItsOwnUnit()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim reopened = ReopenedWithATvrInZone1(form, "xair-zones.txpx")
                Dim unit = reopened.Controls.Find("ControlSelectionCriteriaSupply", True).Single().Controls.Find("cmbAirFlowController1", True).Single()
                For Each zone In {1, 0, 1, 0}
                    Zones(reopened).FocusedNode = Zones(reopened).Nodes(zone)
                    Assert.Equal(If(zone = 0, "Variable volume flow controller TVR", "No air terminal unit"), unit.Text)
                Next
                Assert.Equal({200.0, 800.0}, Flows(reopened).Select(Function(f) CDbl(f.Text)))
                Assert.Equal({"TVR", "none"}, reopened.BindingData.Zones.Select(Function(z) z.MyDataBindingSupply.CurrentAirFlowController1Key))
            End Using
        End Sub

        ''' <summary>
        ''' The zones page of the reopened item opens on Zone 1's TVR; the first click on Zone 2
        ''' then shows Zone 2's own unit, and a click back on Zone 1 its TVR and flows.
        ''' </summary>
        <Fact>
        Public Sub TheFirstClickOnAZoneOfAReopenedItem_ShowsThatZone()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim reopened = ReopenedWithATvrInZone1(form, "xair-first-click.txpx")
                Dim unit = reopened.Controls.Find("ControlSelectionCriteriaSupply", True).Single().Controls.Find("cmbAirFlowController1", True).Single()
                Dim view = Zones(reopened).Controls.OfType(Of TreeView)().Single()
                Assert.Equal("Variable volume flow controller TVR", unit.Text)
                For Each zone In {1, 0}
                    Dim point As New IntPtr((view.Nodes(zone).Bounds.Top + 3) << 16 Or (view.Nodes(zone).Bounds.Left + 3))
                    ' The button is let go while the press is still handled.
                    view.BeginInvoke(Sub() view.WindowTarget.OnMessage(Message.Create(view.Handle, &H202, IntPtr.Zero, point)))
                    view.WindowTarget.OnMessage(Message.Create(view.Handle, &H201, New IntPtr(1), point))
                    System.Windows.Forms.Application.DoEvents()
                    Assert.Equal(If(zone = 0, "Variable volume flow controller TVR", "No air terminal unit"), unit.Text)
                Next
                Assert.Equal({200.0, 800.0}, Flows(reopened).Select(Function(f) CDbl(f.Text)))
            End Using
        End Sub

        ''' <summary>
        ''' Two zones, the first with the TVR chosen in its list and 200 / 800 calculated; the item is
        ''' added, saved, opened from the file and its zones page shown.
        ''' </summary>
        Private Function ReopenedWithATvrInZone1(form As MainForm, file As String) As XAirControlWizardPanel
            Dim projectFile = Path.Combine(_settingsHome, file)
            Dim wizard = OpenWizard(form)
            Dim edit = DirectCast(wizard.Controls.Find("txeTotalNumbersOfZones", True).Single(), TextEdit)
            edit.EditValue = 2
            edit.DataBindings("EditValue").WriteValue()
            DirectCast(wizard.Controls.Find("btnBordingSupply", True).Single(), SimpleButton).PerformClick()
            Zones(wizard).FocusedNode = Zones(wizard).Nodes(0)
            Dim list = wizard.Controls.Find("ControlSelectionCriteriaSupply", True).Single().Controls.Find("cmbAirFlowController1", True).Single().Controls.OfType(Of ComboBox)().Single()
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            list.SelectedIndex = list.FindStringExact("Variable volume flow controller TVR")
            TypeIn(Flows(wizard)(0), "200")
            TypeIn(Flows(wizard)(1), "800")
            DirectCast(wizard.Controls.Find("calcButton", True).Single(), SimpleButton).PerformClick()
            DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
            projects.SaveProject(New FileInfo(projectFile))
            GetType(MainForm).GetMethod("ShowProject", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(String), GetType(Boolean)}, Nothing).Invoke(form, {projectFile, False})
            Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
            explorer.FocusedNode = explorer.FindNode(Function(n) added.Id.Equals(n.Tag))

            Dim reopened = Descendants(form).OfType(Of XAirControlWizardPanel)().Single()
            Dim tabs = DirectCast(reopened.Controls.Find("XTraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl)
            tabs.SelectedTabPage = tabs.TabPages.Single(Function(p) p.Name = "tbpZones")
            Return reopened
        End Function

        Private Shared Function Zones(page As Control) As DevExpress.XtraTreeList.TreeList
            Return DirectCast(page.Controls.Find("trlAerasZones", True).Single(), DevExpress.XtraTreeList.TreeList)
        End Function

        ''' <summary>The zone's flow fields (the controller list below them has fields of the same names).</summary>
        Private Shared Function Flows(page As Control) As ComboBoxEdit()
            Return {"icVolumeFlowMin", "icVolumeFlowMax"}.Select(Function(n) DirectCast(GetType(ZonesAreasPanel).GetProperty(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Descendants(page).OfType(Of ZonesAreasPanel)().Single()), CYSADEX.Core.Forms.InputControl).TextInput).ToArray()
        End Function

        Private Shared Sub TypeIn(field As ComboBoxEdit, text As String)
            field.Text = text
            field.DoValidate()
        End Sub

    End Class

End Namespace
