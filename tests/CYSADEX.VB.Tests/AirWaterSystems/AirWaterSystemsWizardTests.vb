Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards
Imports Xunit

Namespace AirWaterSystems

    ''' <summary>
    ''' Wizards > Air-Water Systems Room Wizard, as the user opens it from the main window.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirWaterSystemsWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirWaterSystemsWizard." & Guid.NewGuid().ToString("N"))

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
        ''' A room of 6 x 8 m under a 625 mm ceiling grid with the wizard's loads and temperatures
        ''' lists chilled beams; the chosen one is added to the project, saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub ARoomOf6x8m_UnderA625Grid_ListsChilledBeams_AndTheChosenOneIsAddedToTheProject()
            Dim projectFile = Path.Combine(_settingsHome, "room.txpx")
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim data = wizard.WizardData
                data.RoomMeasurementsData.RoomWidth = 6
                data.RoomMeasurementsData.RoomLength = 8
                data.GridCeilingSystemData.WithGridCeilingSystem = True

                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
                Dim grid = DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl)
                Dim rows = DirectCast(grid.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList()
                Assert.NotEmpty(rows)
                Assert.All(rows, Sub(r) Assert.StartsWith("DID614-", CStr(r(1))))

                Dim view = DirectCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                view.FocusedRowHandle = 1
                Dim chosen = view.GetDataRow(1)
                Dim selected = data.AirWaterSystemsRoomWizardData.SelectedResult
                Assert.Equal(CStr(chosen(1)), selected.Ordercode)

                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single()
                Assert.Equal(selected.QTYHidden, added.Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single().ProductQuantity)
                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim loaded = projects.GetDataById(Of AirWaterSystemsWizardData)(added.Id)
                Assert.Equal({6.0, 8.0}, {loaded.RoomMeasurementsData.RoomWidth, loaded.RoomMeasurementsData.RoomLength})
                Dim reopened = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single()
                Assert.Equal(selected.QTYHidden, reopened.ProductQuantity)
                Assert.Equal(selected.Ordercode, projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(reopened.Id).OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The four-sided outlet, chosen after the first results, lists the four-way beams
        ''' DID-R-2014 in place of the linear DID614-2014, and the first of them is added.
        ''' </summary>
        <Fact>
        Public Sub AFourSidedOutlet_ChosenAfterTheFirstResults_ListsTheFourWayBeams()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.RoomMeasurementsData.RoomWidth = 6
                wizard.WizardData.RoomMeasurementsData.RoomLength = 8
                wizard.WizardData.GridCeilingSystemData.WithGridCeilingSystem = True
                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                Dim grid = DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl)
                Dim showPage = Function(name As String) As IEnumerable(Of String)
                                   tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = name)
                                   Return DirectCast(grid.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(1))).ToList()
                               End Function
                Assert.All(showPage("resultTabPage"), Sub(c) Assert.StartsWith("DID614-", c))

                showPage("comfortDataTabPage")
                DirectCast(wizard.Controls.Find("airOutletTypeRadioGroup", True).Single(), DevExpress.XtraEditors.RadioGroup).EditValue = CInt(CYSADEX.Productgroup.AirWaterSystems.Wizards.AirOutletType.FourSided)

                Dim fourWay = showPage("resultTabPage")
                Assert.NotEmpty(fourWay)
                Assert.All(fourWay, Sub(c) Assert.StartsWith("DID-R-", c))
                ' The first row of the new results is the one the action button adds.
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim added = ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single()
                Assert.Equal(fourWay.First(), ServiceLocator.Current.GetInstance(Of IProjectService)().GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(added.Id).OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' The radial outlet, chosen above the performance data, lists the radial beams DID312-2014
        ''' and DID642 with their values; the chosen one is added with its order code as shown,
        ''' saved and opened again.
        ''' </summary>
        <Fact>
        Public Sub ARadialOutlet_ListsTheRadialBeams_AndTheChosenOneIsAdded()
            Dim projectFile = Path.Combine(_settingsHome, "radial.txpx")
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.RoomMeasurementsData.RoomWidth = 6
                wizard.WizardData.RoomMeasurementsData.RoomLength = 8
                wizard.WizardData.GridCeilingSystemData.WithGridCeilingSystem = True
                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "comfortDataTabPage")
                ' The performance data below the outlet types take the height left on the page.
                Dim performance = wizard.Controls.Find("performanceDataControl", True).Single()
                Assert.Equal(performance.Parent.ClientSize.Height, performance.Bottom + performance.Margin.Bottom)
                DirectCast(wizard.Controls.Find("airOutletTypeRadioGroup", True).Single(), DevExpress.XtraEditors.RadioGroup).EditValue = CInt(CYSADEX.Productgroup.AirWaterSystems.Wizards.AirOutletType.Radial)
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")

                Dim grid = DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl)
                Dim rows = DirectCast(grid.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList()
                Assert.NotEmpty(rows)
                Assert.All(rows, Sub(r) Assert.True(CStr(r(1)).StartsWith("DID312-") OrElse CStr(r(1)).StartsWith("DID642-"), CStr(r(1))))
                Assert.Contains(rows, Function(r) CStr(r(1)).StartsWith("DID642-"))
                Assert.All(rows, Sub(r) Assert.True(CDbl(r(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.coolQges))) > 0))

                Dim view = DirectCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                ' The last row the grid shows is picked.
                view.FocusedRowHandle = view.RowCount - 1
                Dim chosen = CStr(view.GetDataRow(view.RowCount - 1)(1))
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim reopened = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single()
                Assert.Equal(chosen, projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(reopened.Id).OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A room width below the wizard's range (1.2 m) is refused on its field with the
        ''' field's message, and the room keeps its width.
        ''' </summary>
        <Fact>
        Public Sub ARoomWidthOutOfRange_IsRefusedWithItsMessage()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim width = wizard.WizardData.RoomMeasurementsData.RoomWidth
                Dim input = DirectCast(wizard.Controls.Find("widthInputControl", True).Single(), CYSADEX.Core.Forms.InputControl)
                input.TextInput.Text = "0.5"
                Dim leaving As New System.ComponentModel.CancelEventArgs()
                GetType(Control).GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(input.TextInput, {leaving})
                Dim errors = DirectCast(GetType(CYSADEX.Core.Forms.InputControl).GetField("_errorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(input), DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider)
                Assert.Equal("Value out of Range", errors.GetError(input.TextInput))
                Assert.True(leaving.Cancel)
                Assert.Equal(width, wizard.WizardData.RoomMeasurementsData.RoomWidth)
            End Using
        End Sub

        ''' <summary>
        ''' A type of space picked in the comfort criteria gives its sound pressure range again when
        ''' the guideline is set to none and then chosen once more.
        ''' </summary>
        <Fact>
        Public Sub ATypeOfSpacePicked_GivesItsSoundPressureRangeAgain_WhenTheGuidelineIsChosenOnceMore()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                ShowPages(wizard, "comfortDataTabPage")
                Dim norm = Field(Of DevExpress.XtraEditors.ComboBoxEdit)(wizard, "normComboBoxEdit")
                Dim categories = Field(Of DevExpress.XtraTreeList.TreeList)(wizard, "roomCategoryTreeList")
                Dim soundPressure = Field(Of CYSADEX.Core.Forms.InputControl)(wizard, "soundPressureLevelInputControl")
                Dim guidelines = norm.Properties.Items.Cast(Of CYSADEX.Productgroup.AirWaterSystems.Data.ComfortNormCategory)().ToList()
                norm.EditValue = guidelines.First(Function(g) g.Key = "EN15251 Category II")

                categories.FocusedNode = categories.FindNodeByKeyID("Places of assembly\Auditoriums")
                norm.EditValue = guidelines.Single(Function(g) g.Key = "<without>")
                norm.EditValue = guidelines.First(Function(g) g.Key = "EN15251 Category II")

                Assert.Equal({30.0, 35.0}, {soundPressure.MinValue, soundPressure.MaxValue})
            End Using
        End Sub

        ''' <summary>
        ''' With 672 m³/h of primary air the result cells show each column in its header's unit:
        ''' the sound power in dB(A), the cooling output in W, the primary air per beam in m³/h.
        ''' </summary>
        <Fact>
        Public Sub TheResultCells_ShowTheValuesInTheirColumnsUnits()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.RoomMeasurementsData.RoomWidth = 6
                wizard.WizardData.RoomMeasurementsData.RoomLength = 8
                wizard.WizardData.GridCeilingSystemData.WithGridCeilingSystem = True
                wizard.WizardData.AirPropertyData.AirVolumeFlow = 672 / 3.6
                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
                Dim view = DirectCast(DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Dim drawCell = GetType(AirWaterSystemsWizardPanel).GetMethod("gridView_CustomDrawCell", BindingFlags.Instance Or BindingFlags.NonPublic)
                Dim shown = Function(column As Integer) As String
                                Dim cell As New DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs(Nothing, Drawing.Rectangle.Empty, Nothing, 0, view.Columns(column), view.GetRowCellValue(0, view.Columns(column)), "")
                                drawCell.Invoke(wizard, {view, cell})
                                Return cell.DisplayText
                            End Function
                Dim row = view.GetDataRow(0)
                Assert.Equal(CDbl(row(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.LWA))), CDbl(shown(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.LWA))))
                Assert.Equal(CDbl(row(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.coolQges))), CDbl(shown(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.coolQges))))
                Assert.Equal(CDbl(row(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.V))) * 3.6, CDbl(shown(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.V))), 0)
            End Using
        End Sub

        ''' <summary>
        ''' The room page's raster picture is white, and a picked row is drawn as the room of 6 x 8 m
        ''' with its rows of beams set out as the result says, on the results page and in the zoom
        ''' dialog its button opens.
        ''' </summary>
        <Fact>
        Public Sub APickedRow_IsDrawnAsTheRoomWithItsRowsOfBeams_AlsoInTheZoomDialog()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.RoomMeasurementsData.RoomWidth = 6
                wizard.WizardData.RoomMeasurementsData.RoomLength = 8
                DirectCast(wizard.Controls.Find("withGridCeilingSystemCheckEdit", True).Single(), DevExpress.XtraEditors.CheckEdit).Checked = True
                Dim raster = DirectCast(DirectCast(wizard.Controls.Find("technicalRasterControl", True).Single().Controls.Find("PictureEdit1", True).Single(), DevExpress.XtraEditors.PictureEdit).Image, Drawing.Bitmap)
                Assert.Equal(Drawing.Color.White.ToArgb(), raster.GetPixel(raster.Width \ 2, raster.Height \ 2).ToArgb())

                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
                DirectCast(DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 1
                Dim result = wizard.WizardData.AirWaterSystemsRoomWizardData.SelectedResult
                Assert.Equal(3, result.DiffInLength)
                Dim drawingControl = wizard.Controls.Find("resultTechnicalDrawingControl", True).Single()
                AssertRowsOfBeams(DirectCast(DirectCast(drawingControl.Controls.Find("pictureEdit", True).Single(), DevExpress.XtraEditors.PictureEdit).Image, Drawing.Bitmap), result.DiffInLength, result.A)

                Dim zoomed As Drawing.Bitmap = Nothing
                Using timer As New Timer With {.Interval = 100}
                    AddHandler timer.Tick, Sub()
                                               Dim zoom = System.Windows.Forms.Application.OpenForms.OfType(Of ZoomCeiling)().SingleOrDefault()
                                               If zoom Is Nothing Then Return
                                               timer.Stop()
                                               zoomed = New Drawing.Bitmap(DirectCast(zoom.Controls.Find("picRoom", True).Single(), DevExpress.XtraEditors.PictureEdit).Image)
                                               zoom.Close()
                                           End Sub
                    timer.Start()
                    DirectCast(drawingControl.Controls.Find("pbtZoom", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                End Using
                AssertRowsOfBeams(zoomed, result.DiffInLength, result.A)
            End Using
        End Sub

        ''' <summary>
        ''' A picked row shows the photo of its series in the product picture.
        ''' </summary>
        <Fact>
        Public Sub APickedRow_ShowsThePhotoOfItsSeries()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.RoomMeasurementsData.RoomWidth = 6
                wizard.WizardData.RoomMeasurementsData.RoomLength = 8
                wizard.WizardData.GridCeilingSystemData.WithGridCeilingSystem = True
                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
                DirectCast(DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 1
                Assert.Equal("DID614-2014", wizard.WizardData.AirWaterSystemsRoomWizardData.SelectedResult.ProductPicture)
                Assert.NotNull(DirectCast(wizard.Controls.Find("ProductPictureEdit", True).Single(), DevExpress.XtraEditors.PictureEdit).Image)
            End Using
        End Sub

        ''' <summary>
        ''' Arranged by hand, the continuous beams are drawn as their rows (two rows two grids of
        ''' 625 mm apart, along the room's length), on the arrangement page and for a picked row.
        ''' </summary>
        <Fact>
        Public Sub AManualArrangement_IsDrawnAsItsRowsOfBeams()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                wizard.WizardData.RoomMeasurementsData.RoomWidth = 6
                wizard.WizardData.RoomMeasurementsData.RoomLength = 8
                DirectCast(wizard.Controls.Find("withGridCeilingSystemCheckEdit", True).Single(), DevExpress.XtraEditors.CheckEdit).Checked = True
                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "arrangementTabPage")
                ' The arrangement's second choice (False) is the manual one.
                DirectCast(wizard.Controls.Find("arragementRadioGroup", True).Single(), DevExpress.XtraEditors.RadioGroup).EditValue = False
                Dim drawn = Function(name As String) DirectCast(DirectCast(wizard.Controls.Find(name, True).Single().Controls.Find("pictureEdit", True).Single(), DevExpress.XtraEditors.PictureEdit).Image, Drawing.Bitmap)
                AssertRowsOfBeams(drawn("technicalDrawingControl"), 2, 1.25, alongTheLength:=True)

                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
                DirectCast(DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 1
                AssertRowsOfBeams(drawn("resultTechnicalDrawingControl"), 2, 1.25, alongTheLength:=True)
            End Using
        End Sub

        ''' <summary>
        ''' Along three lines through the drawn room (at a quarter, half and three quarters of its
        ''' 6 m width) the beam colour is met in as many groups as the result has rows, their
        ''' middles the result's spacing A apart; the drawing scales the room into the picture less
        ''' a margin of 100 pixels (150 in a picture higher than 600).
        ''' </summary>
        Private Shared Sub AssertRowsOfBeams(picture As Drawing.Bitmap, count As Integer, spacing As Double, Optional alongTheLength As Boolean = False)
            Dim margin = If(picture.Height > 600, 150, 100)
            Dim scale = Math.Min((picture.Width - margin) / 6.0, (picture.Height - margin) / 8.0)
            For Each share In {0.25, 0.5, 0.75}
                Dim x = CInt((picture.Width - 6 * scale) / 2 + 6 * scale * share)
                Dim y = CInt((picture.Height - 8 * scale) / 2 + 8 * scale * share)
                Dim rows As New List(Of List(Of Double))
                For i = 0 To If(alongTheLength, picture.Width, picture.Height) - 1
                    Dim c = If(alongTheLength, picture.GetPixel(i, y), picture.GetPixel(x, i))
                    If c.B > 100 AndAlso c.R < 80 AndAlso c.G < 80 Then
                        If rows.Count = 0 OrElse i / scale - rows.Last().Last() > 0.5 Then rows.Add(New List(Of Double))
                        rows.Last().Add(i / scale)
                    End If
                Next
                Assert.Equal(count, rows.Count)
                Dim middles = rows.Select(Function(r) (r.First() + r.Last()) / 2).ToList()
                Assert.All(middles.Skip(1).Zip(middles, Function(a, b) a - b), Sub(d) Assert.InRange(d, spacing - 0.2, spacing + 0.2))
            Next
        End Sub

        ''' <summary>
        ''' The item saved with inputs other than the defaults (name and description, a room of
        ''' 6 x 8 x 3 m under the ceiling grid, 200 m³/h of primary air, below the default room's
        ''' range, the radial outlet, 42 dB(A) with 7 dB room attenuation and 0.2 m/s, the cooling
        ''' temperatures, humidity and load, heating with 45 °C water) shows each of them in its
        ''' field when File > Open has read the project again and the item is opened from the
        ''' project tree, the heating fields enabled; its results select the beams chosen, the last
        ''' of those shown.
        ''' </summary>
        <Fact>
        Public Sub TheSavedItem_OpensAgainWithItsInputsInTheirFields()
            Dim typed = New Dictionary(Of String, String) From {
                {"roomNameTextEdit", "Room 12"}, {"roomDescriptionTextEdit", "Meeting room"},
                {"widthInputControl", "6"}, {"lengthInputControl", "8"}, {"heightInputControl", "3"},
                {"airVolumFlowInputControl", "200"}, {"soundPressureLevelInputControl", "42"}, {"roomAttenuationInputControl", "7"}, {"airVelocityInputControl", "0.2"},
                {"primaryAirTemperatureInputControl", "17"}, {"waterFlowTemperatureInputControl", "16"}, {"roomAirTemperatureInputControl", "25"},
                {"humidityInputControl", "45"}, {"totalThermalCapacityInputControl", "90"}, {"waterFlowHeatingInputControl", "45"}}
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim wizard = OpenWizard(form)
                ShowPages(wizard, "comfortDataTabPage", "roomTabPage")
                Field(Of DevExpress.XtraEditors.CheckEdit)(wizard, "withGridCeilingSystemCheckEdit").Checked = True
                Field(Of DevExpress.XtraEditors.CheckEdit)(wizard, "OperationHeating").Checked = True
                TypeInto(wizard, typed)
                Field(Of DevExpress.XtraEditors.RadioGroup)(wizard, "airOutletTypeRadioGroup").EditValue = CInt(CYSADEX.Productgroup.AirWaterSystems.Wizards.AirOutletType.Radial)
                ShowPages(wizard, "resultTabPage")
                Dim view = DirectCast(Field(Of DevExpress.XtraGrid.GridControl)(wizard, "resultGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.True(view.RowCount > 1)
                view.FocusedRowHandle = view.RowCount - 1
                Dim chosen = CStr(view.GetDataRow(view.RowCount - 1)(1))
                Dim reopened = SavedAndOpenedAgain(form, Path.Combine(_settingsHome, "inputs.txpx"))
                Assert.NotSame(wizard, reopened)
                ShowPages(reopened, "comfortDataTabPage", "roomTabPage")
                Assert.True(Field(Of DevExpress.XtraEditors.CheckEdit)(reopened, "withGridCeilingSystemCheckEdit").Checked)
                Assert.True(Field(Of DevExpress.XtraEditors.CheckEdit)(reopened, "OperationHeating").Checked)
                Assert.True(Field(Of Control)(reopened, "waterFlowHeatingInputControl").Enabled)
                ' The primary air is shown within the room's range, not the default room's.
                Assert.Equal("200", Field(Of CYSADEX.Core.Forms.InputControl)(reopened, "airVolumFlowInputControl").TextInput.Text)
                Assert.Equal("Landscaped offices", Field(Of DevExpress.XtraEditors.PopupContainerEdit)(reopened, "roomTypePopupContainerEdit").Text)
                Assert.Equal(CInt(CYSADEX.Productgroup.AirWaterSystems.Wizards.AirOutletType.Radial), CInt(Field(Of DevExpress.XtraEditors.RadioGroup)(reopened, "airOutletTypeRadioGroup").EditValue))
                Assert.All(typed, Sub(entry)
                                      Dim edit = Field(Of Control)(reopened, entry.Key)
                                      If TypeOf edit Is CYSADEX.Core.Forms.InputControl Then
                                          ' The primary air is typed in m³/h and kept in l/s.
                                          Assert.Equal(Double.Parse(entry.Value, Globalization.CultureInfo.InvariantCulture) / If(entry.Key = "airVolumFlowInputControl", 3.6, 1), DirectCast(edit, CYSADEX.Core.Forms.InputControl).InternalValue, 6)
                                      Else
                                          Assert.Equal(entry.Value, edit.Text)
                                      End If
                                  End Sub)
                ' The results select the beams chosen before, and the item stays unchanged.
                ShowPages(reopened, "resultTabPage")
                view = DirectCast(Field(Of DevExpress.XtraGrid.GridControl)(reopened, "resultGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.Equal(chosen, CStr(view.GetDataRow(view.FocusedRowHandle)(1)))
                Assert.Equal(chosen, reopened.WizardData.AirWaterSystemsRoomWizardData.SelectedResult.Ordercode)
                Assert.False(reopened.WizardData.IsDirty)
            End Using
        End Sub

        ''' <summary>
        ''' A room of 6 x 8 m typed into its fields before the selection page is shown brings the
        ''' wizard's primary air into the smaller room's range (706 down to 672 m³/h), and the
        ''' results are computed with the air shown: each row's air per beam times its beams.
        ''' </summary>
        <Fact>
        Public Sub ASmallerRoomTypedIn_ComputesItsResultsWithThePrimaryAirShown()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                ShowPages(wizard, "roomTabPage")
                Field(Of DevExpress.XtraEditors.CheckEdit)(wizard, "withGridCeilingSystemCheckEdit").Checked = True
                TypeInto(wizard, New Dictionary(Of String, String) From {{"widthInputControl", "6"}, {"lengthInputControl", "8"}})
                Dim shown = Field(Of CYSADEX.Core.Forms.InputControl)(wizard, "airVolumFlowInputControl").InternalValue
                Assert.Equal(672 / 3.6, shown, 6)
                ShowPages(wizard, "resultTabPage")
                Dim rows = DirectCast(Field(Of DevExpress.XtraGrid.GridControl)(wizard, "resultGridControl").DataSource, DataTable).Rows.Cast(Of DataRow)().ToList()
                Assert.NotEmpty(rows)
                Assert.All(rows, Sub(r) Assert.Equal(shown, CInt(r(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.QTYHidden))) * CDbl(r(CInt(CYSADEX.Services.Wizard.Data.AirWaterSystem.eHeaders.V))), 1))
            End Using
        End Sub

        ''' <summary>
        ''' With the ceiling grid on, the manual offset, turned on with it, is turned off on the room
        ''' page: the wizard's data keeps the choice, so the beams are laid out without the offset.
        ''' </summary>
        <Fact>
        Public Sub TheManualOffsetTurnedOff_IsKeptInTheWizardsData()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                ShowPages(wizard, "roomTabPage")
                Field(Of DevExpress.XtraEditors.CheckEdit)(wizard, "withGridCeilingSystemCheckEdit").Checked = True
                Assert.True(wizard.WizardData.GridCeilingSystemData.WithManualOffset)

                Field(Of DevExpress.XtraEditors.CheckEdit)(wizard, "withManuelOffsetCheckEdit").Checked = False
                Assert.False(wizard.WizardData.GridCeilingSystemData.WithManualOffset)
            End Using
        End Sub

        ''' <summary>
        ''' Without the ceiling grid, as the page opens, a room of 6 x 8 m lists chilled beams in
        ''' rows; the picked one is added as many as its row shows, with its order code.
        ''' </summary>
        <Fact>
        Public Sub ARoomWithoutACeilingGrid_ListsChilledBeams_AndThePickedOneIsAdded()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                ShowPages(wizard, "roomTabPage")
                Assert.False(Field(Of DevExpress.XtraEditors.CheckEdit)(wizard, "withGridCeilingSystemCheckEdit").Checked)
                TypeInto(wizard, New Dictionary(Of String, String) From {{"widthInputControl", "6"}, {"lengthInputControl", "8"}})
                ShowPages(wizard, "resultTabPage")
                Dim view = DirectCast(Field(Of DevExpress.XtraGrid.GridControl)(wizard, "resultGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.True(view.RowCount > 0)
                view.FocusedRowHandle = view.RowCount - 1
                Dim selected = wizard.WizardData.AirWaterSystemsRoomWizardData.SelectedResult
                Assert.StartsWith("DID614-", selected.Ordercode)
                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single()
                Assert.Equal(selected.QTYHidden, added.ProductQuantity)
                Assert.Equal(selected.Ordercode, projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(added.Id).OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A room for which no beams fit (7200 m³/h of primary air) is added without a position;
        ''' saved and opened again, the item opens with its primary air and an empty result list.
        ''' </summary>
        <Fact>
        Public Sub AnItemWithoutSolution_OpensAgain()
            Using form As New MainForm(), answers = Answering(DialogResult.OK)
                Dim wizard = OpenWizard(form)
                wizard.WizardData.AirPropertyData.AirVolumeFlow = 2000
                ShowPages(wizard, "resultTabPage")
                Dim reopened = SavedAndOpenedAgain(form, Path.Combine(_settingsHome, "none.txpx"))
                ShowPages(reopened, "comfortDataTabPage", "resultTabPage")
                Assert.Equal(2000, Field(Of CYSADEX.Core.Forms.InputControl)(reopened, "airVolumFlowInputControl").InternalValue)
                Assert.Equal(0, DirectCast(Field(Of DevExpress.XtraGrid.GridControl)(reopened, "resultGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView).RowCount)
            End Using
        End Sub

        ''' <summary>
        ''' The action button adds the wizard's item, the project is saved and read again as
        ''' File > Open reads it, and the item is opened from the project tree.
        ''' </summary>
        Private Shared Function SavedAndOpenedAgain(form As MainForm, projectFile As String) As AirWaterSystemsWizardPanel
            DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim added = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single()
            projects.SaveProject(New FileInfo(projectFile))
            GetType(MainForm).GetMethod("ShowProject", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(String), GetType(Boolean)}, Nothing).Invoke(form, {projectFile, False})
            Dim explorer = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
            explorer.FocusedNode = explorer.Nodes(0)
            explorer.FocusedNode = explorer.FindNode(Function(n) added.Id.Equals(n.Tag))
            Return Descendants(form).OfType(Of AirWaterSystemsWizardPanel)().Single()
        End Function

        ''' <summary>
        ''' Each text is typed into its field, which is then left as the user leaves it.
        ''' </summary>
        Private Shared Sub TypeInto(wizard As AirWaterSystemsWizardPanel, typed As Dictionary(Of String, String))
            For Each entry In typed
                Dim edit = Field(Of Control)(wizard, entry.Key)
                If TypeOf edit Is CYSADEX.Core.Forms.InputControl Then edit = DirectCast(edit, CYSADEX.Core.Forms.InputControl).TextInput
                edit.Text = entry.Value
                For Each leaving In {"OnValidating", "OnValidated"}
                    GetType(Control).GetMethod(leaving, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(edit, {If(leaving = "OnValidating", New System.ComponentModel.CancelEventArgs(), EventArgs.Empty)})
                Next
            Next
        End Sub

        Private Shared Sub ShowPages(wizard As AirWaterSystemsWizardPanel, ParamArray names As String())
            Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
            For Each name In names
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = name)
            Next
        End Sub

        Private Shared Function Field(Of T As Control)(wizard As AirWaterSystemsWizardPanel, name As String) As T
            Return DirectCast(wizard.Controls.Find(name, True).Single(), T)
        End Function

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

        Private Shared Function OpenWizard(form As MainForm) As AirWaterSystemsWizardPanel
            form.Show()
            Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
            Dim item = wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) l.Item.Caption = "Air-Water Systems Room Wizard").Item
            item.PerformClick()
            Return Descendants(form).OfType(Of AirWaterSystemsWizardPanel)().Single()
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
