' A DevExpress user control that lets the user choose automatic or manual arrangement, orientation
' and spreading, and shows one of two child arrangement editors depending on whether a grid is
' used. Radio group changes are written back through the control's data bindings and then raised
' as this control's own events, and value changes from either child are forwarded as
' ArrangementValuesChanged. Callers push state in through UpdateControls, UpdateRanges and
' UpdateSystemOfUnits, which reach the children. Multi-step updates are wrapped in
' BeginUpdate/EndUpdate so the children stay hidden and layout stays suspended until the outermost
' update ends.
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Extensions

Public Class ArrangementControl2

    ''' <summary>
    ''' Nesting depth of BeginUpdate/EndUpdate; only the outermost pair hides and shows the children
    ''' and suspends and resumes layout.
    ''' </summary>
    Private _UpdateCounter As Integer
    Private _WithSlotDiffuserOptions As Boolean

#Region "Events"

    Public Event AutoArrangementStateChanged As EventHandler

    Public Event ArrangementValuesChanged As EventHandler

    Public Event OrientationChanged As EventHandler

    Public Event SpreadingChanged As EventHandler

#End Region

#Region "Properties"

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property IsAutoArrangement() As Boolean
        Get
            ' The value is whatever the radio group's selected item holds, converted to Boolean,
            ' so the item values decide which choice counts as automatic.
            Return arrangementRadioGroup.EditValue
        End Get
        Set(ByVal value As Boolean)
            arrangementRadioGroup.EditValue = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property WithSlotDiffuserOptions() As Boolean
        Set(ByVal value As Boolean)
            _WithSlotDiffuserOptions = value
            ' The slot diffuser group depends on this flag and on the arrangement mode, so it is
            ' recomputed here; e.g. options True with automatic arrangement still leaves the group
            ' disabled.
            UpdateGroupControls()
        End Set
        Get
            Return _WithSlotDiffuserOptions
        End Get
    End Property

    ''' <summary>
    ''' A plain stored flag; the tab pages only follow it when UpdateTabControl runs, for example
    ''' through UpdateControls.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property WithGrid() As Boolean

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Orientation() As Orientation
        Set(ByVal value As Orientation)
            Dim newValue As Integer = CInt(value)
            ' The enum and the stored edit value are compared as integers, so the radio group is
            ' only touched when the value actually differs.
            If newValue <> CInt(orientationRadioGroup.EditValue) Then
                orientationRadioGroup.EditValue = newValue
            End If
        End Set
        Get
            ' The radio items' values are the enum's integer values, converted back here.
            Return CType(orientationRadioGroup.EditValue, Orientation)
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Spreading() As Spreading
        Set(ByVal value As Spreading)
            Dim newValue As Integer = CInt(value)
            ' Same integer comparison as Orientation, so an unchanged value leaves the radio group
            ' untouched.
            If newValue <> CInt(spreadingRadioGroup.EditValue) Then
                spreadingRadioGroup.EditValue = newValue
            End If
        End Set
        Get
            Return CType(spreadingRadioGroup.EditValue, Spreading)
        End Get
    End Property

#End Region

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' In the designer nothing is initialized, translated or wired. Handlers are attached last,
        ' so changes made during setup are not forwarded as events.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            InitializeControls()
            UpdateLanguage()
            AddEventHandler()
        End If
    End Sub

    Private Sub InitializeControls()
        BeginUpdate()
        UpdateControls()
        UpdateTabControl()
        EndUpdate()
    End Sub

#Region "Update Control"

    ''' <summary>
    ''' Read-only state, group enabled state and tab visibility are all derived from the current
    ''' property values, so this can be called again after any of them changes.
    ''' </summary>
    Friend Sub UpdateControls()
        UpdateGridControls()
        UpdateGroupControls()
        UpdateTabControl()
    End Sub

    Private Sub UpdateGridControls()
        ' Both children become read-only while automatic arrangement is selected, whichever one is
        ' visible.
        arrangementWithGridControl.SetReadonly(IsAutoArrangement)
        arrangementWithoutGridControl.SetReadonly(IsAutoArrangement)
    End Sub

    Private Sub UpdateGroupControls()
        slotDiffusersControlGroup.Enabled = WithSlotDiffuserOptions And Not Me.IsAutoArrangement
    End Sub

    Private Sub UpdateTabControl()
        ' Exactly one page is visible: WithGrid True shows the grid page and hides the other.
        withGridTabPage.PageVisible = Me.WithGrid
        withoutGridTabPage.PageVisible = Not WithGrid
    End Sub

#End Region

#Region "Update Control Info"

    ''' <summary>
    ''' Applies externally supplied state. The bindings named WithGrid and WithSlotDiffuserOptions
    ''' must exist, because each value is written to the data source right after it is set and
    ''' before the children are refreshed.
    ''' </summary>
    Friend Sub UpdateControls(ByVal grid As Boolean, ByVal orientation As Orientation, ByVal spreading As Spreading, ByVal withOptions As Boolean, ByVal infoText As String)
        Me.BeginUpdate()
        Me.WithGrid = grid
        DataBindings("WithGrid").WriteValue()
        Me.WithSlotDiffuserOptions = withOptions
        DataBindings("WithSlotDiffuserOptions").WriteValue()
        UpdateControls()
        ' Only the child that matches the current grid mode receives orientation, spreading and
        ' info text; the hidden child keeps its earlier values.
        If WithGrid Then
            arrangementWithGridControl.UpdateControls(orientation, spreading, withOptions)
            arrangementWithGridControl.UpdateTotalLengthInfoLabel(infoText, withOptions)
        Else
            arrangementWithoutGridControl.UpdateControls(orientation, spreading, withOptions)
            arrangementWithoutGridControl.UpdateTotalLengthInfoLabel(infoText, withOptions)
        End If
        EndUpdate()
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' RemoveEventHandler detaches exactly these five handlers, so the two lists must change
    ''' together.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler arrangementWithGridControl.ArrangementValuesChanged, AddressOf OnWithGridArrangementValuesChanged
        AddHandler arrangementWithoutGridControl.ArrangementValuesChanged, AddressOf OnWithoutGridArrangementValuesChanged
        AddHandler orientationRadioGroup.SelectedIndexChanged, AddressOf OnOrientationRadioIndexChanged
        AddHandler spreadingRadioGroup.SelectedIndexChanged, AddressOf OnSpreadingRadioIndexChanged
        AddHandler arrangementRadioGroup.SelectedIndexChanged, AddressOf OnAutoArragementRadioGroupChanged
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler arrangementWithGridControl.ArrangementValuesChanged, AddressOf OnWithGridArrangementValuesChanged
        RemoveHandler arrangementWithoutGridControl.ArrangementValuesChanged, AddressOf OnWithoutGridArrangementValuesChanged
        RemoveHandler orientationRadioGroup.SelectedIndexChanged, AddressOf OnOrientationRadioIndexChanged
        RemoveHandler spreadingRadioGroup.SelectedIndexChanged, AddressOf OnSpreadingRadioIndexChanged
        RemoveHandler arrangementRadioGroup.SelectedIndexChanged, AddressOf OnAutoArragementRadioGroupChanged
    End Sub

    Private Sub OnAutoArragementRadioGroupChanged(sender As Object, e As EventArgs)
        ' The bound source is updated before the event is raised, so listeners reading it already
        ' see the new selection.
        Me.DataBindings("IsAutoArrangement").WriteValue()
        RaiseEvent AutoArrangementStateChanged(Me, New EventArgs())
    End Sub

    Private Sub OnOrientationRadioIndexChanged(sender As System.Object, e As System.EventArgs)
        Me.DataBindings("Orientation").WriteValue()
        RaiseEvent OrientationChanged(Me, New EventArgs)
    End Sub

    Private Sub OnSpreadingRadioIndexChanged(sender As System.Object, e As System.EventArgs)
        Me.DataBindings("Spreading").WriteValue()
        RaiseEvent SpreadingChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Both children raise the same outer event, so listeners can tell the source apart only
    ''' through WithGrid.
    ''' </summary>
    Private Sub OnWithGridArrangementValuesChanged(sender As System.Object, e As System.EventArgs)
        RaiseEvent ArrangementValuesChanged(Me, New EventArgs)
    End Sub

    Private Sub OnWithoutGridArrangementValuesChanged(sender As System.Object, e As System.EventArgs)
        RaiseEvent ArrangementValuesChanged(Me, New EventArgs)
    End Sub

#End Region

#Region "Update Language"

    Friend Sub UpdateLanguage()
        ' The same designer guard as in Me_Load, because this Friend method can also be called
        ' from outside.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            UpdateLanguageArragementRadioGroup()
            UpdateLanguageOrientationRadioGroup()
            UpdateLanguageSpreadingRadioGroup()
            UpdateLanguageTabPages()
            arrangementWithGridControl.UpdateLanguage()
            arrangementWithoutGridControl.UpdateLanguage()
        End If
    End Sub

    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then Return text
        ' The translation service is looked up through the service locator on every call.
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService).Translate(text)
    End Function

    Private Sub UpdateLanguageTabPages()
        ' Placeholders are stripped from the translated template; e.g. an untranslated "with {0}
        ' {1} grid" becomes "with grid".
        withGridTabPage.Text = Translate("with {0} {1} grid").Replace("{0} ", "").Replace("{1} ", "")
        withoutGridTabPage.Text = Translate("without grid")
        slotDiffusersControlGroup.Text = Translate("Slot diffusers")
    End Sub

    Private Sub UpdateLanguageOrientationRadioGroup()
        lcOrientation.Text = Translate("Orientation")
        Dim radioGroupItems = orientationRadioGroup.Properties.Items

        ' Items are addressed by index, so each radio group needs at least two items in this
        ' order.
        radioGroupItems.Item(0).Description = Translate("Widthwise")
        radioGroupItems.Item(1).Description = Translate("Lengthwise")
    End Sub

    Private Sub UpdateLanguageSpreadingRadioGroup()
        lcSpreading.Text = Translate("Spreading")
        Dim radioGroupItems = spreadingRadioGroup.Properties.Items

        radioGroupItems.Item(0).Description = Translate("Continuous")
        radioGroupItems.Item(1).Description = Translate("Discrete")
    End Sub

    Private Sub UpdateLanguageArragementRadioGroup()
        Dim radioGroupItems = arrangementRadioGroup.Properties.Items

        radioGroupItems.Item(0).Description = Translate("Automatic arrangement")
        radioGroupItems.Item(1).Description = Translate("Manual arrangement")
    End Sub

#End Region

#Region "Update Ranges"

    Public Sub UpdateRanges(wizardResults As WizardResults)
        ' Updating both children inside one batch keeps them hidden until both have their new
        ' ranges.
        BeginUpdate()
        arrangementWithGridControl.UpdateRanges(wizardResults)
        arrangementWithoutGridControl.UpdateRanges(wizardResults)
        EndUpdate()
    End Sub

#End Region

#Region "Begin/EndUpdate"

    Private Sub BeginUpdate()
        ' With nested updates, e.g. UpdateRanges inside another update, the counter reaches 2 and
        ' this returns early; only the outer call hides the children.
        _UpdateCounter += 1
        If _UpdateCounter > 1 Then Return
        arrangementWithGridControl.Visible = False
        arrangementWithoutGridControl.Visible = False
        SuspendLayout()
    End Sub

    Private Sub EndUpdate()
        _UpdateCounter -= 1
        ' The counter must fall back to 0 before the children reappear. Both are made visible, but
        ' the tab pages still decide which one is shown.
        If _UpdateCounter > 0 Then Return
        arrangementWithGridControl.Visible = True
        arrangementWithoutGridControl.Visible = True
        ResumeLayout()
    End Sub

#End Region

#Region "Update units"

    Public Sub UpdateSystemOfUnits(ByVal systemOfUnits As Core.CYSADEXGlobalization.SystemOfUnits)
        ' Both children receive the unit system whichever tab is visible, so switching grid mode
        ' later shows consistent units.
        arrangementWithGridControl.UpdateSystemOfUnits(systemOfUnits)
        arrangementWithoutGridControl.UpdateSystemOfUnits(systemOfUnits)
    End Sub

#End Region

End Class
