' Edits one room's lab-control wizard data in a DevExpress user control. RefreshBindings disposes
' the previous binding object and BindingSource, builds a new source around the given
' RoomPanelDatabinding and binds each editor to one of its properties; numeric inputs and check
' boxes bind one way only. The Load handler then enables, disables or hides editors according to
' the Is…Enabled and Is…Visible flags of that same object, so RefreshBindings must run before the
' control loads, or Load fails on a null _bindingData. The constructor subscribes to language,
' unit-system and item-title notifications.
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.LabControl.Data
Imports DevExpress.XtraEditors

Partial Public Class RoomPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAssistentPanel(Of RoomPanelDatabinding)

#Region "Attributes"
    ''' <summary>
    ''' Current binding object; RefreshBindings disposes it and replaces it, and the Load handler
    ''' reads its enable and visibility flags.
    ''' </summary>
    Private WithEvents _bindingData As RoomPanelDatabinding
    Private WithEvents _SystemTemplate As SystemData = SystemData.EASYLAB
    Private WithEvents _ControlTypeTemplate As ControlTypeData = ControlTypeData.INPUT
    Private myRessourcesDisposed As Boolean = False
#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

        If notificationService IsNot Nothing Then
            notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            notificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
            notificationService.AddSubscriber(Of ItemTitleChangedMessage)(AddressOf OnRoomnameChanged)
        End If
    End Sub

    ''' <summary>
    ''' Only stores the wizard data in _assistentData.
    ''' </summary>
    Public Sub SetRoomAssistentData(ByVal assistentData As LabControlWizardData) Implements IAssistentPanelBase.SetRoomAssistentData
        _assistentData = assistentData
    End Sub
#End Region

#Region "Refresh Bindings"

    ''' <summary>
    ''' Each control's old binding is cleared before a new one is added, because WinForms throws
    ''' when a second binding targets the same control property. The objects being disposed are the
    ''' ones that still feed those old bindings.
    ''' </summary>
    Public Sub RefreshBindings(ByVal dataBinding As RoomPanelDatabinding) Implements IAssistentPanel(Of RoomPanelDatabinding).RefreshBindings
        'Put current data to bindingSource
        If _bindingData IsNot Nothing Then _bindingData.Dispose()
        If _bindingSource IsNot Nothing Then _bindingSource.Dispose()
        ' Clears bindings on the user control itself, which are separate from the bindings on its
        ' child editors.
        MyBase.DataBindings.Clear()

        _bindingData = dataBinding
        ' Must run before any Add call below, because those calls bind to the new _bindingSource.
        initDatabinding()


        txeShortDescription.DataBindings.Clear()
        ' The text fields and the comment memo keep the default update mode, so the user's edits
        ' are written back to the binding object.
        txeShortDescription.DataBindings.Add("Text", _bindingSource, "ShortDescription")

        txeLongDescription.DataBindings.Clear()
        txeLongDescription.DataBindings.Add("Text", _bindingSource, "LongDescription")

        Me.SetComboContent(_bindingData.CurrentSystem, SystemData.DefaultValue, SystemData.Values, lueSystems, "CurrentSystem", "Description")
        Me.SetComboContent(_bindingData.CurrentControlType, ControlTypeData.DefaultValue, ControlTypeData.Values, lueControlTypes, "CurrentControlType", "Description")


        inpRoomHeight.DataBindings.Clear()
        ' DataSourceUpdateMode.Never makes this binding one way: source values are shown, but
        ' edits in the input are not written back through the binding.
        inpRoomHeight.DataBindings.Add("InternalValue", _bindingSource, "RoomHeight", False, DataSourceUpdateMode.Never)
        inpRoomSize.DataBindings.Clear()
        inpRoomSize.DataBindings.Add("InternalValue", _bindingSource, "RoomSize", False, DataSourceUpdateMode.Never)

        inpDinExhaust.DataBindings.Clear()
        inpDinExhaust.DataBindings.Add("InternalValue", _bindingSource, "DinExhaust", False, DataSourceUpdateMode.Never)
        inpPlannedExhaustSupply.DataBindings.Clear()
        inpPlannedExhaustSupply.DataBindings.Add("InternalValue", _bindingSource, "PlannedExhaustSupply", False, DataSourceUpdateMode.Never)
        inpOverflow.DataBindings.Clear()
        inpOverflow.DataBindings.Add("InternalValue", _bindingSource, "Overflow", False, DataSourceUpdateMode.Never)
        inpMinimumRoomExhaust.DataBindings.Clear()
        inpMinimumRoomExhaust.DataBindings.Add("InternalValue", _bindingSource, "MinimumRoomExhaust", False, DataSourceUpdateMode.Never)

        mmeDinDeviationComment.DataBindings.Clear()
        mmeDinDeviationComment.DataBindings.Add("Text", _bindingSource, "UserComment")
        chkSimultaneousnessControl.DataBindings.Clear()
        chkSimultaneousnessControl.DataBindings.Add("Checked", _bindingSource, "SimultaneousnessControl", False, DataSourceUpdateMode.Never)
        chkExhaustBalanceOptimization.DataBindings.Clear()
        chkExhaustBalanceOptimization.DataBindings.Add("Checked", _bindingSource, "ExhaustBalanceOptimization", False, DataSourceUpdateMode.Never)
        chkDisplayEmerge.DataBindings.Clear()
        chkDisplayEmerge.DataBindings.Add("Checked", _bindingSource, "DisplayEmerge", False, DataSourceUpdateMode.Never)

        chkRoomPressureControl.DataBindings.Clear()
        chkRoomPressureControl.DataBindings.Add("Checked", _bindingSource, "RoomPressureControl", False, DataSourceUpdateMode.Never)
        chkDisplayStandby.DataBindings.Clear()
        chkDisplayStandby.DataBindings.Add("Checked", _bindingSource, "DisplayStandby", False, DataSourceUpdateMode.Never)
        inpRoomPressure.DataBindings.Clear()
        inpRoomPressure.DataBindings.Add("InternalValue", _bindingSource, "RoomPressure", False, DataSourceUpdateMode.Never)
        inpStandbyExhaustSupply.DataBindings.Clear()
        inpStandbyExhaustSupply.DataBindings.Add("InternalValue", _bindingSource, "StandbyExhaustSupply", False, DataSourceUpdateMode.Never)
        inpEmergeExhaust.DataBindings.Clear()
        inpEmergeExhaust.DataBindings.Add("InternalValue", _bindingSource, "EmergeExhaustSupply", False, DataSourceUpdateMode.Never)
        inpFactor.DataBindings.Clear()
        inpFactor.DataBindings.Add("InternalValue", _bindingSource, "Factor", False, DataSourceUpdateMode.Never)
        inpAllowedTotalExhaust.DataBindings.Clear()
        inpAllowedTotalExhaust.DataBindings.Add("InternalValue", _bindingSource, "AllowedTotalExhaust", False, DataSourceUpdateMode.Never)

        inpVolumeFlowShear.DataBindings.Clear()
        inpVolumeFlowShear.DataBindings.Add("InternalValue", _bindingSource, "VolumeFlowShear", False, DataSourceUpdateMode.Never)

        'Add event handling
        InitialBinding()
    End Sub

    ''' <summary>
    ''' Called when the panel becomes active; it puts the cursor in the short description field.
    ''' </summary>
    Public Sub Activate() Implements IAssistentPanelBase.Activate
        txeShortDescription.Focus()
    End Sub

    ''' <summary>
    ''' Nothing needs to be undone when the panel is left.
    ''' </summary>
    Public Sub Deactivate() Implements IAssistentPanelBase.Deactivate
    End Sub

    ''' <summary>
    ''' Wraps _bindingData in a fresh BindingSource. If no system is chosen yet, it takes the system
    ''' of the first room found in the project tree. For example, if the first wizard item holds a
    ''' room whose System is set, that value becomes CurrentSystem. If no room is found,
    ''' CurrentSystem stays Nothing.
    ''' </summary>
    Private Sub initDatabinding()
        _bindingSource = New BindingSource
        _bindingSource.DataSource = _bindingData

        If _bindingData.CurrentSystem Is Nothing Then
            Dim pjService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim projectItem As ProjectItem = pjService.GetProjectItem()
            Dim roomData = findFirstRoomData(projectItem.Items)
            If roomData IsNot Nothing Then
                _bindingData.CurrentSystem = roomData.System
            End If
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search in collection order. A WizardItem with LabControlWizardData returns that
    ''' data's Room at once. Otherwise, including a wizard item without data, the search descends
    ''' into the item's children before moving to the next sibling. It returns Nothing when the
    ''' whole subtree holds no such data.
    ''' </summary>
    Private Function findFirstRoomData(ByVal items As ProjectItems) As RoomData
        Dim pjService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        For Each item As AbstractItem In items
            Dim wizard = TryCast(item, WizardItem)
            If (wizard IsNot Nothing) Then
                Dim wData = pjService.GetDataById(Of LabControlWizardData)(wizard.Id)
                If (wData IsNot Nothing)
                    Return wData.Room
                End If
            End If
            Dim roomData = findFirstRoomData(item.Items)
            If roomData IsNot Nothing
                Return roomData
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows or hides both the content and the caption of a layout item. Each property is assigned
    ''' only when its value actually changes.
    ''' </summary>
    Private Sub SetVisibilityOf(ByVal control As DevExpress.XtraLayout.LayoutControlItem, Byval visible As Boolean)
        SetContentVisibilityOf(control, visible)
        If control.TextVisible = visible Then
            Return
        End If
        control.TextVisible = visible
    End Sub

    Private Sub SetContentVisibilityOf(ByVal control As DevExpress.XtraLayout.LayoutControlItem, Byval visible As Boolean)
        If control.ContentVisible = visible Then
            Return
        End If
        control.ContentVisible = visible
    End Sub

    ''' <summary>
    ''' Keeps the layout item itself in the layout (Always) and toggles only its caption and
    ''' content. The item's slot stays in place while its controls appear or disappear.
    ''' </summary>
    Private Sub SetLayoutControlVisibility(ByVal control As DevExpress.XtraLayout.LayoutControlItem, ByVal visibilityOfChildControl As Boolean)
        control.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        SetVisibilityOf(control, visibilityOfChildControl)
    End Sub

    ''' <summary>
    ''' Reads _bindingData directly, so it depends on RefreshBindings having been called first.
    ''' </summary>
    Private Sub RoomsPanel_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        ' Applies the localized texts once at load, the same way the LanguageChanged notification
        ' does later.
        OnLanguageChanged(Nothing)

        ' LEW Spez V: einseh- und editierbar
        Me.lueSystems.Enabled = Me._bindingData.IsSystemsEnabled

        Me.chkDisplayEmerge.Enabled = Me._bindingData.IsDisplayEmergeEnabled

        ' The allowed-total-exhaust item stays in the layout; only its caption and editor follow
        ' the flag.
        Me.SetLayoutControlVisibility(Me.lciAllowedTotalExhaust, Me._bindingData.IsAllowedTotalExhaustVisible)

        ' LEW Spez VIII: einseh- und editierbar 
        Me.chkExhaustBalanceOptimization.Enabled = Me._bindingData.IsExhaustBalanceOptimizationEnabled
        ' One flag controls both the check box item and its info item, so they appear and
        ' disappear together.
        Me.lciExhaustBalanceOptimization.Visibility = If(Me._bindingData.IsExhaustBalanceOptimizationVisible, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
        Me.lciInfoExhaustBalanceOptimization.Visibility = If(Me._bindingData.IsExhaustBalanceOptimizationVisible, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
        ' LEW Spez VIIIb: einseh- und editierbar 
        Me.chkSimultaneousnessControl.Enabled = Me._bindingData.IsSimultaneousnessControlEnabled

        ' LEW Spez XVI: Anzeige Kurzschlußluftvolumenstrom
        Me.lciVolumeFlowShear.Visibility = Me._bindingData.IsVolumeFlowShearVisible

        ' LEW Spez XVII: einseh- und editierbar
        Me.inpRoomPressure.Enabled = Me._bindingData.IsRoomPressureEnabled
        Me.inpEmergeExhaust.Enabled = Me._bindingData.IsEmergeExhaustEnabled
        Me.inpStandbyExhaustSupply.Enabled = Me._bindingData.IsStandbyExhaustSupplyEnabled
        ' LEW Spez XVIII: einseh- und editierbar
        Me.inpMinimumRoomExhaust.Enabled = Me._bindingData.IsMinimumRoomExhaustEnabled
        ' LEW Spez XIX: einseh- und editierbar
        Me.inpFactor.Enabled = Me._bindingData.IsFactorEnabled

        ' LEW Spez XXII: einsehbar und "EASYLAB" wahlfrei
        Me.lueControlTypes.Enabled = Me._bindingData.IsControlTypesEnabled

        ' The extended data group starts collapsed every time the panel loads, whatever state it
        ' had before.
        grpExtendedData.Expanded = False
    End Sub
#End Region

End Class
