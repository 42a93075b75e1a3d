Imports System.IO
Imports System.Windows.Forms
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Unity.Container
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Data
Imports Xunit

Namespace LabControl

    ''' <summary>
    ''' The lab-control product group (volume-flow controllers) as the program starts it: the
    ''' container built by the bootstrapper over the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class LabControlTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.LabControl." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            CysadexContainer.CreateAndRequest()
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' The TVR node opens the VARI controller with its default order code; the result list holds two
        ''' rows a size, without and with the silencer of its default filter, and a minimum volume flow
        ''' keeps only the sizes whose range takes it.
        ''' </summary>
        <Fact>
        Public Sub ProductTree_OpensTheTvrController_AndAVolumeFlowNarrowsItsResults()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")

                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of LabControlData)(panel.DataObject)
                Assert.StartsWith("TVR/160/BC0/E0/", data.OrderCodePresentation)
                Dim grid = form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Assert.Equal(10, CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).RowCount)

                Dim binding = Facade(data).LabControlModule.BindingData
                binding.VolumeFlowMin = 100 / 3.6
                Assert.Equal({"100", "100"}, binding.ResultTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Size"))))
            End Using
        End Sub

        ''' <summary>
        ''' Volume flows typed on the TVR page in m³/h reach the order code as whole l/s, the steps of
        ''' the options' range: 300 m³/h gives 83 l/s.
        ''' </summary>
        <Fact>
        Public Sub VolumeFlowsTypedOnTheTvrPage_ReachItsOrderCodeAsWholeNumbers()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim input = form.Controls.Find("_InputVolumeFlow1", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                input.TextInput.Text = "300"
                input.TextInput.DoValidate()
                Assert.StartsWith("TVR/160/BC0/E0/83/", data.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A controller's volume-flow range (minimum from-to, maximum from-to, m³/h) follows its
        ''' size and its control component: the static compact controller (BP0) takes a higher
        ''' minimum than the dynamic one (BC0); a given maximum flow caps the minimum range and
        ''' drops the size that cannot reach it.
        ''' </summary>
        <Fact>
        Public Sub AControllersVolumeFlowRange_FollowsItsSizeAndControlComponent()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim binding = Facade(data).LabControlModule.BindingData
                Assert.Equal("72/324/72/324", Range(binding, "100"))
                Assert.Equal("234/1260/252/1260", Range(binding, "200"))

                data.NewOrdercode.GetPart("04").GetOption("01").SetCurrent("BP0")
                Assert.Equal("72/324/90/324", Range(binding, "100"))
                Assert.Equal("252/1260/378/1260", Range(binding, "200"))

                data.NewOrdercode.GetPart("04").GetOption("01").SetCurrent("BC0")
                binding.VolumeFlowMax = 500 / 3.6
                Assert.Equal("234/504/252/1260", Range(binding, "200"))
                Assert.DoesNotContain("100", binding.ResultTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Size"))))
            End Using
        End Sub

        ''' <summary>
        ''' The accessories module (provider "LabControlAccessories") opens an accessory of the
        ''' controllers, the standard control box of the damper control system, on its page with its
        ''' order-code button and media viewer.
        ''' </summary>
        <Fact>
        Public Sub TheAccessoriesModule_OpensAnAccessoryOnItsPage()
            Dim provider = ServiceLocator.Current.GetInstance(Of IModuleProvider)("LabControlAccessories")
            Dim data = provider.GetDataBySerie(provider.GetDefaultOrderCodeBySerie("ELNOLOR-SV"))
            Dim accessoryModule = provider.GetModulByData(data)
            Using window As New System.Windows.Forms.Form()
                window.Controls.Add(accessoryModule.GetProductPage())
                window.Controls.Add(accessoryModule.OrderCodeControl())
                window.Show()
                Assert.Equal("ELNOLOR-SVR01", data.OrderCodePresentation)
                Assert.Equal("ELNOLOR-SVR01", Descendants(accessoryModule.OrderCodeControl()).OfType(Of DevExpress.XtraEditors.SimpleButton)().First().Text)
                Assert.Equal("ELNOLOR-SVR01", Descendants(window).OfType(Of CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer)().Single().Text)
            End Using
            accessoryModule.Dispose()
        End Sub

        ''' <summary>
        ''' TVR-Lab's result list holds the sizes with the silencer CS its default filter names, as
        ''' step TF7 of Debug > Test Automat picks it: the row "TVR+CS 050/x1000" of size 400 gives
        ''' the controller of size 400 with the silencer CS050/400x1000.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_ListsItsSizesWithTheSilencerCs_AndARowPickedSetsBoth()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of LabControlData)(panel.DataObject)
                Dim grid = form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Dim view = CType(grid.Views(0), DevExpress.XtraGrid.Views.Grid.GridView)

                Dim index = Enumerable.Range(0, view.RowCount).Single(Function(i) CStr(view.GetRowCellValue(i, view.Columns(0))) = "TVR+CS 050/x1000" AndAlso CStr(view.GetRowCellValue(i, view.Columns(1))) = "400")
                view.FocusedRowHandle = view.GetRowHandle(index)

                Assert.StartsWith("TVR/400/", data.OrderCodePresentation)
                Assert.Contains(Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)(), Function(b) b.Text = "silencer: CS050/400x1000")
            End Using
        End Sub

        ''' <summary>
        ''' Volume flows typed on the TVR-Lab page in m³/h reach the order code of the row picked as
        ''' whole l/s: Vmin 300 and Vmax 1200 give 83 and 333.
        ''' </summary>
        <Fact>
        Public Sub VolumeFlowsTypedOnTheTvrLabPage_ReachItsOrderCodeAsWholeNumbers()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                For Each typed In {"_InputVolumeFlow1 300", "_InputVolumeFlow3 1200"}
                    Dim input = form.Controls.Find(typed.Split(" "c)(0), True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                    input.TextInput.Text = typed.Split(" "c)(1)
                    input.TextInput.DoValidate()
                Next
                Dim view = CType(form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().Views(0), DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = view.GetRowHandle(Enumerable.Range(0, view.RowCount).Single(Function(i) view.GetRowCellValue(i, view.Columns(0)) & " " & view.GetRowCellValue(i, view.Columns(1)) = "TVR 200"))
                Assert.StartsWith("TVR/200/ELAB/FH-VS/83/333/", data.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The Accessories tab's silencer group names the silencer of the row picked last: after
        ''' the rows TVR+CS 250, TVR+CS 400 and TVR 200 it reads "without" (SilencerNone), as the
        ''' button does, not the silencer CS050/400x1000 picked before.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_TheSilencerGroupsCaption_FollowsTheRowPicked()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim view = CType(form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().Views(0), DevExpress.XtraGrid.Views.Grid.GridView)
                For Each row In {"TVR+CS 050/x1000 250", "TVR+CS 050/x1000 400", "TVR 200"}
                    view.FocusedRowHandle = view.GetRowHandle(Enumerable.Range(0, view.RowCount).Single(Function(i) view.GetRowCellValue(i, view.Columns(0)) & " " & view.GetRowCellValue(i, view.Columns(1)) = row))
                Next

                Assert.Contains(Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)(), Function(b) b.Text = "silencer: without silencer")
                Dim bar = Descendants(panel).OfType(Of DevExpress.XtraNavBar.NavBarControl)().Single()
                Assert.Equal("Silencers (SilencerNone)", bar.Groups.Cast(Of DevExpress.XtraNavBar.NavBarGroup)().Single(Function(g) g.Name = "Silencers").Caption)
                Assert.Contains(Descendants(bar).OfType(Of Button)(), Function(b) b.Text.EndsWith(" Silencers (SilencerNone)"))
            End Using
        End Sub

        ''' <summary>
        ''' TVR-Lab's Order details, with the row TVR+CS 250 picked, show the preliminary remarks of
        ''' its EASYLAB controller (the ELAB text of ELABLONPRELIMINARYTEXT), not an exception's message.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_ARowPicked_ShowsThePreliminaryTextOfItsEasylabControllerInTheOrderDetails()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim view = CType(form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().Views(0), DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = view.GetRowHandle(Enumerable.Range(0, view.RowCount).Single(Function(i) view.GetRowCellValue(i, view.Columns(0)) & " " & view.GetRowCellValue(i, view.Columns(1)) = "TVR+CS 050/x1000 250"))

                Dim texts = Descendants(panel).OfType(Of SpecificationTextControl)().Single()
                Dim shown = Function(name As String) Descendants(texts).OfType(Of DevExpress.XtraRichEdit.RichEditControl)().Single(Function(r) r.Name = name).Text
                Assert.DoesNotContain("Exception", shown("specificationRichEditTextBox"))
                Assert.StartsWith("Components of the LABCONTROL EASYLAB", shown("preliminaryTextRichEditControl"))
            End Using
        End Sub

        ''' <summary>
        ''' TVR-Lab opens from the product tree with its accessories: control panels (BE-Lab),
        ''' transducers (SE-Lab), the room management module (TAM-Lab) in its hidden group, and the
        ''' silencer button; a fume cupboard controller offers the panels BE-SEG-02 and CP-Touch-43
        ''' only. The panel chosen becomes the controller's control panel and is added below it,
        ''' where it opens in the accessories module.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_OffersItsAccessories_AndTheChosenPanelIsAddedBelowIt()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of LabControlData)(panel.DataObject)
                Assert.StartsWith("TVR/", data.OrderCodePresentation)
                Assert.Contains("/ELAB/FH-VS", data.OrderCodePresentation)

                Dim bar = Descendants(panel).OfType(Of DevExpress.XtraNavBar.NavBarControl)().Single()
                Dim group = Function(name As String) bar.Groups.Cast(Of DevExpress.XtraNavBar.NavBarGroup)().Single(Function(g) g.Name = name)
                Dim offered = Function(name As String) group(name).ItemLinks.Where(Function(l) l.Visible).Select(Function(l) l.Item.Name)
                Assert.Equal({"Without", "ControllerBeSeg02", "ControllerCpTouch43"}, offered("Control panels"))
                Assert.Equal({"Without", "TransducerTbs"}, offered("Transducer"))
                Assert.Equal("TAM-Lab", data.GetAccessoryData().GetGroup("TAM-LAB").Accessories.Last().Ordercode.OrderCodeAsString)
                Assert.Contains(Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)(), Function(b) b.Text = "silencer: without silencer")

                group("Control panels").Expanded = True
                Dim link = Descendants(bar).OfType(Of Label)().Single(Function(l) l.Text = "ControllerBeSeg02")
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {EventArgs.Empty})
                Assert.Equal("BE-SEG-02", data.ControlPanelOrdercode.CurrentPresentation)

                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim accessory = projects.GetDataByIds(projects.GetIds()).OfType(Of CYSADEX.Productgroup.LabControl.Accessories.Data.LabControlAccessoriesData)().Single(Function(a) a.OrderCodePresentation = "BE-SEG-02")
                Assert.IsType(Of ProductSubItem)(projects.GetItemById(accessory.Id))
                Dim accessoryModule = ServiceLocator.Current.GetInstance(Of IDataService)().GetModulByData(accessory, accessory.PlugInName)
                Assert.Equal("BE-SEG-02", Descendants(accessoryModule.OrderCodeControl()).OfType(Of DevExpress.XtraEditors.SimpleButton)().First().Text)
                accessoryModule.Dispose()
            End Using
        End Sub

        ''' <summary>
        ''' The accessories follow the choice: a fume cupboard controller takes the adapter
        ''' BE-ADP-21 as its additional device only beside the control panel BE-SEG-02.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_OffersTheAdapter_OnlyBesideTheControlPanelBeSeg02()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim accessories = data.GetAccessoryData()
                Dim adapterOffered = Function() accessories.GetGroup("Additional devices").Accessories.Single(Function(a) a.Name = "ControllerBeAdp21").IsValidSelection
                accessories.SelectOrdercode("Control panels", "CP-Touch-43")
                Assert.False(adapterOffered())

                accessories.SelectOrdercode("Control panels", "BE-SEG-02")
                Assert.True(adapterOffered())
                accessories.SelectOrdercode("Additional devices", "BE-ADP-21")
                Assert.Equal("BE-ADP-21", data.AdditionalDeviceOrdercode.CurrentPresentation)

                accessories.SelectOrdercode("Control panels", "CP-Touch-43")
                Assert.False(adapterOffered())
                Assert.Null(data.AdditionalDeviceOrdercode)
            End Using
        End Sub

        ''' <summary>
        ''' TVR-Lab's page set up again takes new binding data and detaches the one it replaces: a
        ''' control panel chosen afterwards is relayed by the new binding only.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_ABindingReplaced_NoLongerRelaysAnAccessoryAdded()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim labModule = Facade(data).LabControlModule
                Dim replaced = labModule.BindingData
                Dim relayed = 0
                AddHandler replaced.AddedAccessory, Sub() relayed += 1
                labModule.SetData()
                Assert.NotSame(replaced, labModule.BindingData)

                data.GetAccessoryData().SelectOrdercode("Control panels", "BE-SEG-02")
                Assert.Equal("BE-SEG-02", data.ControlPanelOrdercode.CurrentPresentation)
                Assert.Equal(0, relayed)
            End Using
        End Sub

        ''' <summary>
        ''' TVR-Lab's device function set to room pressure control (PC) in its option dialog leaves
        ''' the page working: the accessories panel, whose data also holds the hidden TAM groups,
        ''' shows the transducer and silencer groups, with the room pressure transducers.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_SetToRoomPressureControl_ShowsTheTransducersOfThatRule()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                ChooseInOptionDialog(panel, "FH-VS", "PC")

                Assert.Contains("/ELAB/PC/", panel.DataObject.OrderCodePresentation)
                Dim bar = Descendants(panel).OfType(Of DevExpress.XtraNavBar.NavBarControl)().Single()
                Dim shown = bar.Groups.Cast(Of DevExpress.XtraNavBar.NavBarGroup)().Where(Function(g) g.Visible)
                Assert.Equal({"Transducer", "Silencers"}, shown.Select(Function(g) g.Name))
                Assert.Equal({"Without", "TransducerPt699", "TransducerPt699Lcd", "TransducerPtGb604", "TransducerPtGb604Cal"},
                             shown.First().ItemLinks.Where(Function(l) l.Visible).Select(Function(l) l.Item.Name))
            End Using
        End Sub

        ''' <summary>
        ''' On TVR-Lab's Accessories tab a control panel is chosen from the keyboard: Tab goes from
        ''' "Without" to BE-SEG-02, Space checks it, and the info box shows its text.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_AControlPanelReachedWithTab_IsCheckedWithSpace_AndShowsItsInfoText()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of LabControlData)(panel.DataObject)
                Dim tabs = Descendants(panel).OfType(Of DevExpress.XtraTab.XtraTabControl)().First(Function(t) t.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Any(Function(p) p.Text = "Accessories"))
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Text = "Accessories")
                Dim bar = Descendants(panel).OfType(Of DevExpress.XtraNavBar.NavBarControl)().Single()

                Dim without = Descendants(bar).OfType(Of Label)().First(Function(l) l.Text = "Without")
                Assert.True(without.Focus())
                GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(without, {Keys.Tab})
                Dim focused = Descendants(bar).Single(Function(c) c.Focused)
                Assert.Equal("ControllerBeSeg02", focused.Text)
                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(focused, {New KeyEventArgs(Keys.Space)})

                Assert.Equal("BE-SEG-02", data.ControlPanelOrdercode.CurrentPresentation)
                Assert.StartsWith("Control panel with display", Descendants(panel).OfType(Of DevExpress.XtraRichEdit.RichEditControl)().Single(Function(r) r.Name = "recInfo").Text)
            End Using
        End Sub

        ''' <summary>
        ''' On TVR-Lab's Accessories tab, after the control function's dialog closed, the control panel
        ''' BE-SEG-02 pressed with the mouse takes the focus, so Space checks it.
        ''' </summary>
        <Fact>
        Public Sub TvrLab_AControlPanelPressedAfterAnOptionDialog_TakesTheFocus_AndIsCheckedWithSpace()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of LabControlData)(panel.DataObject)
                Dim tabs = Descendants(panel).OfType(Of DevExpress.XtraTab.XtraTabControl)().First(Function(t) t.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Any(Function(p) p.Text = "Accessories"))
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Text = "Accessories")
                ChooseInOptionDialog(panel, "FH-VS", "FH-VS")

                Dim bar = Descendants(panel).OfType(Of DevExpress.XtraNavBar.NavBarControl)().Single()
                Dim beSeg02 = Descendants(bar).OfType(Of Label)().Single(Function(l) l.Text = "ControllerBeSeg02")
                GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(beSeg02, {Message.Create(beSeg02.Handle, &H201, New IntPtr(1), New IntPtr(&H50005))})
                Dim focused = Descendants(bar).Single(Function(c) c.Focused)
                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(focused, {New KeyEventArgs(Keys.Space)})

                Assert.Equal("BE-SEG-02", data.ControlPanelOrdercode.CurrentPresentation)
            End Using
        End Sub

        ''' <summary>
        ''' TVR's order-code buttons open option dialogs that offer the part's options: the control
        ''' component's dialog offers the static controller BP0, and choosing it changes the order code.
        ''' </summary>
        <Fact>
        Public Sub TheTvrControlComponentButton_OffersItsOptions_AndTheChoiceChangesTheOrderCode()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                ChooseInOptionDialog(panel, "BC0", "BP0")
                Assert.StartsWith("TVR/160/BP0/E0/", panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A TVR position added at size 200 opens on that size: the page shows TVR/200 with the
        ''' row of size 200 chosen in the result list, not the first row of the list.
        ''' </summary>
        <Fact>
        Public Sub ATvrPositionAddedAtSize200_OpensOnThatSize()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                ChooseInOptionDialog(panel, "160", "200")
                Assert.StartsWith("TVR/200/", panel.DataObject.OrderCodePresentation)
                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()

                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Assert.StartsWith("TVR/200/", projects.GetDataByIds(projects.GetIds()).OfType(Of LabControlData)().Single().OrderCodePresentation)
                Assert.StartsWith("TVR/200/", panel.DataObject.OrderCodePresentation)
                Dim grid = form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Assert.Equal("200", CStr(CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).GetFocusedDataRow()("Size")))
            End Using
        End Sub

        ''' <summary>
        ''' A TVR-Lab position added with the row TVR+CS 050/x1000 400 picked, no flows typed, opens again
        ''' from the project tree in a window that fits the result list with all its rows shown and that
        ''' row focused (the grid, built small, kept them scrolled above its top once it grew).
        ''' </summary>
        <Fact>
        Public Sub ATvrLabPositionOpenedAgain_ShowsItsRows()
            Using form As New MainForm() With {.Size = New Drawing.Size(1270, 1000)}
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim view = CType(form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().Views(0), DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = view.GetRowHandle(Enumerable.Range(0, view.RowCount).Single(Function(i) view.GetRowCellValue(i, view.Columns(0)) & " " & view.GetRowCellValue(i, view.Columns(1)) = "TVR+CS 050/x1000 400"))
                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetDataByIds(projects.GetIds()).OfType(Of LabControlData)().Single()
                Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                explorer.FocusedNode = explorer.Nodes(0)
                explorer.FocusedNode = explorer.FindNode(Function(n) added.Id.Equals(n.Tag))

                Dim grid = form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                view = CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.Equal(12, grid.Controls.OfType(Of DataGridView)().Single().DisplayedRowCount(False))
                Assert.Equal("TVR+CS 050/x1000 400", view.GetFocusedRowCellValue(view.Columns(0)) & " " & view.GetFocusedRowCellValue(view.Columns(1)))
            End Using
        End Sub

        ''' <summary>
        ''' With a TVR-Lab position added on the row TVR+CS 050/x1000 400, a new TVR-Lab line from the
        ''' product tree, clicked twice, opens with its rows, its order code settling after a few notifications
        ''' (the pages left before kept answering them: 92 notifications, more with each click).
        ''' </summary>
        <Fact>
        Public Sub ANewTvrLabLine_OpensBesideAnAddedTvrLabPosition()
            Using form As New MainForm()
                form.Show()
                Dim tree = form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single()
                tree.ActivateNode("TVR-Lab")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim view = CType(form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().Views(0), DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = view.GetRowHandle(Enumerable.Range(0, view.RowCount).Single(Function(i) view.GetRowCellValue(i, view.Columns(0)) & " " & view.GetRowCellValue(i, view.Columns(1)) = "TVR+CS 050/x1000 400"))
                Dim data = CType(panel.DataObject, LabControlData)
                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()

                Dim passes = 0
                AddHandler data.NewOrdercode.Changed, Sub(oc, changes) passes += 1
                tree.ActivateNode("TVR-Lab")
                tree.ActivateNode("TVR-Lab")
                Assert.InRange(passes, 1, 10)
                Assert.NotEqual(0, CType(form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single().MainView, DevExpress.XtraGrid.Views.Grid.GridView).RowCount)
            End Using
        End Sub

        ''' <summary>
        ''' Every control component the TVR dialog offers takes each signal it offers: the spring-return
        ''' controller BS0 with the signal 2 - 10 V (E2) gives its order code.
        ''' </summary>
        <Fact>
        Public Sub TheTvrSpringReturnController_TakesTheSignal2To10V()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                ChooseInOptionDialog(panel, "BC0", "BS0")
                ChooseInOptionDialog(panel, "E0", "E2")
                Assert.StartsWith("TVR/160/BS0/E2/", panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A size chosen in the TVR dialog that the flows typed do not fit clears them: the page shows
        ''' the flows of the order code, V2 with them (300 and 1500 m³/h, then size 250: 105/327/550).
        ''' </summary>
        <Fact>
        Public Sub ASizeChosenInTheTvrDialog_LeavesThePageOnTheFlowsOfItsOrderCode()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim field = Function(name As String) form.Controls.Find(name, True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single().TextInput
                field("_InputVolumeFlow1").Text = "300"
                field("_InputVolumeFlow1").DoValidate()
                field("_InputVolumeFlow2").Text = "1500"
                field("_InputVolumeFlow2").DoValidate()
                Assert.EndsWith("/83/417/230", panel.DataObject.OrderCodePresentation)

                ChooseInOptionDialog(panel, "160", "250")
                Assert.EndsWith("/250/BC0/E0/105/327/550", panel.DataObject.OrderCodePresentation)
                Assert.Equal({"", ""}, {field("_InputVolumeFlow1").Text.Trim(), field("_InputVolumeFlow2").Text.Trim()})
                Dim grid = form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Assert.Equal("250", CStr(CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).GetFocusedDataRow()("Size")))
            End Using
        End Sub

        ''' <summary>
        ''' Clicks the order-code button and, in the option dialog it opens, the radio button of the
        ''' choice, then OK.
        ''' </summary>
        Private Shared Sub ChooseInOptionDialog(panel As Control, button As String, choice As String)
            Dim chosen = False
            Dim chooser As New Timer With {.Interval = 100}
            AddHandler chooser.Tick, Sub()
                                         Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Core.Forms.frmOptionStandard)().FirstOrDefault()
                                         If dialog Is Nothing Then Return
                                         chooser.Stop()
                                         Dim keys = Function(r As DevExpress.XtraEditors.RadioGroup) r.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Select(Function(i) TryCast(i.Value, CYSADEX.Core.Model.IOC.ISignature)?.SignaturKey).ToList()
                                         Dim radios = Descendants(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().FirstOrDefault(Function(r) keys(r).Contains(choice))
                                         If radios IsNot Nothing Then radios.SelectedIndex = keys(radios).IndexOf(choice) : chosen = True
                                         DirectCast(Descendants(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                     End Sub
            chooser.Start()
            Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text = button).PerformClick()
            chooser.Dispose()
            Assert.True(chosen, $"the dialog of {button} offers {choice}")
        End Sub

        Private Shared Function Descendants(parent As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
            Return parent.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

        ''' <summary>
        ''' TVR-Easy opens on its constant volume flow: that page alone shows, with its field; 500 m³/h
        ''' leaves out the size 100, which reaches 324 m³/h at most.
        ''' </summary>
        <Fact>
        Public Sub TvrEasy_OpensOnItsConstantVolumeFlow_AndAFlowLeavesOutTheSizesBelowIt()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Easy")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim tabs = Descendants(form).OfType(Of DevExpress.XtraTab.XtraTabControl)().Single(Function(t) t.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Any(Function(p) p.Text = "Constant"))
                Assert.Equal({"Constant"}, tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Where(Function(p) p.Visible).Select(Function(p) p.Text))
                Assert.Equal("_InputVolumeFlowConstant", Descendants(tabs.SelectedTabPage).OfType(Of CYSADEX.Core.Forms.InputControl)().Single().Name)

                Dim binding = Facade(data).LabControlModule.BindingData
                binding.VolumeFlowConstant = 500 / 3.6
                Assert.Equal({"125", "160", "200", "250"}, binding.ResultTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Size"))))
            End Using
        End Sub

        ''' <summary>
        ''' The cladding picked on the TVR page reaches the order code at once; the editor emptied
        ''' afterwards takes that cladding back instead of failing on the empty value.
        ''' </summary>
        <Fact>
        Public Sub TvrVari_ACladdingPicked_ReachesTheOrderCode_AndTheEmptiedEditorTakesItBack()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim cladding = form.Controls.Find("LookUpCladding", True).OfType(Of DevExpress.XtraEditors.LookUpEdit)().Single()
                Dim list = Descendants(cladding).OfType(Of ComboBox)().Single()
                list.Focus()
                list.SelectedIndex = list.FindStringExact("with cladding")
                Assert.StartsWith("TVRD/160/", data.OrderCodePresentation)

                list.SelectedIndex = -1
                Assert.Equal("with cladding", list.Text)
                Assert.StartsWith("TVRD/160/", data.OrderCodePresentation)
                form.Controls.Find("gridVFCSelection", True).Single().Focus()
            End Using
        End Sub

        ''' <summary>
        ''' The pressure drop typed on the TVR page is stored in whole pascals, and the field shows
        ''' the value stored: 120.6 Pa reads 121.
        ''' </summary>
        <Fact>
        Public Sub APressureDropTypedOnTheTvrPage_ShowsTheWholePascalsItIsStoredWith()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")
                Dim data = Assert.IsType(Of LabControlData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim input = form.Controls.Find("_InputDeltaP", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                input.TextInput.Text = "120.6"
                input.TextInput.DoValidate()
                Assert.Equal(121, Facade(data).LabControlModule.BindingData.DeltaPa)
                Assert.Equal("121", input.TextInput.Text)
            End Using
        End Sub

        Private Shared Function Range(binding As ILabControlBindingData, size As String) As String
            Dim row = binding.ResultTable.Rows.Cast(Of DataRow)().First(Function(r) CStr(r("Size")) = size)
            Return String.Join("/", {"VMinVon", "VMinBis", "VMaxVon", "VMaxBis"}.Select(Function(c) row(c)))
        End Function

        Private Shared Function Facade(data As LabControlData) As LabcontrolModulFacade
            Return CType(ServiceLocator.Current.GetInstance(Of IDataService)().GetModulByData(data, "LabControl"), LabcontrolModulFacade)
        End Function

    End Class

End Namespace
