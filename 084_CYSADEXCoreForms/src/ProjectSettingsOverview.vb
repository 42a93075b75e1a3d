' Shows a grid of product settings (cladding, flange, material, power supply, interface, actuator
' and others), either one row per room of a project or one row per product in a single room.
' FillValues builds the row list and picks the mode. Cell edits, header check boxes and
' SetValueAll change the rows, mark each changed row, set the control's Modified flag and, in
' project mode, raise ValueChanged. PerformUpdate then writes the marked rows back through the
' project service. Resizing sizes the control to fit its rows. Init must run first, so that the
' lookup editors have their lists and the captions are translated.
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Scrolling
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData.Model
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.CheckBoxState
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Extensions
Imports CYSADEX.Core.Extensions.Win
Imports Tools.Win
Imports CommonServiceLocator
Public Class ProjectSettingsOverview
    Implements INotifyPropertyChanged



    ''' <summary>
    ''' Set to True while the binding source is being refilled. It is never set to True on the
    ''' project branch of RefreshView.
    ''' </summary>
    Private ignoreEvents As Boolean
    ''' <summary>
    ''' The rows bound to the grid. FillValues and RefreshView replace this list each time, so row
    ''' objects must not be kept across those calls.
    ''' </summary>
    Private items As List(Of ProjectSettingsListItem) = New List(Of ProjectSettingsListItem)
    ''' <summary>
    ''' Rooms shown in project mode. FillValues keeps the caller's list rather than a copy, so
    ''' RefreshView rebuilds from whatever that list holds at the time.
    ''' </summary>
    Private rooms As List(Of WizardItem) = New List(Of WizardItem)
    ''' <summary>
    ''' Products of the current room, used to build the rows in room mode.
    ''' </summary>
    Private products As ProjectItems = New ProjectItems

    ''' <summary>
    ''' Selects the behaviour: Room limits editing to cells that have a value, Project raises
    ''' ValueChanged per room, and Header leaves column headers to the grid's default painting.
    ''' </summary>
    Public Property ViewMode As ProjectSettingsViewMode

    ''' <summary>
    ''' Header check boxes, keyed by the grid column's AbsoluteIndex. Entries are added while
    ''' headers are painted and are hit-tested on mouse clicks.
    ''' </summary>
    Private _CheckBoxList As Dictionary(Of Integer, HeaderCheckBox)
    Private Property CheckBoxList As Dictionary(Of Integer, HeaderCheckBox)
        Get
            If _CheckBoxList Is Nothing Then _CheckBoxList = New Dictionary(Of Integer, HeaderCheckBox)
            Return _CheckBoxList
        End Get
        Set(value As Dictionary(Of Integer, HeaderCheckBox))
            _CheckBoxList = value
        End Set
    End Property

    Public Property Room As WizardItem

    ''' <summary>
    ''' Lazily built in HeaderComboBoxes with one entry per lookup column name. Every value starts
    ''' as Nothing.
    ''' </summary>
    Private _HeaderComboBoxes As Dictionary(Of String, LookUpEdit)

    <Browsable(False)>
    Public ReadOnly Property HeaderComboBoxes As Dictionary(Of String, LookUpEdit)
        Get
            ' The dictionary is filled on first access. The five column names are its only keys,
            ' so adding any other key through this property extends it.
            If _HeaderComboBoxes Is Nothing Then
                _HeaderComboBoxes = New Dictionary(Of String, LookUpEdit)
                _HeaderComboBoxes.Add(GridColumnPowerSupply.Name, Nothing)
                _HeaderComboBoxes.Add(GridColumnCommunicationInterface.Name, Nothing)
                _HeaderComboBoxes.Add(GridColumnMaterial.Name, Nothing)
                _HeaderComboBoxes.Add(GridColumnAccessoires.Name, Nothing)
                _HeaderComboBoxes.Add(GridColumnActuator.Name, Nothing)
            End If
            Return _HeaderComboBoxes
        End Get
    End Property
    ''' <summary>
    ''' Shadows hides any PropertyChanged event inherited from the base control, so subscribers
    ''' through INotifyPropertyChanged receive this event.
    ''' </summary>
    Public Shadows Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private _Modified As Boolean


    ''' <summary>
    ''' Whether any row changed since the last fill or refresh. Every assignment raises
    ''' PropertyChanged, even one that sets the same value again.
    ''' </summary>
    Public Property Modified As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal value As Boolean)
            _Modified = value
            ' No property name is passed, so PropertyChangedEventArgs carries Nothing, which by
            ' convention means all properties changed.
            NotifyPropertyChanged()
        End Set
    End Property
    ''' <summary>
    ''' Raised only in project mode, once for each room row affected by a cell edit or a header
    ''' check box click. It carries the room ID, the column and the new value.
    ''' </summary>
    Public Event ValueChanged As ValueChangedEventHandler


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Init()
        ' Each lookup editor gets the description list of its option enum, so grid cells show
        ' descriptions instead of raw enum values.
        lueMaterial.DataSource = GetEnumDescription(GetType(MaterialOptions))
        lueCommunicationInterface.DataSource = GetEnumDescription(GetType(CommunicationInterfaceOptions))
        luePowerSupply.DataSource = GetEnumDescription(GetType(PowerSupplyOptions))
        lueAccessoires.DataSource = GetEnumDescription(GetType(AccessoiresOptions))
        lueActuator.DataSource = GetEnumDescription(GetType(Actuator))

        ' Column 0 cannot be resized by the user, and column 1 keeps its width when the view
        ' adjusts columns.
        GridView1.Columns(0).OptionsColumn.AllowSize = False
        GridView1.Columns(1).OptionsColumn.FixedWidth = True
        ' Translate reads the current captions, so calling Init a second time would pass already
        ' translated text to the translator.
        Translate()
    End Sub

    ''' <summary>
    ''' Replaces each column caption with its translation, using the designer caption as the lookup
    ''' key.
    ''' </summary>
    Private Sub Translate()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        GridColumnCommunicationInterface.Caption = translator.Translate(GridColumnCommunicationInterface.Caption)
        GridColumnPowerSupply.Caption = translator.Translate(GridColumnPowerSupply.Caption)
        GridColumLightSwitch.Caption = translator.Translate(GridColumLightSwitch.Caption)
        GridColumnAutozero.Caption = translator.Translate(GridColumnAutozero.Caption)
        GridColumnAccessoires.Caption = translator.Translate(GridColumnAccessoires.Caption)
        GridColumnFlange.Caption = translator.Translate(GridColumnFlange.Caption)
        GridColumnMaterial.Caption = translator.Translate(GridColumnMaterial.Caption)
        GridColumnCladding.Caption = translator.Translate(GridColumnCladding.Caption)
        GridColumnName.Caption = translator.Translate(GridColumnName.Caption)
        GridColumnActuator.Caption = translator.Translate(GridColumnActuator.Caption)
    End Sub

    Private Sub NotifyPropertyChanged(Optional propertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' In room mode, a cell with no value, or whose value prints as empty text, cannot be opened
    ''' for editing, so settings a product lacks stay blank. ShowEditor handles the same event with
    ''' the Nothing check alone.
    ''' </summary>
    Private Sub BeforeShowMenu(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridView1.ShowingEditor
        If ViewMode = ProjectSettingsViewMode.Room Then
            If GridView1.FocusedValue Is Nothing OrElse
            String.IsNullOrEmpty(GridView1.FocusedValue.ToString) Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Project mode: one row per room, each setting read from the room through the Get helpers.
    ''' pRooms is kept by reference for later refreshes.
    ''' </summary>
    Public Sub FillValues(title As String, ByRef pRooms As List(Of WizardItem))
        ViewMode = ProjectSettingsViewMode.Project
        rooms = pRooms
        ignoreEvents = True
        items = New List(Of ProjectSettingsListItem)
        For Each r As WizardItem In rooms
            Dim i As New ProjectSettingsListItem
            i.ID = r.ID
            i.Name = ProjectSettingsHelper.Name(r)
            i.CladdingEnum = GetCladding(r)
            i.LightSwitchEnum = GetLightSwitch(r)
            i.AutozeroEnum = GetAutozero(r)
            i.Powersupply = GetPowerSupply(r)
            i.FlangeEnum = GetFlange(r)
            i.Accessoires = GetAccessoires(r)
            i.Material = GetMaterial(r)
            i.CommunicationInterface = GetCommunicationInterface(r)
            i.Actuator = GetActuator(r)
            items.Add(i)
        Next
        BindingSource1.DataSource = items
        ignoreEvents = False
        Modified = False
        GridControl1.RefreshDataSource()

        GridView1.RowHeight = 25
        GridView1.ViewCaptionHeight = 20
        GridView1.OptionsView.ShowViewCaption = True
        GridView1.ViewCaption = title
        ' Headers are shown in project mode, and that is where the header check boxes appear. Room
        ' mode hides them.
        GridView1.OptionsView.ShowColumnHeaders = True
        ' Resizing runs last because it uses the row count and the caption and header options set
        ' above.
        Resizing()
    End Sub

    ''' <summary>
    ''' Room mode: the rows come from GetItems for the given product list, the caption is the room
    ''' title, and column headers are hidden.
    ''' </summary>
    Public Sub FillValues(ByRef pRoom As WizardItem, ByRef pProductlist As ProjectItems)
        ViewMode = ProjectSettingsViewMode.Room
        Room = pRoom
        products = pProductlist
        items = New List(Of ProjectSettingsListItem)
        GetItems(items, products)
        ignoreEvents = True
        BindingSource1.DataSource = items
        ignoreEvents = False
        Modified = False
        GridControl1.RefreshDataSource()

        GridView1.RowHeight = 25
        GridView1.ViewCaptionHeight = 20
        GridView1.OptionsView.ShowViewCaption = True
        GridView1.ViewCaption = Room.Title
        GridView1.OptionsView.ShowColumnHeaders = False
        Resizing()
    End Sub

    ''' <summary>
    ''' Returns each column's width keyed by field name. Resizing(widths) accepts the result, so a
    ''' layout can be copied between instances.
    ''' </summary>
    Public Function GetColumnsWidth() As Dictionary(Of String, Integer)
        Dim widths As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
        For Each c As GridColumn In GridView1.Columns
            widths.Add(c.FieldName, c.Width)
        Next
        Return widths
    End Function

    ''' <summary>
    ''' Rebuilds the rows from the stored rooms or products, drops any unsaved row flags and resets
    ''' Modified. In Header mode it does nothing.
    ''' </summary>
    Public Sub RefreshView()
        If ViewMode = ProjectSettingsViewMode.Room Then
            items = New List(Of ProjectSettingsListItem)
            GetItems(items, products)
            ignoreEvents = True
            BindingSource1.DataSource = items
            ignoreEvents = False
            Modified = False
            Resizing()
        ElseIf ViewMode = ProjectSettingsViewMode.Project Then
            items = New List(Of ProjectSettingsListItem)
            For Each r As WizardItem In rooms
                Dim i As New ProjectSettingsListItem
                i.ID = r.ID
                i.Name = ProjectSettingsHelper.Name(r)
                i.CladdingEnum = GetCladding(r)
                i.LightSwitchEnum = GetLightSwitch(r)
                i.AutozeroEnum = GetAutozero(r)
                i.Powersupply = GetPowerSupply(r)
                i.FlangeEnum = GetFlange(r)
                i.Accessoires = GetAccessoires(r)
                i.Material = GetMaterial(r)
                i.CommunicationInterface = GetCommunicationInterface(r)
                i.Actuator = GetActuator(r)
                items.Add(i)
            Next

            BindingSource1.DataSource = items
            ignoreEvents = False
            Modified = False
            GridControl1.RefreshDataSource()
            Resizing()
        End If
    End Sub

    ''' <summary>
    ''' Writes back only the rows whose Modified flag is set. Each setting is applied in its own Try
    ''' block, so a ProjectSettingsException on one setting does not stop the others or the rest of
    ''' the row.
    ''' </summary>
    Public Sub PerformUpdate()
        Dim modifiedItems As List(Of ProjectSettingsListItem) = New List(Of ProjectSettingsListItem)

        For Each item As ProjectSettingsListItem In BindingSource1.List
            If item.Modified Then modifiedItems.Add(item)
        Next

        Dim exceptionList As List(Of Exception) = New List(Of Exception)()

        If modifiedItems IsNot Nothing And modifiedItems.Count > 0 Then
            Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            For Each item As ProjectSettingsListItem In modifiedItems
                ' The data is fetched by the row's ID and cast to AbstractProductData, so every
                ' modified row must stand for product data that has an order code.
                Dim d As IData = projectService.GetDataById(Of IData)(item.ID)
                Dim o As IOrderCode = CType(d, AbstractProductData).OrderCode

                Try
                    ' A setting left as Nothing means the product does not have it, so it is
                    ' skipped and the order code is left unchanged for it.
                    If item.CladdingEnum IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetCladding(CType(d, AbstractProductData).OrderCode, item.CladdingEnum.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.FlangeEnum IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetFlange(o, item.FlangeEnum.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.Material IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetMaterial(o, item.Material.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.Accessoires IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetAccessoires(o, item.Accessoires.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.Powersupply IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetPowerSupply(o, item.Powersupply.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.AutozeroEnum IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetAutozero(o, item.AutozeroEnum.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.CommunicationInterface IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetCommunicationinterface(o, item.CommunicationInterface.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.LightSwitchEnum IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetLightSwitch(o, item.LightSwitchEnum.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                Try
                    If item.Actuator IsNot Nothing Then CYSADEX.Core.ProjectSettingsHelper.SetActuator(o, item.Actuator.Value)
                Catch ex As ProjectSettingsException
                    exceptionList.Add(ex)
                End Try

                ' UpdateData runs for every modified row, including rows where some settings
                ' failed, so the settings that did apply are kept.
                projectService.UpdateData(d)
            Next

            ' One save for all modified rows, after every row has been updated. The settings that
            ' could not be applied are then shown, one line each.
            projectService.SaveProject()
            ' Example: two modified rows with three rejected settings between them give one
            ' message box listing the three exception messages.
            If exceptionList.Count > 0 Then XtraMessageBox.Show(String.Join(Environment.NewLine, exceptionList.Select(Function(ex) ex.Message)))
        End If
    End Sub

    ''' <summary>
    ''' Marks the edited row so that PerformUpdate will write it, commits the edit, and in project
    ''' mode tells listeners which room changed.
    ''' </summary>
    Private Sub CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles GridView1.CellValueChanged
        ' The row is taken from the binding source's current position, which follows the focused
        ' grid row.
        Dim Item As ProjectSettingsListItem = TryCast(BindingSource1.List(BindingSource1.Position), ProjectSettingsListItem)


        ' Columns 1 to 9 mark the row. An edit in column 0 still sets the control's Modified
        ' below, but PerformUpdate will not write that row.
        If e.Column.AbsoluteIndex = 1 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 2 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 5 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 8 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 6 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 7 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 3 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 4 Then
            Item.Modified = True
        End If

        If e.Column.AbsoluteIndex = 9 Then
            Item.Modified = True
        End If

        ' Commits the edited row to its bound item before Modified is raised, so listeners read
        ' the new value.
        GridView1.UpdateCurrentRow()

        Modified = True

        If ViewMode = ProjectSettingsViewMode.Project Then
            ' The row ID is looked up in the project again. The event is raised only when that
            ' item is a room, and it carries the column's AbsoluteIndex and the new value.
            Dim projectItem = ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(Item.ID)
            If (projectItem.TypeCode = AbstractItem.ItemType.Room) Then
                Dim roomItem = CType(projectItem, WizardItem)

                RaiseEvent ValueChanged(Me, New ValueChangedEventArgs(roomItem.ID, e.Column.AbsoluteIndex, e.Value))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting Handled suppresses the default painting of cells with no value, so settings a
    ''' product lacks appear as empty cells.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        Dim cell As GridCellInfo = CType(e.Cell, GridCellInfo)
        If e.CellValue Is Nothing Then e.Handled = True
    End Sub

    ''' <summary>
    ''' In room mode, editing is refused when the focused cell has no value.
    ''' </summary>
    Private Sub ShowEditor(sender As Object, e As CancelEventArgs) Handles GridView1.ShowingEditor
        If ViewMode = ProjectSettingsViewMode.Room Then
            If GridView1.FocusedValue Is Nothing Then e.Cancel = True
        End If
    End Sub

    Private Function IsCustomColumn(index As Integer) As Boolean
        If index = 1 Or index = 2 Or index = 3 Or index = 5 Or index = 8 Or index = 6 Or index = 7 Or index = 9 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Paints the column headers unless the view is in Header mode. Columns 1, 3, 5 and 6 get a
    ''' check box at their right edge, and the other columns get the caption only.
    ''' </summary>
    Private Sub CustomDrawColumnHeader(ByVal sender As Object, ByVal e As ColumnHeaderCustomDrawEventArgs) Handles GridView1.CustomDrawColumnHeader
        If (ViewMode = ProjectSettingsViewMode.Header) Then Exit Sub

        If e.Column IsNot Nothing Then
            Dim newBounds As Rectangle = e.Bounds
            ControlPaint.DrawBorder3D(e.Graphics, e.Bounds)
            newBounds.Inflate(-1, -1)

            ' The caption rectangle is narrowed by 25 pixels so the text does not run under the
            ' check box.
            If (e.Column.AbsoluteIndex = 1 Or e.Column.AbsoluteIndex = 5 Or e.Column.AbsoluteIndex = 6 Or e.Column.AbsoluteIndex = 3) Then
                Dim newCaptionRect As New Rectangle(e.Info.CaptionRect.X, e.Info.CaptionRect.Y, e.Info.CaptionRect.Width - 25, e.Info.CaptionRect.Height)
                e.Appearance.DrawString(e.Cache, e.Info.Caption, newCaptionRect)

                Dim point As Point = New Point()

                ' Example: a header at X 200 with VisibleWidth 120 is inflated to X 201, so the
                ' box is drawn at X 296, ten pixels below the header's top edge.
                point.X = newBounds.Location.X + e.Column.VisibleWidth - 25
                point.Y = newBounds.Location.Y + 10

                ' The stored point is refreshed on every paint, because scrolling or resizing
                ' columns moves the header. The mouse hit test relies on this position.
                If CheckBoxList.ContainsKey(e.Column.AbsoluteIndex) Then
                    CheckBoxList(e.Column.AbsoluteIndex).Point = point
                Else
                    ' The glyph size is taken once, when the entry is created, and later serves as
                    ' the clickable area.
                    CheckBoxList.Add(e.Column.AbsoluteIndex, New HeaderCheckBox(point, CheckBoxRenderer.GetGlyphSize(e.Graphics, UncheckedNormal)))
                End If

                CheckBoxRenderer.DrawCheckBox(e.Graphics, point, CheckBoxList(e.Column.AbsoluteIndex).State)

                ' The inner elements, such as sort or filter glyphs, are drawn by hand because
                ' Handled below suppresses the default header painting.
                For Each dei As DrawElementInfo In e.Info.InnerElements
                    If (dei.Visible) Then ObjectPainter.DrawObject(e.Cache, dei.ElementPainter, dei.ElementInfo)
                Next
            Else
                e.Appearance.DrawString(e.Cache, e.Info.Caption, e.Info.CaptionRect)
            End If

            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the LookUpEdit that raised the event when its popup closes.
    ''' </summary>
    Private Sub HeaderColumnClosed(sender As Object, e As EventArgs)
        CType(sender, LookUpEdit).Visible = False
    End Sub

    ''' <summary>
    ''' Hit-tests each header check box against the click. The comparisons are strict, so with a 13
    ''' pixel wide glyph at X 296 only clicks at X 297 to 308 count.
    ''' </summary>
    Private Sub HeaderColumnMouseClick(sender As Object, e As MouseEventArgs) Handles GridControl1.MouseClick
        For Each cb As KeyValuePair(Of Integer, HeaderCheckBox) In CheckBoxList
            If (cb.Value.Point.X < e.X And e.X < cb.Value.Point.X + cb.Value.Size.Width And cb.Value.Point.Y < e.Y And e.Y < cb.Value.Point.Y + cb.Value.Size.Height) Then
                If (cb.Value.State = UncheckedNormal) Then
                    cb.Value.State = CheckedNormal
                Else
                    cb.Value.State = UncheckedNormal
                End If

                ' The clicked column's state is toggled before it is passed on, so newValue is the
                ' state the box now shows.
                OnHeaderCheckBoxClicked(cb.Key, cb.Value.State = CheckedNormal)

                ' Invalidating only the clicked header repaints it with the new check state.
                GridView1.InvalidateColumnHeader(GridView1.Columns(cb.Key))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the clicked column to True or False on every row that has a value there, and marks
    ''' those rows. Rows with Nothing are left alone.
    ''' </summary>
    Private Sub OnHeaderCheckBoxClicked(index As Integer, newValue As Boolean)
        Dim service = ServiceLocator.Current.GetInstance(Of IProjectService)()

        For Each Item As ProjectSettingsListItem In BindingSource1.List
            ' The column's AbsoluteIndex is cast straight to GlobalSettingsColumns. Only the
            ' Cladding, Autozero, LightSwitch and Flange cases change rows, so other columns
            ' change nothing.
            Dim column = CType(index, GlobalSettingsColumns)

            Select Case column

                Case GlobalSettingsColumns.Cladding
                    If Item.CladdingEnum IsNot Nothing Then
                        If newValue Then
                            Item.CladdingEnum = CladdingOptions.TrueValue
                        Else
                            Item.CladdingEnum = CladdingOptions.FalseValue
                        End If

                        Item.Modified = True
                    End If
                Case GlobalSettingsColumns.Autozero
                    If Item.AutozeroEnum IsNot Nothing Then
                        If newValue Then
                            Item.AutozeroEnum = AutoZeroOptions.TrueValue
                        Else
                            Item.AutozeroEnum = AutoZeroOptions.FalseValue
                        End If

                        Item.Modified = True
                    End If
                Case GlobalSettingsColumns.LightSwitch
                    If Item.LightSwitchEnum IsNot Nothing Then
                        If newValue Then
                            Item.LightSwitchEnum = LightSwitchOptions.TrueValue
                        Else
                            Item.LightSwitchEnum = LightSwitchOptions.FalseValue
                        End If

                        Item.Modified = True
                    End If
                Case GlobalSettingsColumns.Flange
                    If Item.FlangeEnum IsNot Nothing Then
                        If newValue Then
                            Item.FlangeEnum = FlangeOptions.TrueValue
                        Else
                            Item.FlangeEnum = FlangeOptions.FalseValue
                        End If

                        Item.Modified = True
                    End If

            End Select

            ' In project mode, ValueChanged is raised for every room row, including rows the
            ' Select left unchanged because their value was Nothing.
            If ViewMode = ProjectSettingsViewMode.Project Then
                Dim projectItem = service.GetItemById(Item.ID)
                If (projectItem.TypeCode = AbstractItem.ItemType.Room) Then
                    Dim roomItem = CType(projectItem, WizardItem)

                    RaiseEvent ValueChanged(Me, New ValueChangedEventArgs(roomItem.ID, column, newValue))
                End If
            End If
        Next

        Modified = True

        ' A refresh of the data source is needed because the rows were changed directly rather
        ' than through the grid editors.
        GridControl1.RefreshDataSource()
    End Sub


    ''' <summary>
    ''' Sets one column to the same value on every row that already has a value in that column. A
    ''' value of Nothing leaves all rows unchanged.
    ''' </summary>
    Public Sub SetValueAll(column As GlobalSettingsColumns, value As Object)

        For Each Item As ProjectSettingsListItem In BindingSource1.List

            Select Case column
                Case GlobalSettingsColumns.Accessoires
                    If (Item.Accessoires IsNot Nothing) Then
                        ' The value is cast to the nullable type of that column, so the caller
                        ' must pass a value of that column's option type or Boolean.
                        Dim v = CType(value, AccessoiresOptions?)
                        If (v IsNot Nothing) Then
                            Item.Accessoires = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.Autozero
                    ' Autozero, Cladding, Flange and LightSwitch use the Boolean properties here,
                    ' while the header check boxes set the enum properties.
                    If (Item.Autozero IsNot Nothing) Then
                        Dim v = CType(value, Boolean?)
                        If (v IsNot Nothing) Then
                            Item.Autozero = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.Cladding
                    If (Item.Cladding IsNot Nothing) Then
                        Dim v = CType(value, Boolean?)
                        If (v IsNot Nothing) Then
                            Item.Cladding = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.CommunicationInterface
                    If (Item.CommunicationInterface IsNot Nothing) Then
                        Dim v = CType(value, CommunicationInterfaceOptions?)
                        If (v IsNot Nothing) Then
                            Item.CommunicationInterface = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.Flange
                    If (Item.Flange IsNot Nothing) Then
                        Dim v = CType(value, Boolean?)
                        If (v IsNot Nothing) Then
                            Item.Flange = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.LightSwitch
                    If (Item.LightSwitch IsNot Nothing) Then
                        Dim v = CType(value, Boolean?)
                        If (v IsNot Nothing) Then
                            Item.LightSwitch = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.Material
                    If (Item.Material IsNot Nothing) Then
                        Dim v = CType(value, MaterialOptions?)
                        If (v IsNot Nothing) Then
                            Item.Material = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.Powersupply
                    If (Item.Powersupply IsNot Nothing) Then
                        Dim v = CType(value, PowerSupplyOptions?)
                        If (v IsNot Nothing) Then
                            Item.Powersupply = v
                            Item.Modified = True
                        End If
                    End If
                Case GlobalSettingsColumns.Actuator
                    If (Item.Actuator IsNot Nothing) Then
                        Dim v = CType(value, Actuator?)
                        If (v IsNot Nothing) Then
                            Item.Actuator = v
                            Item.Modified = True
                        End If
                    End If

            End Select

            ' Modified is set once per row whether or not that row changed. With no rows it keeps
            ' its earlier value.
            Modified = True
        Next

        GridControl1.RefreshDataSource()
    End Sub

    ''' <summary>
    ''' Applies widths keyed by column field name, as returned by GetColumnsWidth. Each key must
    ''' name an existing column.
    ''' </summary>
    Public Sub Resizing(widths As Dictionary(Of String, Integer))
        If widths Is Nothing Then Exit Sub
        For Each p As KeyValuePair(Of String, Integer) In widths
            GridView1.Columns(p.Key).Width = p.Value
        Next
    End Sub

    ''' <summary>
    ''' Sizes the control so that every row fits without inner vertical scrolling. The width follows
    ''' the parent when there is one.
    ''' </summary>
    Public Sub Resizing()
        Dim vi As GridViewInfo = CType(GridView1.GetViewInfo(), GridViewInfo)
        ' The scroll bar state is read from the grid view's non-public scrollInfo field through
        ' reflection.
        Dim info As ScrollInfo = CType(GetType(GridView).GetField("scrollInfo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(GridView1), ScrollInfo)

        Dim width As Integer = vi.ViewRects.IndicatorWidth
        ' Example: in room mode with 4 rows of 25 pixels, a 20 pixel caption, no headers and no
        ' horizontal scroll bar, the height is 100 + 15 + 20 + 10 = 145.
        Dim height As Integer = GridView1.RowHeight * BindingSource1.List.Count + 15

        If GridView1.OptionsView.ShowViewCaption Then height += GridView1.ViewCaptionHeight
        If info.HScrollVisible Then height += info.HScrollSize
        If info.VScrollVisible Then width -= info.VScrollSize
        If GridView1.OptionsView.ShowColumnHeaders Then height += GridView1.ColumnPanelRowHeight
        height += 10

        If Parent IsNot Nothing Then
            ' With a parent, the width is the parent's width less 30. The indicator-based value
            ' above is used only without a parent.
            width = Parent.Width - 30

            Dim flp As FlowLayoutPanel = TryCast(Parent, FlowLayoutPanel)
            If flp IsNot Nothing Then
                ' Example: in an 800 pixel flow panel showing its vertical scroll bar, with
                ' VScrollSize 17, the width becomes 800 − 30 − 17 = 753.
                If flp.VerticalScroll.Visible Then width = width - info.VScrollSize
            End If
        End If

        Size = New Size(width, height)
        ' LayoutChanged makes the grid recompute its layout for the new size.
        GridView1.LayoutChanged()
    End Sub
End Class
