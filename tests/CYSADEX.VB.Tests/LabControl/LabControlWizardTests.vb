Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Printing
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.LabControl.Wizards
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance
Imports DevExpress.XtraEditors
Imports Xunit

Namespace LabControl

    ''' <summary>
    ''' The lab-control room wizard, opened from the main window's Wizards menu as the container
    ''' registers it, over the controller results of the shipped database; its room and project
    ''' balances are printed behind the licence line.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class LabControlWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = PrintingSettings.Home
        Private ReadOnly _started As DateTime = DateTime.Now.AddSeconds(-1)

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The controllers' result rows are kept for the process in the units they were read in.
            DirectCast(GetType(AbstractSupplyExtractAirData).GetField("_ResultGridAllControllers", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), IDictionary).Clear()
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' A new room opened from the Wizards menu opens on its room page, whose short description
        ''' and size take what is typed; the fume cupboards' tab can then be chosen and its New button adds
        ''' a fume cupboard to the room.
        ''' </summary>
        <Fact>
        Public Sub ANewRoom_TakesWhatIsTyped_AndItsOtherTabsOpen()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim shortDescription = DirectCast(wizard.Controls.Find("txeShortDescription", True).Single(), TextEdit)
                Assert.True(shortDescription.Enabled)
                shortDescription.Controls(0).Text = "Lab 8"
                shortDescription.DoValidate()
                Dim roomSize = DirectCast(wizard.Controls.Find("inpRoomSize", True).Single(), CYSADEX.Core.Forms.InputControl)
                roomSize.TextInput.Text = "40"
                roomSize.TextInput.DoValidate()
                Assert.Equal({"Lab 8", "40"}, {wizard.WizardData.Room.ShortDescription, CStr(wizard.WizardData.Room.RoomSize)})

                Dim tabs = DirectCast(wizard.Controls.Find("XtraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl)
                Dim fumeCupboards = DirectCast(wizard.Controls.Find("tpFumeCupboard", True).Single(), DevExpress.XtraTab.XtraTabPage)
                tabs.SelectedTabPage = fumeCupboards
                Assert.Same(fumeCupboards, tabs.SelectedTabPage)
                DirectCast(fumeCupboards.Controls.Find("cmdNewFumeCupboard", True).Single(), SimpleButton).PerformClick()
                Assert.Single(wizard.WizardData.FumeCupboards)
            End Using
        End Sub

        ''' <summary>
        ''' The planned exhaust of an extract-led room, typed and then cleared, shows again the DIN
        ''' exhaust that the room size gives.
        ''' </summary>
        <Fact>
        Public Sub APlannedExhaustCleared_ShowsTheDinExhaustAgain()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim roomSize = DirectCast(wizard.Controls.Find("inpRoomSize", True).Single(), CYSADEX.Core.Forms.InputControl)
                roomSize.TextInput.Text = "40"
                roomSize.TextInput.DoValidate()
                Dim planned = DirectCast(wizard.Controls.Find("inpPlannedExhaustSupply", True).Single(), CYSADEX.Core.Forms.InputControl)
                planned.TextInput.Text = "800"
                planned.TextInput.DoValidate()
                planned.TextInput.Text = ""
                planned.TextInput.DoValidate()
                Assert.Equal(DirectCast(wizard.Controls.Find("inpDinExhaust", True).Single(), CYSADEX.Core.Forms.InputControl).InternalValue, planned.InternalValue)
            End Using
        End Sub

        ''' <summary>
        ''' The room size typed key by key into its field, 2 then 5, stands as typed and is the
        ''' room's size once the field is left.
        ''' </summary>
        <Fact>
        Public Sub TheRoomSize_TypedKeyByKey_StandsAsTyped()
            Using form As New MainForm()
                Dim roomSize = DirectCast(OpenWizard(form).Controls.Find("inpRoomSize", True).Single(), CYSADEX.Core.Forms.InputControl)
                roomSize.TextInput.Focus()
                Dim combo = roomSize.TextInput.Controls.OfType(Of ComboBox)().Single()
                For Each key In "25"
                    For Each sent In {Message.Create(combo.Handle, &H100, New IntPtr(Keys.D0 + AscW(key) - AscW("0"c)), IntPtr.Zero), Message.Create(combo.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero)}
                        If Not combo.PreProcessMessage(sent) Then combo.WindowTarget.OnMessage(sent)
                    Next
                Next
                Assert.Equal("25", roomSize.TextInput.Text)
                roomSize.TextInput.DoValidate()
                Assert.Equal(25.0, roomSize.InternalValue)
            End Using
        End Sub

        ''' <summary>
        ''' A room turned supply-led shows its room control input tab before its output tab, and
        ''' turned back extract-led its output tab first again, the results tab staying last.
        ''' </summary>
        <Fact>
        Public Sub ARoomTurnedSupplyLed_ShowsItsInputTabFirst_AndTheResultsTabStaysLast()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim tabs = DirectCast(wizard.Controls.Find("XtraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl)
                Dim lastTabs = Function() tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Skip(6).Select(Function(p) p.Name).ToList()
                wizard.WizardData.Room.ControlType = ControlTypeData.INPUT
                Assert.Equal({"tpRoomControlInput", "tpRoomControlOutput", "tpResults"}, lastTabs())
                wizard.WizardData.Room.ControlType = ControlTypeData.OUTPUT
                Assert.Equal({"tpRoomControlOutput", "tpRoomControlInput", "tpResults"}, lastTabs())
            End Using
        End Sub

        ''' <summary>
        ''' A fume cupboard typed into its tab, 100 to 400 m³/h with standby 150 and emergency 400,
        ''' lists the controller that takes it with its range in m³/h; a standby typed below its
        ''' range, 80, lists none; typed back, the controller is picked again, its row shows the
        ''' sound pressure levels its product computes at 400 m³/h and 150 Pa, the room balance lists
        ''' the device, and the room is added with the controller's order code in the flows typed,
        ''' its balance then listing the controller's noise.
        ''' </summary>
        <Fact>
        Public Sub AFumeCupboardTypedIn_ListsItsControllerWithItsNoise_AndTheRoomIsAddedWithIt()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim wizard = OpenWizard(form)
                Dim typeInto = Sub(parent As Control, field As String, value As String)
                                   Dim input = DirectCast(parent.Controls.Find(field, True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                                   input.Text = value
                                   input.DoValidate()
                               End Sub
                Dim shortDescription = DirectCast(wizard.Controls.Find("txeShortDescription", True).Single(), TextEdit)
                shortDescription.Controls(0).Text = "Lab 9"
                shortDescription.DoValidate()
                typeInto(wizard, "inpRoomSize", "40")
                Dim tabs = DirectCast(wizard.Controls.Find("XtraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl)
                Dim page = DirectCast(wizard.Controls.Find("tpFumeCupboard", True).Single(), DevExpress.XtraTab.XtraTabPage)
                tabs.SelectedTabPage = page
                DirectCast(page.Controls.Find("cmdNewFumeCupboard", True).Single(), SimpleButton).PerformClick()
                For Each entry In {"inpVolumeflow1=100", "inpVolumeflow2=400", "inpVolumeflowStandby=150", "inpVolumeflowEmerge=400"}
                    typeInto(page, entry.Split("="c)(0), entry.Split("="c)(1))
                Next
                Dim view = DirectCast(DirectCast(page.Controls.Find("gridVolumeflowControllers", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.Equal(1, view.RowCount)
                ' Size 160-200 takes 90 to 828 m³/h.
                Assert.Equal({"160-200", "90", "828"}, {"Dimension", "Vmin", "Vmax"}.Select(Function(c) view.GetRowCellDisplayText(0, c)))
                typeInto(page, "inpVolumeflowStandby", "80")
                Assert.Equal(0, view.RowCount)
                typeInto(page, "inpVolumeflowStandby", "150")
                Dim device = wizard.WizardData.FumeCupboards.Single()
                Assert.Equal("TVLK-Lab-2014", device.OrderCode.Serie)
                ' The worker fills the noise columns: 400 m³/h in size 160 give 5.5 m/s and, at 150 Pa,
                ' 52 dB(A) of sound power, 44 dB(A) generated and 30 dB(A) radiated into the room.
                Dim until = DateTime.Now.AddSeconds(30)
                While view.GetRowCellDisplayText(0, "GeneratedNoise") = "" AndAlso DateTime.Now < until
                    System.Windows.Forms.Application.DoEvents()
                End While
                Assert.Equal({"44", "30"}, {"GeneratedNoise", "RadiatedNoise"}.Select(Function(c) view.GetRowCellDisplayText(0, c)))
                Dim balance As New LLRoomBalanceData(wizard.WizardData)
                Assert.Contains(device.Name, balance.ListDetailsTables.SelectMany(Function(t) t.Rows.Cast(Of DataRow)()).Select(Function(r) CStr(r("Name"))))
                AddButton(form).PerformClick()
                Dim room = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single(Function(r) r.Title = "Lab 9")
                Assert.Equal("TVLK-Lab/160-200/Elab/100-400-m3/h/FH-EC-E0-FH-VS/S", room.Items.OfType(Of ProductSubItem)().Single().OrderCode)
                ' The room's balance, printed from the project, lists the added controller's noise.
                balance = New LLRoomBalanceData(DirectCast(projects.GetDataById(Of IWizardData)(room.Id), LabControlWizardData))
                Dim listed = balance.ListDetailsTables.SelectMany(Function(t) t.Rows.Cast(Of DataRow)()).Single(Function(r) CStr(r("Name")) = device.Name)
                Assert.Equal({"44", "30"}, {CStr(listed("PstGenerated")), CStr(listed("PstRadiated"))})
            End Using
        End Sub

        ''' <summary>
        ''' Two fume cupboards typed into their tab, 100 to 400 m³/h and 150 to 500 m³/h with standby
        ''' 200 and emergency 500: each picked in turn in the tab's list shows its own flows, and a
        ''' flow typed then goes into the one picked and shows again when it is picked again.
        ''' </summary>
        <Fact>
        Public Sub EachFumeCupboardPickedInItsList_ShowsItsOwnFlows()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim page = DirectCast(wizard.Controls.Find("tpFumeCupboard", True).Single(), DevExpress.XtraTab.XtraTabPage)
                Dim field = Function(name As String) DirectCast(page.Controls.Find(name, True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                Dim typeInto = Sub(name As String, value As String)
                                   field(name).Text = value
                                   field(name).DoValidate()
                               End Sub
                Dim shown = Function() String.Join("/", {"inpVolumeflow1", "inpVolumeflow2", "inpVolumeflowStandby", "inpVolumeflowEmerge"}.Select(Function(f) field(f).Text))
                Dim pick = Sub(index As Integer) page.Controls.Find("lueFumeCupboards", True).Single().Controls.OfType(Of ComboBox)().Single().SelectedIndex = index
                Dim shortDescription = DirectCast(wizard.Controls.Find("txeShortDescription", True).Single(), TextEdit)
                shortDescription.Controls(0).Text = "Lab B"
                shortDescription.DoValidate()
                Dim roomSize = DirectCast(wizard.Controls.Find("inpRoomSize", True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                roomSize.Text = "40"
                roomSize.DoValidate()
                DirectCast(wizard.Controls.Find("XtraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl).SelectedTabPage = page
                Dim newButton = DirectCast(page.Controls.Find("cmdNewFumeCupboard", True).Single(), SimpleButton)
                newButton.PerformClick()
                typeInto("inpVolumeflow1", "100")
                typeInto("inpVolumeflow2", "400")
                Dim first = shown()
                newButton.PerformClick()
                For Each entry In {"inpVolumeflow1=150", "inpVolumeflow2=500", "inpVolumeflowStandby=200", "inpVolumeflowEmerge=500"}
                    typeInto(entry.Split("="c)(0), entry.Split("="c)(1))
                Next
                Assert.Equal("150/500/200/500", shown())
                pick(0)
                Assert.Equal(first, shown())
                Assert.StartsWith("100/400/", first)
                typeInto("inpVolumeflow2", "450")
                pick(1)
                Assert.Equal("150/500/200/500", shown())
                pick(0)
                Assert.StartsWith("100/450/", shown())
            End Using
        End Sub

        ''' <summary>
        ''' The extractor tab, wider than the window, scrolled right until its list's arrow is at the
        ''' left: the list that takes the focus is scrolled into view, so that its rows drop down under
        ''' it and not beyond the screen's left edge; scrolled so again once it holds the focus, its
        ''' rows dropped down by the arrow stay on the screen. The room added and opened again by a
        ''' click in the project tree, a wait form shown and closed on the way, the list clicked takes
        ''' the focus, so that its open rows follow the keys.
        ''' </summary>
        <Fact>
        Public Sub FumeCupboardListInTheScrolledTab_DropsDownOnTheScreen_AndTakesTheFocusInTheRoomOpenedAgain()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim wizard = OpenWizard(form)
                Dim page = DirectCast(wizard.Controls.Find("tpFumeCupboard", True).Single(), DevExpress.XtraTab.XtraTabPage)
                Dim shortDescription = DirectCast(wizard.Controls.Find("txeShortDescription", True).Single(), TextEdit)
                shortDescription.Controls(0).Text = "Lab C"
                shortDescription.DoValidate()
                Dim roomSize = DirectCast(wizard.Controls.Find("inpRoomSize", True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                roomSize.Text = "40"
                roomSize.DoValidate()
                DirectCast(wizard.Controls.Find("XtraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl).SelectedTabPage = page
                DirectCast(page.Controls.Find("cmdNewFumeCupboard", True).Single(), SimpleButton).PerformClick()
                For Each entry In {"inpVolumeflow1=100", "inpVolumeflow2=400"}
                    Dim input = DirectCast(page.Controls.Find(entry.Split("="c)(0), True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                    input.Text = entry.Split("="c)(1)
                    input.DoValidate()
                Next
                Dim list = page.Controls.Find("lueFumeCupboards", True).Single()
                Dim layout = DirectCast(list.Parent, ScrollableControl)
                layout.AutoScrollPosition = New System.Drawing.Point(list.Right - 30, 0)
                Assert.True(list.Left < 0)
                Dim combo = list.Controls.OfType(Of ComboBox)().Single()
                form.Location = System.Drawing.Point.Empty
                combo.Focus()
                Assert.InRange(list.Left, 0, layout.ClientSize.Width - list.Width)
                layout.AutoScrollPosition = New System.Drawing.Point(list.Right - 30 - layout.AutoScrollPosition.X, 0)
                Assert.True(combo.PointToScreen(System.Drawing.Point.Empty).X < 0)
                combo.DroppedDown = True
                Dim rows = DirectCast(GetType(ComboBox).GetField("listbox_ctrl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(combo), Control)
                Assert.InRange(rows.Left, 0, Screen.FromControl(combo).WorkingArea.Right - rows.Width)
                combo.DroppedDown = False

                AddButton(form).PerformClick()
                Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                Dim room = ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem().Items.OfType(Of WizardItem)().Single(Function(r) r.Title = "Lab C")
                explorer.FocusedNode = explorer.Nodes(0)
                explorer.Focus()
                explorer.FocusedNode = explorer.FindNode(Function(n) room.Id.Equals(n.Tag))
                page = Descendants(form).OfType(Of LabControlWizardPanel)().Last().Controls.Find("tpFumeCupboard", True).Cast(Of DevExpress.XtraTab.XtraTabPage)().Single()
                combo = page.Controls.Find("lueFumeCupboards", True).Single().Controls.OfType(Of ComboBox)().Single()
                combo.Select()
                Assert.True(combo.Focused)
            End Using
        End Sub

        ''' <summary>
        ''' Started again under "SI units with l/s", a fume cupboard typed in l/s, 30 to 110 with
        ''' standby 40 and emergency 110, lists its controller in l/s, and the action button adds
        ''' the room with it at once, its volume flow kept in l/s.
        ''' </summary>
        <Fact>
        Public Sub UnderLitresPerSecond_AFumeCupboardTypedIn_IsAddedWithItsController()
            Dim settings = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            settings.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnits = "SI units with l/s"
            settings.Save(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)()
            Bootstrapper.Run()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim wizard = OpenWizard(form)
                Dim typeInto = Sub(parent As Control, field As String, value As String)
                                   Dim input = DirectCast(parent.Controls.Find(field, True).Single(), CYSADEX.Core.Forms.InputControl).TextInput
                                   input.Text = value
                                   input.DoValidate()
                               End Sub
                Dim shortDescription = DirectCast(wizard.Controls.Find("txeShortDescription", True).Single(), TextEdit)
                shortDescription.Controls(0).Text = "Lab 102"
                shortDescription.DoValidate()
                typeInto(wizard, "inpRoomSize", "30")
                Dim page = DirectCast(wizard.Controls.Find("tpFumeCupboard", True).Single(), DevExpress.XtraTab.XtraTabPage)
                DirectCast(wizard.Controls.Find("XtraTabControl1", True).Single(), DevExpress.XtraTab.XtraTabControl).SelectedTabPage = page
                DirectCast(page.Controls.Find("cmdNewFumeCupboard", True).Single(), SimpleButton).PerformClick()
                For Each entry In {"inpVolumeflow1=30", "inpVolumeflow2=110", "inpVolumeflowStandby=40", "inpVolumeflowEmerge=110"}
                    typeInto(page, entry.Split("="c)(0), entry.Split("="c)(1))
                Next
                Dim view = DirectCast(DirectCast(page.Controls.Find("gridVolumeflowControllers", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                ' Size 160-200 takes 25 to 230 l/s.
                Assert.Equal({"160-200", "25", "230"}, {"Dimension", "Vmin", "Vmax"}.Select(Function(c) view.GetRowCellDisplayText(0, c)))
                AddButton(form).PerformClick()
                Dim room = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single(Function(r) r.Title = "Lab 102")
                Dim controller = room.Items.OfType(Of ProductSubItem)().Single()
                Assert.StartsWith("TVLK-Lab/160-200/Elab/108-396-m3/h/", controller.OrderCode)
                Assert.Equal(110.0, projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(controller.Id).Business.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")).Value, 1)
            End Using
        End Sub

        ''' <summary>
        ''' A room with a fume cupboard and a variable supply and extract controller: a room
        ''' without its short description is refused with its message, each controller's result
        ''' list offers the sizes that take its volume flows, the room balance sets the sum of the
        ''' extract air against the supply air, a device without a chosen controller keeps the room
        ''' from being finished, and the room balance prints.
        ''' </summary>
        <Fact>
        Public Sub ARoom_IsBalancedFromItsDevices_AndItsBalancePrints()
            Using form As New MainForm()
                Dim data = OpenWizard(form).WizardData
                data.Room.RoomSize = 40
                Assert.False(data.IsValid())
                Assert.Contains("ShortDescription", ValidationMessages(data))
                data.Room.ShortDescription = "Lab 1"

                Dim fumeCupboard As New FumeCupboardData(data.Room, False) With {.Name = "Lab 1 fume cupboard"}
                data.addSupplyExtractAirDevice(fumeCupboard)
                fumeCupboard.VolumeflowMin = 100
                fumeCupboard.VolumeflowMax = 200
                Dim supply = Controller(data, "Lab 1 supply", SupplyExtractAirTypeData.SUPPLY, 120, 250)
                Dim extract = Controller(data, "Lab 1 extract", SupplyExtractAirTypeData.EXTRACT, 60, 250)
                ' 120 (60) to 250 l/s are 432 (216) to 900 m³/h, which sizes 200 and 250 take.
                Assert.Equal({"TVR-Vari 200", "TVR-Vari 250", "TVR-Easy 200", "TVR-Easy 250"}, Offered(supply))
                Assert.Equal(Offered(supply), Offered(extract))

                Dim calculator As New RoomBalanceCalculator()
                calculator.Init(data)
                Dim balances = calculator.GetSubBalances(data.Room.ControlType).ToList()
                Assert.Equal(450, balances.OfType(Of CommonLed.SumTechnicalExtractAirBalance)().Single().Vmax)
                Assert.Equal(250, balances.OfType(Of CommonLed.SumTechnicalSupplyAirBalance)().Single().Vmax)
                Assert.False(data.IsSavable())

                Dim roomBalance As New LLRoomBalanceData(data)
                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetLabControlRommBalanceReport("<LL-LICENSING-INFO>", roomBalance.LLRoomDataHeaderTable, roomBalance.ListDetailsTables))
                Reports.RoomBalance.StartPrinting(PrintOptions.ReportWithLogo, IntPtr.Zero)
                Dim printed = PrintedText()
                Assert.Contains("Lab 1", printed)
                Assert.Contains("LLRoomBalance.SumtechnicalextractairVmax = 1620", printed)
                Assert.Contains("LLRoomBalance.SumtechnicalsupplyairVmax = 900", printed)
            End Using
        End Sub

        ''' <summary>
        ''' A balance of 32 devices in three groups: the third group starts on the 21st row, which
        ''' then fills the first page, so the 22nd row is printed on the next page.
        ''' </summary>
        <Fact>
        Public Sub ARoomBalanceLongerThanItsFirstPage_GoesOnOnTheNextPage()
            Dim data As New LabControlWizardData()
            data.Room.ShortDescription = "Lab 1"
            data.Room.RoomSize = 40
            Dim row = 0
            Dim groups = {"Fume cupboards", "Supply air", "Extract air"}.Zip({19, 1, 12}, Function(name, count)
                                                                                             Dim group As New DataTable(name)
                                                                                             For column = 0 To 18
                                                                                                 group.Columns.Add()
                                                                                             Next
                                                                                             For i = 1 To count
                                                                                                 row += 1
                                                                                                 group.Rows.Add("Device " & row & ".")
                                                                                             Next
                                                                                             Return group
                                                                                         End Function).ToList()
            Assert.Throws(Of FormatException)(Function() LLReportFactory.GetLabControlRommBalanceReport("<LL-LICENSING-INFO>", New LLRoomBalanceData(data).LLRoomDataHeaderTable, groups))
            Reports.RoomBalance.StartPrinting(PrintOptions.ReportWithLogo, IntPtr.Zero)
            Dim printed = PrintedText()
            Dim last = printed.IndexOf("Device 21.")
            Assert.Contains("=== Page", printed.Substring(last, printed.IndexOf("Device 22.") - last))
        End Sub

        ''' <summary>
        ''' Two rooms finished from the wizard are added to the project, and the project balance
        ''' (File > Projekt Bilanz) prints them.
        ''' </summary>
        <Fact>
        Public Sub TwoRooms_AreAddedToTheProject_AndTheProjectBalancePrintsThem()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                For Each room In {"Lab 1", "Lab 2"}
                    Dim data = OpenWizard(form).WizardData
                    data.Room.ShortDescription = room
                    data.Room.RoomSize = 40
                    Assert.True(data.IsSavable())
                    AddButton(form).PerformClick()
                Next
                Dim rooms = projects.GetProjectItem().Items.OfType(Of WizardItem)().ToList()
                Assert.Equal({"Lab 1", "Lab 2"}, rooms.Select(Function(r) r.Title))

                ' File > Projekt Bilanz hands the printing service the project's positions with the rooms.
                Dim factory = ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)()
                projects.CreateProductItem(projects.GetProjectItem().Id, "Corridor", 2, New CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData(factory.GetProduct(5)))
                Dim positions = projects.GetData().OfType(Of IProductData)().Cast(Of IData)().Distinct().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)
                Dim wizards = rooms.Select(Function(r) DirectCast(projects.GetDataById(Of IWizardData)(r.Id), WizardData)).ToList()
                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetLabControlProjectReport("<LL-LICENSING-INFO>", projects.GetProjectInfo(projects.GetProjectItem()), positions, wizards))
                Reports.ProjectBalance.StartPrinting(PrintOptions.ProjectSummary, IntPtr.Zero)
                Dim printed = PrintedText()
                Assert.Contains("Lab 1", printed)
                Assert.Contains("Lab 2", printed)
            End Using
        End Sub

        ''' <summary>
        ''' A room whose supply and extract lab controllers take the first size their result lists
        ''' offer is finished with the action button: the room is added to the project with the
        ''' generic controllers TVR-Lab-2014 as its positions, each with the order code of its
        ''' device and the device's maximum volume flow.
        ''' </summary>
        <Fact>
        Public Sub ARoomWithItsControllersChosen_AddsThemToTheProject()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim data = OpenWizard(form).WizardData
                data.Room.ShortDescription = "Lab 4"
                data.Room.RoomSize = 40
                Dim supply = Controller(data, "Lab 4 supply", SupplyExtractAirTypeData.SUPPLY, 120, 250, ControllerTypeData.LABCONTROLLER)
                Dim extract = Controller(data, "Lab 4 extract", SupplyExtractAirTypeData.EXTRACT, 60, 200, ControllerTypeData.LABCONTROLLER)
                ' 432 to 900 m³/h leave out size 160 (up to 828 m³/h), 216 to 720 m³/h take it.
                Assert.Equal({"TVR-Lab-2014 200", "TVR-Lab-2014 250"}, Offered(supply))
                Assert.Equal({"TVR-Lab-2014 160", "TVR-Lab-2014 200", "TVR-Lab-2014 250"}, Offered(extract))
                For Each device In {supply, extract}
                    Dim row = device.ResultGrid.Rows(0)
                    device.OrderCode = device.getOrdercode(CStr(row("Series")))
                    device.Dimension = CStr(row("Dimension"))
                Next
                Assert.True(data.IsSavable())
                AddButton(form).PerformClick()

                Dim room = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single(Function(r) r.Title = "Lab 4")
                Dim controllers = room.Items.OfType(Of ProductSubItem)().ToList()
                Assert.Equal({"Lab 4 supply", "Lab 4 extract"}, controllers.Select(Function(c) c.Title))
                Assert.Equal({"TVR-Lab/200/Elab/432-900-m3/h/IC-SC-E0/S", "TVR-Lab/160/Elab/216-720-m3/h/IC-EC-E0/S"}, controllers.Select(Function(c) c.OrderCode))
                Dim flows = controllers.Select(Function(c) projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(c.Id).Business.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")).Value)
                Assert.Equal({900.0, 720.0}, flows.Select(Function(f) System.Math.Round(f, 1)))
            End Using
        End Sub

        ''' <summary>
        ''' A room with a fume cupboard and a constant supply device beside its supply and extract
        ''' lab controllers: the fume cupboard's result list offers the generic fume-cupboard
        ''' controllers TVLK-Lab-2014 whose range takes its flows, the constant device the constant
        ''' controllers RN-2014, and the finished room holds the four controllers with their order
        ''' codes and volume flows, the fume cupboard's with its control panel.
        ''' </summary>
        <Fact>
        Public Sub ARoomWithAFumeCupboardAndAConstantDevice_AddsTheirControllers()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim data = OpenWizard(form).WizardData
                data.Room.ShortDescription = "Lab 7"
                data.Room.RoomSize = 40
                Dim fumeCupboard As New FumeCupboardData(data.Room, False) With {.Name = "Lab 7 fume cupboard"}
                data.addSupplyExtractAirDevice(fumeCupboard)
                fumeCupboard.VolumeflowMin = 50
                fumeCupboard.VolumeflowMax = 300
                fumeCupboard.VolumeflowStandby = 50
                fumeCupboard.VolumeflowEmerge = 300
                fumeCupboard.recalculate()
                Dim supply = Controller(data, "Lab 7 supply", SupplyExtractAirTypeData.SUPPLY, 120, 250, ControllerTypeData.LABCONTROLLER)
                Dim extract = Controller(data, "Lab 7 extract", SupplyExtractAirTypeData.EXTRACT, 60, 200, ControllerTypeData.LABCONTROLLER)
                DeviceFunctionData.AirType = SupplyExtractAirTypeData.SUPPLY
                Dim constant As New ConstantSupplyExtractAirData(data.Room) With {.Name = "Lab 7 constant supply"}
                data.addSupplyExtractAirDevice(constant)
                constant.SupplyExtractAirType = SupplyExtractAirTypeData.SUPPLY
                constant.Volumeflow = 100
                constant.recalculate()
                ' 100 l/s are 360 m³/h, which every size of the constant controllers RN-2014 takes.
                Assert.Equal({"RN-2014 125", "RN-2014 160", "RN-2014 200", "RN-2014 250"}, Offered(constant))
                ' 180 to 1080 m³/h exceed size 160-200 (up to 828 m³/h) and fall below 250-300 (from 216 m³/h).
                Assert.Equal({"TVLK-Lab-2014 200-250"}, Offered(fumeCupboard))
                For Each device As AbstractSupplyExtractAirData In {fumeCupboard, supply, extract, constant}
                    Dim row = device.ResultGrid.Rows(0)
                    device.OrderCode = device.getOrdercode(CStr(row("Series")))
                    device.Dimension = CStr(row("Dimension"))
                Next
                Assert.True(data.IsSavable())
                AddButton(form).PerformClick()

                Dim room = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single(Function(r) r.Title = "Lab 7")
                Dim controllers = room.Items.OfType(Of ProductSubItem)().ToList()
                Assert.Equal({"Lab 7 fume cupboard", "Lab 7 supply", "Lab 7 extract", "Lab 7 constant supply"}, controllers.Select(Function(c) c.Title))
                Assert.Equal({"TVLK-Lab/200-250/Elab/180-1080-m3/h/FH-EC-E0-FH-VS/S", "TVR-Lab/200/Elab/432-900-m3/h/IC-SC-E0/S", "TVR-Lab/160/Elab/216-720-m3/h/IC-EC-E0/S", "RN/125/Elab/360-360-m3/h/IC-EC-E0/S"}, controllers.Select(Function(c) c.OrderCode))
                Dim flows = controllers.Select(Function(c) projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(c.Id).Business.TechnicalPropertiesByIdDict(Guid.Parse("ba195867-7ccc-4932-0002-000000000001")).Value)
                Assert.Equal({1080.0, 900.0, 720.0, 360.0}, flows.Select(Function(f) System.Math.Round(f, 1)))
                ' The fume cupboard's controller takes the wizard's control panel for EASYLAB.
                Dim panels = projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(controllers(0).Id).GetAccessoryData.Groups.Single(Function(g) g.Name = "Control panels")
                Assert.Equal("BE-SEG-02", panels.SelectedAccessory.Name)
            End Using
        End Sub

        ''' <summary>
        ''' With a lab-control room in the project, its menu entries open the project defaults and
        ''' the overview: the actuator chosen there for the variable devices is kept in the
        ''' project's settings, a controller picked afterwards takes it into its order code, and the
        ''' overview shows it for the room.
        ''' </summary>
        <Fact>
        Public Sub TheProjectDefaults_AreKeptInTheProject_AndTheOverviewShowsThemForTheRoom()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim data = OpenWizard(form).WizardData
                data.Room.ShortDescription = "Lab 5"
                data.Room.RoomSize = 40
                AddButton(form).PerformClick()
                ' The room clicked in the project tree opens again, and its menu entries show.
                Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                Dim room = projects.GetProjectItem().Items.OfType(Of WizardItem)().Single(Function(r) r.Title = "Lab 5")
                explorer.FocusedNode = explorer.Nodes(0)
                explorer.FocusedNode = explorer.FindNode(Function(n) room.Id.Equals(n.Tag))
                Dim defaults = MenuItem(form, "mnuProjectSettingsDefaultSettings")
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, defaults.Visibility)
                defaults.PerformClick()
                Dim view = Descendants(form).OfType(Of CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsControl)().Single()
                Dim variable = view.Controls.Find("ProjectSettingsEditControlVariableSupply", True).Single()
                DirectCast(view.Controls.Find("XtraTabControl", True).Single(), DevExpress.XtraTab.XtraTabControl).SelectedTabPage = DirectCast(view.Controls.Find("XtraTabPageVariable", True).Single(), DevExpress.XtraTab.XtraTabPage)
                DirectCast(variable.Controls.Find("RadioGroupActuator", True).Single(), RadioGroup).EditValue = Actuator.SD
                Dim accept = DirectCast(view.Controls.Find("AcceptChangesButton", True).Single(), SimpleButton)
                ' The change enables the accept button.
                Assert.True(accept.Enabled)
                accept.PerformClick()
                Assert.Equal(Actuator.SD, DirectCast(projects.GetProjectItem().Settings("VariableSupply"), ProjectSetting).Actuator)

                ' A second room: its supply lab controller takes the project's defaults when picked, as the results grid applies them.
                data = OpenWizard(form).WizardData
                data.Room.ShortDescription = "Lab 6"
                data.Room.RoomSize = 40
                Dim supply = Controller(data, "Lab 6 supply", SupplyExtractAirTypeData.SUPPLY, 120, 250, ControllerTypeData.LABCONTROLLER)
                supply.OrderCode = supply.getOrdercode("TVR-Lab-2014")
                supply.Dimension = "200"
                DirectCast(projects.GetProjectItem().Settings("VariableSupply"), ProjectSetting).ApplySettings(supply.OrderCode)
                AddButton(form).PerformClick()

                MenuItem(form, "mnuProjectSettingsOverview").PerformClick()
                Dim overview = Descendants(form).OfType(Of CYSADEX.Core.Forms.ProjectSettingsOverviewUserControl)().Single()
                Dim rooms = DirectCast(overview.Controls.Find("ProjectSettingsOverviewProject", True).Single(), CYSADEX.Core.Forms.ProjectSettingsOverview)
                Dim grid = DirectCast(rooms.Controls.Find("GridControl1", True).Single(), DevExpress.XtraGrid.GridControl)
                Dim shown = DirectCast(DirectCast(grid.DataSource, BindingSource).List, IList).Cast(Of Object)().
                    ToDictionary(Function(r) CStr(CallByName(r, "Name", CallType.Get)), Function(r) CallByName(r, "Actuator", CallType.Get))
                Assert.Equal({"Lab 5", "Lab 6"}, shown.Keys)
                Assert.Equal(Actuator.SD, shown("Lab 6"))
            End Using
        End Sub

        ''' <summary>
        ''' The room balance leads with the extract air for a room controlled on its extract side
        ''' (OUTPUT) and with the supply air otherwise, each list closing with the air transfer; the
        ''' technical sums add the fume cupboards to the extract devices, and the room supply air
        ''' still required is the extract air less the supply air and the air transfer, negative
        ''' where the supply air exceeds it.
        ''' </summary>
        <Fact>
        Public Sub TheRoomBalance_FollowsTheControlledSide_AndItsRequiredSupplyTurnsNegativeOnASurplus()
            Dim data As New LabControlWizardData()
            data.Room.ShortDescription = "Lab 3"
            data.Room.RoomSize = 40
            data.Room.Overflow = 100
            Dim fumeCupboard As New FumeCupboardData(data.Room, False)
            data.addSupplyExtractAirDevice(fumeCupboard)
            fumeCupboard.VolumeflowMin = 100
            fumeCupboard.VolumeflowMax = 200
            Controller(data, "extract", SupplyExtractAirTypeData.EXTRACT, 60, 250)
            Dim supply = Controller(data, "supply", SupplyExtractAirTypeData.SUPPLY, 120, 250)

            Dim calculator As New RoomBalanceCalculator()
            calculator.Init(data)
            Dim extractLed = calculator.GetSubBalances(ControlTypeData.OUTPUT).ToList()
            Assert.IsType(Of ExtractLed.Exhaust.MinimumRequiredExtractAirBalance)(extractLed.First())
            Assert.IsType(Of AirTransferBalance)(extractLed.Last())
            Assert.IsType(Of SupplyLed.Supply.MinimumRequiredSupplyAirBalance)(calculator.GetSubBalances(ControlTypeData.INPUT).First())

            Dim technicalExtract = extractLed.OfType(Of CommonLed.SumTechnicalExtractAirBalance)().Single()
            Assert.Equal({160.0, 450.0}, {technicalExtract.Vmin, technicalExtract.Vmax})
            Dim required = extractLed.OfType(Of ExtractLed.Supply.RequiredRoomSupplyAirBalance)().Single()
            Assert.Equal(450 - 250 - 100, required.Vmax)
            supply.VolumeflowMax = 600
            Assert.Equal(450 - 600 - 100, required.Vmax)
        End Sub

        ''' <summary>
        ''' A room whose planned exhaust is left empty weighs the DIN exhaust (40 m² give 277.8 l/s)
        ''' against its technical extract: less a minimum room exhaust of 50 it stays below the
        ''' technical maximum of 450, so the minimum required extract air is that maximum and the
        ''' minimum room exhaust, 500.
        ''' </summary>
        <Fact>
        Public Sub WithoutAPlannedExhaust_TheMinimumRequiredExtractAirWeighsTheDinExhaust()
            Dim data As New LabControlWizardData()
            data.Room.ShortDescription = "Lab 10"
            data.Room.RoomSize = 40
            data.Room.MinimumRoomExhaust = 50
            Dim fumeCupboard As New FumeCupboardData(data.Room, False)
            data.addSupplyExtractAirDevice(fumeCupboard)
            fumeCupboard.VolumeflowMin = 100
            fumeCupboard.VolumeflowMax = 200
            Controller(data, "extract", SupplyExtractAirTypeData.EXTRACT, 60, 250)

            Dim calculator As New RoomBalanceCalculator()
            calculator.Init(data)
            Dim required = calculator.GetSubBalances(ControlTypeData.OUTPUT).OfType(Of ExtractLed.Exhaust.MinimumRequiredExtractAirBalance)().Single()
            Assert.Equal(450.0 + 50, required.Vmax)
        End Sub

        ''' <summary>
        ''' A fume cupboard whose reduced and increased operation are both possible is marked
        ''' "red." and then "inc." in its row of the room balance.
        ''' </summary>
        <Fact>
        Public Sub AFumeCupboardWithReducedAndIncreasedOperation_IsMarkedSoInTheRoomBalance()
            Using form As New MainForm()
                Dim data = OpenWizard(form).WizardData
                data.Room.ShortDescription = "Lab 11"
                data.Room.RoomSize = 40
                Dim fumeCupboard As New FumeCupboardData(data.Room, False) With {.Name = "Lab 11 fume cupboard"}
                data.addSupplyExtractAirDevice(fumeCupboard)
                fumeCupboard.VolumeflowMin = 50
                fumeCupboard.VolumeflowMax = 300
                fumeCupboard.VolumeflowStandby = 50
                fumeCupboard.VolumeflowEmerge = 300
                fumeCupboard.VRedPossible = True
                fumeCupboard.VIncPossible = True
                fumeCupboard.recalculate()
                Dim row = fumeCupboard.ResultGrid.Rows(0)
                fumeCupboard.OrderCode = fumeCupboard.getOrdercode(CStr(row("Series")))
                fumeCupboard.Dimension = CStr(row("Dimension"))
                Dim listed = New LLRoomBalanceData(data).ListDetailsTables.SelectMany(Function(t) t.Rows.Cast(Of DataRow)()).Single(Function(r) CStr(r("Name")) = fumeCupboard.Name)
                Assert.Equal("red." & vbCr & "inc.", CStr(listed("Shutoff")))
            End Using
        End Sub

        ''' <summary>
        ''' A variable controller of the air type with the volume flows given (l/s), a standard
        ''' controller unless another type is given.
        ''' </summary>
        Private Shared Function Controller(data As LabControlWizardData, name As String, airType As SupplyExtractAirTypeData, min As Double, max As Double, Optional type As ControllerTypeData = Nothing) As VariableSupplyExtractAirData
            ' The supply and extract tabs set the air type their new devices take their function from.
            DeviceFunctionData.AirType = airType
            Dim device As New VariableSupplyExtractAirData(data.Room, False) With {.Name = name}
            data.addSupplyExtractAirDevice(device)
            device.ControllerType = If(type, ControllerTypeData.STANDARDCONTROLLER)
            device.SupplyExtractAirType = airType
            device.VolumeflowMin = min
            device.VolumeflowMax = max
            ' A lab controller also keeps the standby and emergency flows.
            device.VolumeflowStandby = min
            device.VolumeflowEmerge = max
            device.recalculate()
            Return device
        End Function

        Private Shared Function Offered(device As AbstractSupplyExtractAirData) As IEnumerable(Of String)
            Return device.ResultGrid.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Series")) & " " & CStr(r("Dimension"))).ToList()
        End Function

        ''' <summary>The messages of the wizard's tabs, as their tooltips show them.</summary>
        Private Shared Function ValidationMessages(data As LabControlWizardData) As String
            Return String.Concat([Enum].GetValues(GetType(LabControlWizardData.DataType)).Cast(Of LabControlWizardData.DataType)().
                Select(Function(t) CYSADEX.Core.Forms.Validation.ValidationTextBuilder.GetInstance().GetTooltipMessage(data(t))))
        End Function

        ''' <summary>The reports the factory has built up to the licence line.</summary>
        Private Class Reports
            Inherits LLReportFactory

            Public Shared ReadOnly Property RoomBalance As LLReport
                Get
                    Return _llLabControlRoomBalance
                End Get
            End Property

            Public Shared ReadOnly Property ProjectBalance As LLReport
                Get
                    Return _llLabControlProjectBalance
                End Get
            End Property
        End Class

        ''' <summary>The export or preview file the stand-in wrote for this test's job.</summary>
        Private Function PrintedText() As String
            Dim printed = New DirectoryInfo(Path.GetTempPath()).GetFiles("*.tmp").Concat(New DirectoryInfo(_settingsHome).GetFiles("*", SearchOption.AllDirectories)).Concat(New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).GetFiles()).Where(Function(f) f.LastWriteTime >= _started).OrderByDescending(Function(f) f.LastWriteTime).
                First(Function(f) File.ReadAllText(f.FullName).StartsWith("List & Label stand-in output"))
            Dim text = File.ReadAllText(printed.FullName)
            printed.Delete()
            Return text
        End Function

        ''' <summary>
        ''' A controller's flow limit, kept in the room's result list as a unit value in the user's
        ''' culture, comes back from the stored room as it was; stored data of another type than the
        ''' unit value's own is refused before anything of it is built.
        ''' </summary>
        <Fact>
        Public Sub AStoredFlowLimit_ComesBack_AndStoredDataOfAnotherTypeIsRefused()
            Dim metric As New CYSADEXGlobalization.SystemOfUnits With {.CYSADEXSystemOfUnits = CYSADEXGlobalization.CYSADEXSystemOfUnits.SystemOfUnitsMetric}
            Dim stored As New System.Text.StringBuilder()
            Using writer = System.Xml.XmlWriter.Create(stored, New System.Xml.XmlWriterSettings With {.ConformanceLevel = System.Xml.ConformanceLevel.Fragment})
                Call New CYSADEX.Core.Math.UnitValue(90, Global.Tools.Interchange.clsUnits.eUnit.eUnitNONE, metric, metric, New System.Globalization.CultureInfo("de-DE")).WriteXml(writer)
            End Using
            Dim read = Function(xml As String)
                           Dim value As New CYSADEX.Core.Math.UnitValue()
                           Using reader = System.Xml.XmlReader.Create(New StringReader(xml), New System.Xml.XmlReaderSettings With {.ConformanceLevel = System.Xml.ConformanceLevel.Fragment})
                               reader.MoveToContent()
                               value.ReadXml(reader)
                           End Using
                           Return value
                       End Function
            Assert.Equal(90.0, read(stored.ToString()).Value)

            Dim other As New MemoryStream()
            Call New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(other, New Version(1, 2))
            Assert.Throws(Of System.Runtime.Serialization.SerializationException)(Function() read("<UnitValueBinaryData>" & Convert.ToBase64String(other.ToArray()) & "</UnitValueBinaryData>"))
        End Sub

        ''' <summary>
        ''' A room of an older project is converted from its stored data; stored data of a type that
        ''' no room holds, here a version number, is refused before anything of it is built.
        ''' </summary>
        <Fact>
        Public Sub ARoomToConvert_WhoseDataIsOfATypeNoRoomHolds_IsRefusedUnbuilt()
            Dim project = ServiceLocator.Current.GetInstance(Of IProjectService)().CreateProjectItem("Office building")
            Dim room = project.Items.AddWizard("Lab 9")
            room.Id = Guid.NewGuid()
            Dim stored As New MemoryStream()
            Call New System.Runtime.Serialization.NetDataContractSerializer().WriteObject(stored, New Version(1, 2))
            stored.Position = 0
            Dim converter = ServiceLocator.Current.GetInstance(Of IProjectItemConverter)("LabControlWizardConverter")

            Assert.Throws(Of System.Runtime.Serialization.SerializationException)(Sub() converter.ConvertProjectItems(project, New Dictionary(Of Guid, XDocument) From {{room.Id, XDocument.Load(stored)}}))
        End Sub

        ''' <summary>Wizards > lab-control room wizard, as the user opens it.</summary>
        ''' <summary>
        ''' The room page's required fields are marked by a red asterisk behind their captions, which
        ''' show no tags.
        ''' </summary>
        <Fact>
        Public Sub TheRoomPagesRequiredCaptions_EndInARedAsterisk_WithoutTags()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim caption = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("ShortDescription") & "*"
                Dim label = Descendants(wizard).OfType(Of Label)().Single(Function(l) l.Visible AndAlso l.Text = caption)
                Using shown As New System.Drawing.Bitmap(label.Width, label.Height)
                    label.DrawToBitmap(shown, New System.Drawing.Rectangle(System.Drawing.Point.Empty, label.Size))
                    Dim red = Enumerable.Range(0, shown.Width * shown.Height).Select(Function(i) shown.GetPixel(i Mod shown.Width, i \ shown.Width)).Count(Function(p) p.R > 200 AndAlso p.G < 80 AndAlso p.B < 80)
                    Assert.InRange(red, 3, shown.Width * shown.Height \ 20)
                End Using
                Assert.DoesNotContain(Descendants(wizard).OfType(Of Label)(), Function(l) l.Visible AndAlso l.Text.Contains("<color"))
            End Using
        End Sub

        Private Shared Function OpenWizard(form As MainForm) As LabControlWizardPanel
            form.Show()
            Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
            wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) CStr(l.Item.Tag) = "LabControl").Item.PerformClick()
            Return Descendants(form).OfType(Of LabControlWizardPanel)().Last()
        End Function

        ''' <summary>The wizard header's action button that adds the room to the project.</summary>
        Private Shared Function AddButton(form As MainForm) As SimpleButton
            Dim header = Descendants(form.Controls.Find("pnlwizard", True).Single()).Except(Descendants(form).OfType(Of LabControlWizardPanel)().SelectMany(Function(p) Descendants(p)))
            Return header.OfType(Of SimpleButton)().First(Function(b) b.Name = "AddNewPositionButton")
        End Function

        ''' <summary>Answers each message box as the user does.</summary>
        Private Shared Function Answering(answer As DialogResult) As Timer
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            box.DialogResult = answer
                                        Next
                                        For Each request In System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Core.Forms.UserRequest)().ToList()
                                            DirectCast(request.Controls.Find("btnLeft", True).Single(), Control).Select()
                                            request.Controls.Find("btnLeft", True).OfType(Of IButtonControl)().Single().PerformClick()
                                        Next
                                    End Sub
            closer.Start()
            Return closer
        End Function

        Private Shared Function MenuItem(form As MainForm, name As String) As DevExpress.XtraBars.BarItem
            Return DirectCast(GetType(MainForm).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarItem)
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
