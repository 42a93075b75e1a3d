' Shows a project's settings as a project overview plus one overview row per room, and lets the
' user save or revert edited values. ShowGlobalSettings is the entry point: it seeds default
' settings, binds the buttons, picks the room items whose wizard is "LabControl", and builds one
' ProjectSettingsOverview per room through CreateRooms. Every child view and both action buttons
' are bound to ModifiedCurrentValues through BindingSourceWizard, so one shared flag enables
' saving and reverting. Resizing then keeps the header, the project view and all room views
' aligned on the first room view's column widths. RoomViews maps each room Id to its view, so
' edits made in the project view reach the matching room.
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator
Imports DevExpress.XtraSplashScreen
Public Class ProjectSettingsOverviewUserControl

    ''' <summary>
    ''' Set by ShowGlobalSettings and read later by CreateRooms for the title, so ShowGlobalSettings
    ''' must run before any other member that uses it.
    ''' </summary>
    Dim project As ProjectItem
    Dim ItemList As List(Of WizardItem)
    ''' <summary>
    ''' Rebuilt on each CreateRooms call and keyed by WizardItem.Id. RoomValueChanged and the save
    ''' and revert paths go through it, so they need CreateRooms to have run first.
    ''' </summary>
    Private RoomViews As Dictionary(Of Guid, ProjectSettingsOverview)
    ''' <summary>
    ''' Pool of room views indexed in the same order as ItemList. Resizing and CreateRooms both rely
    ''' on that positional match.
    ''' </summary>
    Private ViewList As List(Of ProjectSettingsOverview)

    Private _ModifiedCurrentValues As Boolean

    ''' <summary>
    ''' Acts as a latch: the setter can only turn the flag from False to True, so child bindings can
    ''' raise it but never clear it. Only save, revert and update reset it, by writing the backing
    ''' field directly.
    ''' </summary>
    Public Property ModifiedCurrentValues As Boolean
        Get
            Return _ModifiedCurrentValues
        End Get
        Set(value As Boolean)
            If _ModifiedCurrentValues = False Then
                _ModifiedCurrentValues = value
            End If
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeControls()

        ' Everything below needs runtime services and bindings, so it is skipped when
        ' EnvironmentHelper reports the development environment.
        If EnvironmentHelper.InDevelopmentEnvironment = False Then
            ' Initialize Overview
            ProjectSettingsOverviewProject.Init()

            ' Databinding for Save&Revert-Buttons
            BindingSourceCurrentValues.DataSource = ModifiedCurrentValues
            ' With the wizard source pointing at this control, the Enabled bindings below follow
            ' ModifiedCurrentValues. Both buttons stay disabled until a child view raises the
            ' flag.
            BindingSourceWizard.DataSource = Me
            ' Bindings are cleared before being added because this runs on every
            ' ShowGlobalSettings call. Adding "Enabled" a second time on the same control would
            ' fail.
            WizardHeadlineCurrentValues.frmActionButtons.AcceptChangesButton.DataBindings.Clear()
            WizardHeadlineCurrentValues.frmActionButtons.AcceptChangesButton.DataBindings.Add("Enabled", BindingSourceWizard, "ModifiedCurrentValues", False, DataSourceUpdateMode.OnPropertyChanged)
            WizardHeadlineCurrentValues.frmActionButtons.RevertChangesButton.DataBindings.Clear()
            WizardHeadlineCurrentValues.frmActionButtons.RevertChangesButton.DataBindings.Add("Enabled", BindingSourceWizard, "ModifiedCurrentValues", False, DataSourceUpdateMode.OnPropertyChanged)

            Translate()
        End If
    End Sub

    Private Sub Translate()
        If EnvironmentHelper.InDevelopmentEnvironment = False Then
            ' Resolved on each call rather than cached, like the other service lookups in this
            ' control.
            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            ' Translate UI
            WizardHeadlineCurrentValues.HeaderLabel = translatingService.Translate("Current Values")
            WizardHeadlineCurrentValues.WizardName = translatingService.Translate("This is the list of the configured products in the project.")
            ' Tab 0 holds the project overview and tab 1 holds the rooms. Resizing measures tab 1
            ' by the same indexes.
            XtraTabControl1.TabPages(0).Text = translatingService.Translate("Project Overview")
            XtraTabControl1.TabPages(1).Text = translatingService.Translate("Room Overview")

            ' Update header
            ProjectSettingsOverviewScrollableHeader.Init()
        End If
    End Sub

    ''' <summary>
    ''' Loads the given project into the control while a wait form is shown. The Finally block
    ''' restores the cursor and closes and disposes the splash manager even when loading throws.
    ''' </summary>
    Public Sub ShowGlobalSettings(ByVal pItem As ProjectItem)

        Dim splashScreenManagerNew As DevExpress.XtraSplashScreen.SplashScreenManager = New DevExpress.XtraSplashScreen.SplashScreenManager(Nothing, GetType(CYSADEX.Core.Forms.WaitForm), True, True)
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Try
            Me.Cursor = Cursors.WaitCursor
            splashScreenManagerNew.ShowWaitForm()
            splashScreenManagerNew.SetWaitFormCaption(translatingService.Translate("Please wait…"))

            project = pItem
            ' A project without settings receives one empty ProjectSetting per LabControlParts
            ' entry, keyed by the entry's name. Six keys are added, so later lookups by part name
            ' find an entry.
            If project.Settings.Count = 0 Then
                project.Settings.Add(ProjectSetting.LabControlParts.Communication.ToString(), New ProjectSetting)
                project.Settings.Add(ProjectSetting.LabControlParts.Hardware.ToString(), New ProjectSetting)
                project.Settings.Add(ProjectSetting.LabControlParts.UserInterface.ToString(), New ProjectSetting)
                project.Settings.Add(ProjectSetting.LabControlParts.Modules.ToString(), New ProjectSetting)
                project.Settings.Add(ProjectSetting.LabControlParts.Other.ToString(), New ProjectSetting)
                project.Settings.Add(ProjectSetting.LabControlParts.DeviceDB.ToString(), New ProjectSetting)
            End If

            InitializeControls()

            ' A fresh pool is built on every load, so CreateRooms always creates all room views
            ' here.
            ViewList = New List(Of ProjectSettingsOverview)
            ItemList = New List(Of WizardItem)

            ItemList.Clear()

            Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)
            ' Keeps only the wizard items whose wizard data, looked up by item Id through the
            ' project service, is named "LabControl". Each kept item becomes one room.
            ItemList = ProjectSettingsHelper.GetWizardItems(project.Items).Where(Function(item) projectService.GetDataById(Of IWizardData)(item.Id).WizardName.Equals("LabControl")).ToList

            ' CreateRooms
            CreateRooms()
            ' Called directly so the new views get their widths at once, without waiting for a
            ' resize event.
            Resizing(Nothing, Nothing)

        Finally
            Me.Cursor = Cursors.Default
            splashScreenManagerNew.CloseWaitForm()
            splashScreenManagerNew.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The project view reports a change with a room Guid, a column and a value. The matching room
    ''' view then applies that value across the column.
    ''' </summary>
    Private Sub RoomValueChanged(sender As Object, e As ProjectSettingsHelper.ValueChangedEventArgs) Handles ProjectSettingsOverviewProject.ValueChanged
        If RoomViews(e.Guid) IsNot Nothing Then
            RoomViews(e.Guid).SetValueAll(e.SelectedColumn, e.Value)
        End If
    End Sub

    Private Sub CreateRooms()
        ProjectSettingsOverviewScrollableHeader.Init()
        Dim counter As Integer = 0
        ' Creates views only when the pool is smaller than the room list. Each new view gets its
        ' Modified binding before Init.
        If ViewList.Count < ItemList.Count Then
            For i As Integer = 0 To ItemList.Count - ViewList.Count
                Dim projectSettingsOverview As New ProjectSettingsOverview
                projectSettingsOverview.DataBindings.Clear()
                projectSettingsOverview.DataBindings.Add("Modified", BindingSourceWizard, "ModifiedCurrentValues", False, DataSourceUpdateMode.OnPropertyChanged)
                projectSettingsOverview.Init()
                ViewList.Add(projectSettingsOverview)
            Next
        End If

        RoomViews = New Dictionary(Of Guid, ProjectSettingsOverview)

        ' The panel's current controls are copied to a list first, because the collection is
        ' cleared before they are disposed.
        Dim oldRoomViews As List(Of Control) = flowLayoutPanelRooms.Controls.Cast(Of Control)().ToList()
        flowLayoutPanelRooms.Controls.Clear()
        For Each oldRoomView As Control In oldRoomViews
            oldRoomView.Dispose()
        Next

        ProjectSettingsOverviewProject.DataBindings.Clear()
        ProjectSettingsOverviewProject.DataBindings.Add("Modified", BindingSourceWizard, "ModifiedCurrentValues", False, DataSourceUpdateMode.OnPropertyChanged)
        ProjectSettingsOverviewProject.FillValues(project.Title, ItemList)

        For Each item As WizardItem In ItemList
            ' Each room Id is paired with the view at the same position, so ItemList order decides
            ' which view shows which room.
            RoomViews.Add(item.Id, ViewList(counter))

            ViewList(counter).Margin = New Padding(0, 0, 0, 0)
            ViewList(counter).Padding = New Padding(0, 0, 0, 0)

            ' Wheel events on a room view are routed to OnMouseWheelEvent.
            AddHandler ViewList(counter).MouseWheel, AddressOf OnMouseWheelEvent

            flowLayoutPanelRooms.Controls.Add(ViewList(counter))
            ViewList(counter).FillValues(item, item.Items)
            counter += 1
        Next
    End Sub

    ''' <summary>
    ''' Moving focus to the panel lets the panel scroll when the wheel is turned over a child view,
    ''' rather than the child taking the input.
    ''' </summary>
    Private Sub OnMouseWheelEvent(sender As Object, e As MouseEventArgs) Handles flowLayoutPanelRooms.MouseWheel
        flowLayoutPanelRooms.Focus()
    End Sub

    ''' <summary>
    ''' Layout is recomputed each time the control becomes visible, so a hidden control catches up
    ''' with size changes.
    ''' </summary>
    Private Sub PerformResize() Handles MyBase.VisibleChanged
        If Me.Visible = True Then
            Resizing(Nothing, Nothing)
        End If
    End Sub

    Private Sub Resizing(sender As Object, e As EventArgs) Handles Me.Resize, Me.Scroll, flowLayoutPanelRooms.Resize, flowLayoutPanelRooms.Scroll
        Dim counter As Integer = 0
        Dim scrollbarwidth As Integer = 0
        ' Five pixels are reserved when tab 1 shows a vertical scrollbar.
        If XtraTabControl1.TabPages(1).VerticalScroll.Visible = True Then
            scrollbarwidth = 5
        End If
        XtraTabControl1.TabPages(0).BackColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        XtraTabControl1.TabPages(1).BackColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        ' Example: a tab width of 1300 with the scrollbar visible gives 1300 - 5 - 15 = 1280. That
        ' is above the 1225 minimum, so the header and the panel both take 1280.
        Dim norm_width As Integer = XtraTabControl1.TabPages(1).Width - scrollbarwidth - 15
        ProjectSettingsOverviewScrollableHeader.MinimumSize = New Size(1225, 0)
        flowLayoutPanelRooms.MinimumSize = New Size(1225, 0)

        If ProjectSettingsOverviewScrollableHeader.MinimumSize.Width > norm_width Then
            ProjectSettingsOverviewScrollableHeader.Width = ProjectSettingsOverviewScrollableHeader.MinimumSize.Width
        Else
            ProjectSettingsOverviewScrollableHeader.Size = New Size(norm_width, ProjectSettingsOverviewScrollableHeader.Height)
        End If

        ' The panel test adds 10 to the width. For example, norm_width 1000 gives 1225 > 1010, so
        ' the panel is asked for 1215.
        If flowLayoutPanelRooms.MinimumSize.Width > norm_width + 10 Then
            flowLayoutPanelRooms.Width = flowLayoutPanelRooms.MinimumSize.Width - 10
        Else
            flowLayoutPanelRooms.Size = New Size(norm_width, flowLayoutPanelRooms.Height)
        End If

        ProjectSettingsOverviewScrollableHeader.Height = 36
        ' The panel fills tab 1 below the fixed 36-pixel header, leaving a 25-pixel bottom margin.
        flowLayoutPanelRooms.Height = XtraTabControl1.TabPages(1).Height - ProjectSettingsOverviewScrollableHeader.Height - 25

        For Each Item As Control In flowLayoutPanelRooms.Controls
            ' Each room view is 17 pixels narrower than the panel and is pinned to its left edge.
            Item.Width = flowLayoutPanelRooms.Width - 17
            Item.Left = 0
        Next

        If ItemList IsNot Nothing AndAlso ItemList.Count > 0 Then
            counter = 0
            ' The first room view's column widths are the reference for the header, the project
            ' view and every room view, which keeps the columns aligned. Without rooms there is
            ' no room view and the widths stay as they are.
            Dim widthDict = ViewList(0).GetColumnsWidth
            ProjectSettingsOverviewScrollableHeader.Resizing(widthDict)
            ProjectSettingsOverviewProject.Resizing(widthDict)

            For Each item As WizardItem In ItemList
                ' Relies on ViewList holding at least as many views as ItemList holds items, which
                ' CreateRooms ensures.
                ViewList(counter).Resizing(widthDict)
                counter += 1
            Next
        End If

        If flowLayoutPanelRooms.Width > XtraTabControl1.TabPages(1).Size.Width Then
            flowLayoutPanelRooms.VerticalScroll.Enabled = True
        End If

        WizardHeadlineCurrentValues.Left = XtraTabControl1.Left
        WizardHeadlineCurrentValues.Width = XtraTabControl1.Width

        flowLayoutPanelRooms.Refresh()

    End Sub

    ''' <summary>
    ''' Routes the headline's accept and revert buttons to saving or reverting the current values.
    ''' </summary>
    Private Sub WizardHeadlineCurrentValues_ActionSelected(sender As Object, e As ActionButtons.ActionSelectedEventArgs) Handles WizardHeadlineCurrentValues.ActionSelected
        Select Case e.SelectedAction
            Case ActionButtons.ButtonAction.AcceptChanges
                SaveCurrentValues()
            Case ActionButtons.ButtonAction.RevertChanges
                RevertCurrentValues()
        End Select
    End Sub

    Private Sub SaveCurrentValues()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim splashScreenManagerNew As DevExpress.XtraSplashScreen.SplashScreenManager = New DevExpress.XtraSplashScreen.SplashScreenManager(Nothing, GetType(CYSADEX.Core.Forms.WaitForm), False, False)
        Try
            Me.Cursor = Cursors.WaitCursor
            splashScreenManagerNew.ShowWaitForm()
            splashScreenManagerNew.SetWaitFormCaption(translatingService.Translate("Please wait…"))

            ' PerformUpdate already clears the flag. It is cleared again here before the views are
            ' refreshed, so the bound buttons end up disabled.
            PerformUpdate()
            'Set ModifiedCurrentValues = False so accept and reverChanges Button will lock
            _ModifiedCurrentValues = False
            For Each item In RoomViews.Values
                item.RefreshView()
            Next
            ProjectSettingsOverviewProject.RefreshView()
        Finally
            Me.Cursor = Cursors.Default
            splashScreenManagerNew.CloseWaitForm()
            splashScreenManagerNew.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Writes nothing back. It clears the flag and calls RefreshView on every room view and on the
    ''' project view.
    ''' </summary>
    Public Sub RevertCurrentValues()
        Try
            Me.Cursor = Cursors.WaitCursor
            _ModifiedCurrentValues = False
            For Each item In RoomViews.Values
                item.RefreshView()
            Next
            ProjectSettingsOverviewProject.RefreshView()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks every room view in RoomViews to update. The project view is not included in this loop.
    ''' </summary>
    Public Sub PerformUpdate()
        Try
            Me.Cursor = Cursors.WaitCursor
            _ModifiedCurrentValues = False
            For Each item In RoomViews.Values
                item.PerformUpdate()
            Next

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


End Class
