Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirDiffuser.Wizards
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports Xunit

Namespace AirDiffusers

    ''' <summary>
    ''' Wizards > Air Diffusers Room Wizard, as the user opens it from the main window.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirDiffuserWizardTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirDiffuserWizard." & Guid.NewGuid().ToString("N"))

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

        <Fact>
        Public Sub ARoomOf6x8m_WithACeilingGrid_ListsDiffusers_AndTheChosenOneIsAddedToTheProject()
            Dim projectFile = Path.Combine(_settingsHome, "room.txpx")
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim data = wizard.WizardData
                data.DiffuserType = DiffuserType.CeilingDiffusers
                data.RoomMeasurementsData.Width = 6
                data.RoomMeasurementsData.Length = 8
                data.RoomMeasurementsData.Height = 3
                data.GridCeilingSystemData.WithGridCeilingSystem = True
                data.GridCeilingSystemData.X = 0.6
                data.GridCeilingSystemData.Y = 0.6
                data.AirPropertyData.AirChangeRate = 10
                data.AirTemperatureData.RoomAirTemperature = 22
                data.AirTemperatureData.SupplyAirTemperature = 16
                data.ComfortCriteriaData.ComfortNormCategoryKey = CYSADEX.Services.Wizard.Data.AirDiffuser.ComfortNormCategory.CategoryII

                Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
                tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
                Dim grid = DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl)
                Dim table = DirectCast(grid.DataSource, DataTable)
                Dim rows = table.Rows.Cast(Of DataRow)().ToList()
                ' Each column the grid shows is one of the result table's, so its cells show the values.
                Dim view = DirectCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                Assert.All(view.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn)().Where(Function(c) c.Visible), Sub(c) Assert.True(table.Columns.Contains(c.FieldName), c.FieldName))
                Assert.Equal({"ADLQ/300", "ADLQ/400", "ADLQ/500", "ADLQ/600", "DLQ/300", "DLQ/400", "DLQ/500", "DLQ/600"}, rows.Select(Function(r) CStr(r(1))).Distinct().OrderBy(Function(c) c))

                ' The grid shows the first rows of each series (by number and sound power); the
                ' first of DLQ/600, with the fewest diffusers (10, 2x5), is chosen.
                Dim handle = Enumerable.Range(0, view.RowCount).First(Function(h) CStr(view.GetDataRow(h)(1)) = "DLQ/600")
                Dim chosen = view.GetDataRow(handle)
                view.FocusedRowHandle = handle
                Dim selected = data.AirDiffusersRoomWizardData.SelectedResult
                Assert.Equal("DLQ/600", selected.Ordercode)
                Assert.Equal("DLQ/600", data.AirDiffusersRoomWizardData.OrdercodeIntern.ToString())
                ' The series' photo and the drawing of the arrangement.
                Assert.NotNull(DirectCast(wizard.Controls.Find("ProductPictureEdit", True).Single(), DevExpress.XtraEditors.PictureEdit).Image)
                Dim arrangementPicture = DirectCast(wizard.Controls.Find("resultTechnicalDrawingControl", True).Single().Controls.Find("pictureEdit", True).Single(), DevExpress.XtraEditors.PictureEdit)
                Assert.NotNull(arrangementPicture.Image)
                ' The drawing, as large as its box, shows on the screen: its white ground at the
                ' corner (the window is moved so that the corner lies on the screen).
                Dim corner = arrangementPicture.PointToScreen(Drawing.Point.Empty)
                form.Location = New Drawing.Point(form.Left - corner.X, form.Top - corner.Y)
                arrangementPicture.Controls(0).Refresh()
                Using shot As New Drawing.Bitmap(4, 4)
                    Using g = Drawing.Graphics.FromImage(shot)
                        g.CopyFromScreen(arrangementPicture.PointToScreen(Drawing.Point.Empty), Drawing.Point.Empty, shot.Size)
                    End Using
                    Assert.Equal(Drawing.Color.White.ToArgb(), shot.GetPixel(2, 2).ToArgb())
                End Using

                DirectCast(form.Controls.Find("pnlwizard", True).Single().Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim added = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single()
                ' The wizard's item holds the 10 diffusers as its position.
                Assert.Equal(10, added.Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single().ProductQuantity)
                projects.SaveProject(New FileInfo(projectFile))
                projects.LoadProject(New FileInfo(projectFile))
                Dim loaded = projects.GetDataById(Of AirDiffuserWizardData)(added.Id)
                Assert.Equal({6.0, 8.0, 3.0}, {loaded.RoomMeasurementsData.Width, loaded.RoomMeasurementsData.Length, loaded.RoomMeasurementsData.Height})
                Assert.Equal("DLQ/600", loaded.AirDiffusersRoomWizardData.SelectedResult.Ordercode)
                Dim reopened = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.WizardItem)().Single().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductSubItem)().Single()
                Assert.Equal(10, reopened.ProductQuantity)
                Assert.Equal("DLQ/600", projects.GetDataById(Of CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData)(reopened.Id).OrderCodePresentation)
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
                Dim width = wizard.WizardData.RoomMeasurementsData.Width
                Dim input = DirectCast(wizard.Controls.Find("widthInputControl", True).Single(), CYSADEX.Core.Forms.InputControl)
                input.TextInput.Text = "0.5"
                Dim leaving As New System.ComponentModel.CancelEventArgs()
                GetType(Control).GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(input.TextInput, {leaving})
                Dim errors = DirectCast(GetType(CYSADEX.Core.Forms.InputControl).GetField("_errorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(input), DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider)
                Assert.Equal("Value out of Range", errors.GetError(input.TextInput))
                Assert.True(leaving.Cancel)
                Assert.Equal(width, wizard.WizardData.RoomMeasurementsData.Width)
            End Using
        End Sub

        ''' <summary>
        ''' Slot diffusers chosen on the room page are laid out in rows along the room: for the room of
        ''' 6 x 8 m a row of seven VSD50-2/1050 and one shorter unit (650 mm) for the length left over,
        ''' which a picked row takes as its second order code and quantity, and draws as one row along
        ''' the room's length, where the result puts it across the width (X1).
        ''' </summary>
        <Fact>
        Public Sub SlotDiffusers_AreLaidOutInRows_WithAShorterUnitForTheLengthLeftOver()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim types = Descendants(wizard).OfType(Of AirDiffuserTypeControl)().Single()
                ' The types show under their translated names, the last one's button in the type's box too.
                Dim buttons = Descendants(types).OfType(Of RadioButton)().ToList()
                Assert.Equal({"Swirl diffusers", "Ceiling diffusers", "Slot diffusers"}, buttons.Select(Function(b) b.Text))
                Dim slot = types.RectangleToClient(buttons.Last().RectangleToScreen(buttons.Last().ClientRectangle))
                Assert.True(types.ClientRectangle.Contains(New Drawing.Point(slot.Left + 20, slot.Bottom - 1)), slot.ToString())
                types.DiffuserType = DiffuserType.SlotDiffusers
                Dim view = ShowResults(wizard)
                Dim rows = Enumerable.Range(0, view.RowCount).Select(Function(h) view.GetDataRow(h)).ToList()
                ' Each series in one row, and in two rows at a wider spacing.
                Assert.Equal({"VSD35-2/1050|VSD35-2/650", "VSD35-2/1050|VSD35-2/650", "VSD50-2/1050|VSD50-2/650", "VSD50-2/1050|VSD50-2/650"}, rows.Select(Function(r) CStr(r(1)).Replace(Environment.NewLine, "|")).OrderBy(Function(c) c))
                view.FocusedRowHandle = rows.FindIndex(Function(r) CStr(r(1)).StartsWith("VSD50"))
                Dim room = wizard.WizardData.AirDiffusersRoomWizardData
                Assert.Equal("7x1050" & Environment.NewLine & "1x650", room.SelectedResult.QTY)
                Assert.Equal({"VSD50-2/1050", "VSD50-2/650"}, {room.OrdercodeIntern.ToString(), room.OrdercodeIntern2.ToString()})
                Assert.Equal({7, 1}, {room.Quantity, room.Quantity2})
            ' Lines across the drawn room at a quarter, half and three quarters of its 8 m length
            ' meet the slot colour once, at X1; the room is scaled into the picture less a margin of
            ' 100 pixels (150 in a picture higher than 600).
            Dim picture = DirectCast(DirectCast(wizard.Controls.Find("resultTechnicalDrawingControl", True).Single().Controls.Find("pictureEdit", True).Single(), DevExpress.XtraEditors.PictureEdit).Image, Drawing.Bitmap)
            Dim margin = If(picture.Height > 600, 150, 100)
            Dim scale = Math.Min((picture.Width - margin) / 6.0, (picture.Height - margin) / 8.0)
            For Each share In {0.25, 0.5, 0.75}
                Dim y = CInt((picture.Height - 8 * scale) / 2 + 8 * scale * share)
                Dim slots = Enumerable.Range(0, picture.Width).Where(Function(x) picture.GetPixel(x, y).B > 100 AndAlso picture.GetPixel(x, y).R < 80 AndAlso picture.GetPixel(x, y).G < 80).Select(Function(x) (x - (picture.Width - 6 * scale) / 2) / scale).ToList()
                Assert.NotEmpty(slots)
                Assert.InRange(slots.Max() - slots.Min(), 0, 0.3)
                Assert.InRange(slots.Average(), room.SelectedResult.X1 - 0.2, room.SelectedResult.X1 + 0.2)
            Next
            End Using
        End Sub

        ''' <summary>
        ''' The result grid sorts its first column by the number of diffusers it begins with, so with all
        ''' rows shown 8 swirl diffusers come before 10 and 12, not after them as text would.
        ''' </summary>
        <Fact>
        Public Sub ResultGrid_SortsByTheNumberOfDiffusers()
            Using form As New MainForm()
                Dim wizard = OpenWizard(form)
                Dim view = ShowResults(wizard)
                Dim count = DirectCast(wizard.Controls.Find("countComboBoxEdit", True).Single(), DevExpress.XtraEditors.ComboBoxEdit)
                count.SelectedIndex = count.Properties.Items.Count - 1
                Dim numbers = Enumerable.Range(0, view.RowCount).Select(Function(h) CInt(CStr(view.GetDataRow(h)(0)).Split(" "c)(0))).ToList()
                Assert.Equal(8, numbers.First())
                Assert.Equal(numbers.OrderBy(Function(n) n), numbers)
            End Using
        End Sub

        ''' <summary>
        ''' With the flow taken from the cooling load, a supply air as warm as the room keeps the
        ''' room's flow and air change rate instead of turning them into no number.
        ''' </summary>
        <Fact>
        Public Sub ASupplyAsWarmAsTheRoom_KeepsTheFlowOfTheLoad()
            Using form As New MainForm()
                Dim data = OpenWizard(form).WizardData
                data.AirPropertyData.Method = AirPropertyData.AirPropertyMethod.CoolingHeatingLoad
                data.AirTemperatureData.RoomAirTemperature = 22
                data.AirTemperatureData.SupplyAirTemperature = 22
                Assert.False(Double.IsNaN(data.AirPropertyData.AirVolumeFlow))
                Assert.False(Double.IsNaN(data.AirPropertyData.AirChangeRate))
            End Using
        End Sub

        ''' <summary>
        ''' The room of 6 x 8 x 3 m under a 600 mm grid, 10 air changes, 22 °C / 16 °C, category II; the
        ''' results page is opened and its grid's view returned.
        ''' </summary>
        Private Shared Function ShowResults(wizard As AirDiffuserWizardPanel) As DevExpress.XtraGrid.Views.Grid.GridView
            Dim data = wizard.WizardData
            data.RoomMeasurementsData.Width = 6
            data.RoomMeasurementsData.Length = 8
            data.RoomMeasurementsData.Height = 3
            data.GridCeilingSystemData.WithGridCeilingSystem = True
            data.GridCeilingSystemData.X = 0.6
            data.GridCeilingSystemData.Y = 0.6
            data.AirPropertyData.AirChangeRate = 10
            data.AirTemperatureData.RoomAirTemperature = 22
            data.AirTemperatureData.SupplyAirTemperature = 16
            data.ComfortCriteriaData.ComfortNormCategoryKey = CYSADEX.Services.Wizard.Data.AirDiffuser.ComfortNormCategory.CategoryII
            Dim tabs = Descendants(wizard).OfType(Of DevExpress.XtraTab.XtraTabControl)().First()
            tabs.SelectedTabPage = tabs.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().Single(Function(p) p.Name = "resultTabPage")
            Return DirectCast(DirectCast(wizard.Controls.Find("resultGridControl", True).Single(), DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        End Function

        Private Shared Function OpenWizard(form As MainForm) As AirDiffuserWizardPanel
            form.Show()
            Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
            Dim item = wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) l.Item.Caption = "Air Diffusers Room Wizard").Item
            item.PerformClick()
            Return Descendants(form).OfType(Of AirDiffuserWizardPanel)().Single()
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
