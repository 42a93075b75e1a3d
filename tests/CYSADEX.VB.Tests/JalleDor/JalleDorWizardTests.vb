Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Productgroup.JalleDor.Wizards
Imports DevExpress.XtraEditors
Imports Xunit

Namespace JalleDor

    ''' <summary>
    ''' The JALLEDOR wizard, opened from the main window's Wizards menu as the container registers
    ''' it, over the ELNOLOR series and accessories of the shipped database; message boxes are
    ''' answered as the user answers them.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class JalleDorWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = PrintingSettings.Home
        Private ReadOnly _started As Date = Date.Now.AddSeconds(-1)
        Private ReadOnly _messages As New List(Of String)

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
        ''' Ten fusible links and four spring-return actuators at postcode 70 on the classic system:
        ''' the standard configuration takes one control box, Ethernet-linked with one I/O module; a
        ''' double controller changes its order code and photo; finishing adds the field modules and
        ''' the box to the project, which is saved and opened again with the wizard's values.
        ''' </summary>
        <Fact>
        Public Sub TheClassicSystem_GivesItsControlBox_AndItsPositionsAreAddedToTheProject()
            Dim projectFile = Path.Combine(_settingsHome, "jalledor.txpx")
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                TypeValue(wizard, "txeFusibleLinkOneSwitch", 10)
                TypeValue(wizard, "txeWithSpringReturnAttenuator", 4)
                TypeValue(wizard, "txeZipCode", "70")
                ApplySystem(wizard, "rbtnELNOLORSystemClassic")
                Assert.Equal({"Field modules", "Standard control boxes and components", "Special control boxes", "Cables and accessories", "Results"}, VisiblePages(wizard).Select(Function(p) p.Text))

                ' The standard configuration, linked over Ethernet.
                Dim page = SelectPage(wizard, "Standard control boxes and components")
                Assert.Equal("Create the standard configuration of control boxes?", _messages(1))
                Dim box = DirectCast(wizard.BindingData.ControlBoxDataSource.Single(), ControlBoxData)
                Assert.Equal({"1 x ELNOLOR-SVC02MBR", "1 x ELNOLOR-A1412   ", "1 x ELNOLOR-A1258", "1 x ELNOLOR-Z0094"}, {box.ControlBox, box.Controller, box.ASiNetzteil, box.Relaymodule})

                ' The box, chosen in the list, with a double controller and one I/O module: the
                ' photo and, applied, the box's order code follow the choice.
                Dim boxes = DirectCast(DirectCast(page.Controls.Find("gridBoxesAndComponents", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                boxes.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle
                boxes.FocusedRowHandle = 0
                Dim relays = DirectCast(page.Controls.Find("lueSCBRelayModule", True).Single(), LookUpEdit)
                relays.EditValue = DirectCast(relays.Properties.DataSource, IEnumerable(Of RelayOptionItem)).Single(Function(r) r.Number = 1)
                Dim controller = DirectCast(page.Controls.Find("lueSCBController", True).Single(), LookUpEdit)
                controller.EditValue = DirectCast(controller.Properties.DataSource, IEnumerable(Of ControllerNumberItem)).Single(Function(c) c.ControllerNumber = ControllerNumber.Double)
                Dim photo = DirectCast(page.Controls.Find("mevSCBProduct", True).Single(), MediaViewer).Media.Cast(Of CYSADEX.Core.Model.Media.MediaItem)().Single()
                Assert.Equal("ELNOLOR-SVC04MBR", photo.PhotoKey)
                Assert.NotNull(photo.ImageSmall)
                DirectCast(page.Controls.Find("btnSCBApply", True).Single(), Button).PerformClick()
                Assert.Equal("1 x ELNOLOR-SVC04MBR", wizard.BindingData.ControlBoxDataSource.Single().ControlBox)

                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
                Assert.Equal({"AS-EP x3", "AS-EM (ZA07) x4", "ELNOLOR-SVC04MBR x1"}, Positions(added).Take(3))

                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim loaded = projects.GetDataById(Of MainWizardData)(added.Id)
                Assert.Equal({10, 4, 70}, {loaded.FusibleLinkOneSwitch, loaded.WithSpringReturnAttenuator, CInt(loaded.ZipCode)})
                Assert.Equal(MainWizardData.eSelectedELNOLORSystem.classic, loaded.SelectedELNOLORSystem)
                Assert.Equal("1 x ELNOLOR-SVC04MBR", loaded.FentarioNetMainComponents.Single().ControlBox)
                Assert.Equal(Positions(added), Positions(projects.GetItemById(added.Id)))

                ' The positions' data sheets, printed as File > Print prints them: the report is
                ' built up to the hidden licence placeholder and prints from there.
                Dim datas = projects.GetData().OfType(Of IProductData)().Cast(Of IData)().Distinct().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)
                Assert.Throws(Of FormatException)(Function() CYSADEX.Core.Printing.LLReportFactory.GetPositionsReport("<LL-LICENSING-INFO>", projects.GetProjectInfo(projects.GetProjectItem()), datas, False))
                Reports.Positions.StartPrinting(CYSADEX.Core.PrintOptions.Standard, IntPtr.Zero)
                Dim sheet = PrintedText()
                Assert.Contains("  Project.Text = ELNOLOR-SVC04MBR", sheet)
                Assert.Contains("  Project.Text = AS-EP", sheet)
            End Using
        End Sub

        ''' <summary>
        ''' The item opened again from the project tree, given another number of fusible links, keeps
        ''' it when the header's button accepts the changes.
        ''' </summary>
        <Fact>
        Public Sub AReopenedItem_KeepsTheChangesAccepted()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                TypeValue(OpenWizard(form), "txeFusibleLinkOneSwitch", 10)
                Dim header = form.Controls.Find("pnlwizard", True).Single()
                DirectCast(header.Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single()
                Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                explorer.FocusedNode = explorer.Nodes(0)
                explorer.FocusedNode = explorer.FindNode(Function(n) added.Id.Equals(n.Tag))

                TypeValue(Descendants(form).OfType(Of WizardPanel)().Single(), "txeFusibleLinkOneSwitch", 12)
                DirectCast(header.Controls.Find("AcceptChangesButton", True).Single(), SimpleButton).PerformClick()
                Assert.Equal(12, projects.GetDataById(Of MainWizardData)(added.Id).FusibleLinkOneSwitch)
            End Using
        End Sub

        ''' <summary>
        ''' A postcode typed key by key stands in its field as typed; leaving the field keeps the
        ''' postcode area of its first two digits, which gives the site's zone.
        ''' </summary>
        <Fact>
        Public Sub APostcodeTyped_StandsAsTyped_AndGivesItsZone()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim zipCode = DirectCast(wizard.Controls.Find("txeZipCode", True).Single(), TextEdit)
                For Each key In "70173"
                    zipCode.MaskBox.SelectedText = key
                Next
                Assert.Equal("70173", zipCode.Text)
                zipCode.DoValidate()
                Assert.Equal("70", wizard.BindingData.ZipCode)
                Assert.Equal(2, wizard.BindingData.ZipCodeZone)
            End Using
        End Sub

        ''' <summary>The classic system without the postcode of the site is refused with its message.</summary>
        <Fact>
        Public Sub TheClassicSystem_WithoutAPostcode_IsRefused()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                TypeValue(wizard, "txeWithSpringReturnAttenuator", 4)
                ApplySystem(wizard, "rbtnELNOLORSystemClassic")

                Assert.Equal("JALLEDOR classic needs the postcode of the site.", _messages.Single())
                Assert.Equal("JALLEDOR classic needs the postcode of the site.", DirectCast(wizard.Controls.Find("txeZipCode", True).Single(), TextEdit).ErrorText)
                Assert.Equal(MainWizardData.eSelectedELNOLORSystem.none, wizard.BindingData.SelectedELNOLORSystem)
                Assert.Equal({"Field modules"}, VisiblePages(wizard).Select(Function(p) p.Text))
            End Using
        End Sub

        ''' <summary>
        ''' Light switches typed on the classic system's cables and accessories page count among
        ''' the modules on the bus at once.
        ''' </summary>
        <Fact>
        Public Sub LightSwitchesTyped_CountAmongTheModulesOnTheBus()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                TypeValue(wizard, "txeFusibleLinkOneSwitch", 10)
                TypeValue(wizard, "txeZipCode", "70")
                ApplySystem(wizard, "rbtnELNOLORSystemClassic")
                Dim page = SelectPage(wizard, "Cables and accessories")
                Dim slaves = DirectCast(page.Controls.Find("txeSlavesCount", True).Single(), TextEdit)
                Dim modules = CInt(slaves.EditValue)
                TypeValue(page, "txeLightSwitches", 3)
                Assert.Equal(modules + 3, CInt(slaves.EditValue))
            End Using
        End Sub

        ''' <summary>
        ''' The additional control boxes page counts the AS-EM modules of the fire dampers (four
        ''' spring-return actuators) and of the smoke detectors (two), not the three AS-EP modules of
        ''' the ten fusible links.
        ''' </summary>
        <Fact>
        Public Sub TheAdditionalControlBoxesPage_CountsTheASEMModulesOfEachDevice()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                TypeValue(wizard, "txeFusibleLinkOneSwitch", 10)
                TypeValue(wizard, "txeWithSpringReturnAttenuator", 4)
                TypeValue(wizard, "txeSmokeDetectors", 2)
                Dim page = DirectCast(wizard.Controls.Find("tcWizardPages", True).Single(), DevExpress.XtraTab.XtraTabControl).TabPages.Single(Function(p) p.Name = "tpStandardControlBoxesPanelAdditional").Controls(0)
                Assert.Equal(4, CInt(CallByName(page, "CountASEMModulesFD", CallType.Get)))
                Assert.Equal(2, CInt(CallByName(page, "CountASEMModulesSD", CallType.Get)))
            End Using
        End Sub

        ''' <summary>
        ''' Four smoke detectors alone at postcode 70 on the X-CUBE system: the field modules added
        ''' to the project are the smoke detectors' AS-EM modules, with no empty fire-damper line.
        ''' </summary>
        <Fact>
        Public Sub TheXCubeSystem_WithSmokeDetectorsOnly_AddsTheirModulesAlone()
            Using form As New MainForm(), answers = Answering(DialogResult.Yes)
                Dim wizard = OpenWizard(form)
                TypeValue(wizard, "txeSmokeDetectors", 4)
                TypeValue(wizard, "txeZipCode", "70")
                ApplySystem(wizard, "rbtnELNOLORSystemXCube")
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim added = ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem().Items.OfType(Of WizardItem)().Single()
                Assert.Equal({"AS-EM x4"}, Positions(added).Where(Function(p) p.StartsWith("AS-")))
            End Using
        End Sub

        ''' <summary>
        ''' A control box's order code follows its cross-linking, controller and I/O modules; the
        ''' power supplies follow the drive supply, two for a double controller.
        ''' </summary>
        <Theory>
        <InlineData(CrossLinking.DP, True, ControllerNumber.Single, 1, "2 x ELNOLOR-SVC02DPR", "2 x ELNOLOR-A1258")>
        <InlineData(CrossLinking.DP, False, ControllerNumber.Double, 2, "2 x ELNOLOR-SVC03DPRR", "4 x ELNOLOR-A1256")>
        <InlineData(CrossLinking.Ethernet, False, ControllerNumber.Double, 0, "2 x ELNOLOR-SVC01MB", "4 x ELNOLOR-A1256")>
        Public Sub AControlBox_TakesItsOrderCodeFromLinkingControllerAndModules(linking As CrossLinking, driveSupply As Boolean, controller As ControllerNumber, modules As Integer, orderCode As String, powerSupplies As String)
            Dim box As New ControlBoxData(linking, driveSupply, controller, modules, 2)
            Assert.Equal(orderCode, box.ControlBox)
            Assert.Equal(powerSupplies, box.ASiNetzteil)
            Assert.Equal(If(modules = 0, "", (2 * modules) & " x ELNOLOR-Z0094"), box.Relaymodule)
        End Sub

        ''' <summary>The reports the factory has built up to the licence line.</summary>
        Private Class Reports
            Inherits CYSADEX.Core.Printing.LLReportFactory

            Public Shared ReadOnly Property Positions As CYSADEX.Core.Printing.LLReport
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

        ''' <summary>Wizards > JALLEDOR wizard, as the user opens it.</summary>
        Private Shared Function OpenWizard(form As MainForm) As WizardPanel
            form.Show()
            Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
            Dim item = wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) CStr(l.Item.Tag) = "JalleDor").Item
            Assert.Equal("JALLEDOR wizard", item.Caption)
            item.PerformClick()
            Return Descendants(form).OfType(Of WizardPanel)().Single()
        End Function

        ''' <summary>Types a value into the field and leaves it.</summary>
        Private Shared Sub TypeValue(panel As Control, name As String, value As Object)
            Dim edit = DirectCast(panel.Controls.Find(name, True).Single(), TextEdit)
            edit.EditValue = value
            edit.DataBindings("EditValue").WriteValue()
            GetType(Control).GetMethod("OnValidated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(edit, {EventArgs.Empty})
        End Sub

        Private Shared Sub ApplySystem(wizard As WizardPanel, system As String)
            DirectCast(wizard.Controls.Find(system, True).Single(), RadioButton).Checked = True
            DirectCast(wizard.Controls.Find("btnApplyTroxnetSystem", True).Single(), Button).PerformClick()
        End Sub

        Private Shared Function VisiblePages(wizard As WizardPanel) As IEnumerable(Of DevExpress.XtraTab.XtraTabPage)
            Return DirectCast(wizard.Controls.Find("tcWizardPages", True).Single(), DevExpress.XtraTab.XtraTabControl).TabPages.Where(Function(p) p.PageVisible)
        End Function

        Private Shared Function SelectPage(wizard As WizardPanel, title As String) As Control
            Dim page = VisiblePages(wizard).Single(Function(p) p.Text = title)
            page.TabControl.SelectedTabPage = page
            Return page.Controls(0)
        End Function

        ''' <summary>The product positions below the item, with their quantities, in the project's order.</summary>
        Private Shared Function Positions(item As AbstractItem) As IEnumerable(Of String)
            Return item.Items.OfType(Of AbstractItem)().SelectMany(Function(child) If(TypeOf child Is ProductItem, {child.Title & " x" & DirectCast(child, ProductItem).Quantity}, Positions(child))).ToList()
        End Function

        ''' <summary>Answers each message box as the user does, and keeps its text.</summary>
        Private Function Answering(answer As DialogResult) As Timer
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            _messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                                            box.DialogResult = answer
                                        Next
                                    End Sub
            closer.Start()
            Return closer
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
