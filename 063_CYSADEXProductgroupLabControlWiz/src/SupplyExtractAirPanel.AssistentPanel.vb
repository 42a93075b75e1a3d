' Edits one supply or extract air device of a lab room wizard inside a DevExpress user control
' that can be driven by six kinds of binding data. Each RefreshBindings overload disposes the
' previous binding data and BindingSource, stores the new object in the shared _bindingData field
' and in exactly one typed field (clearing the other five), then calls RefreshBindingsInternal.
' RefreshBindingsInternal builds a fresh BindingSource, rebinds every editor and lookup, refreshes
' the result and overview grids and reruns the load routine. SetRoomAssistentData must come before
' any RefreshBindings, because the rebinding reads the room and device data it stores. Activate
' and Deactivate forward to the binding data, and property changes raised by the binding data are
' passed through ChangeGuiThreadSafe to revalidate combos and refresh control state.
#Region "Imports"

Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Business
Imports CYSADEX.Core
Imports CYSADEX.Core.Basic.Tools
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Order.UI
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.UI.BasicForms
Imports CYSADEX.Core.UI.Widgets
Imports CYSADEX.Data
Imports CYSADEX.Data.Filter
Imports CYSADEX.Data.Product
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports NLog
Imports CommonServiceLocator

#End Region 'Imports

Partial Public Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAssistentPanel(Of FumeCupboardPanelDatabinding),
               IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding),
               IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding),
               IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding),
               IAssistentPanel(Of RoomControlInputPanelDatabinding),
               IAssistentPanel(Of RoomControlOutputPanelDatabinding)


    ''' <summary>
    ''' Builds the result table once per instance and binds it to the volume flow controller grid.
    ''' It registers the four notification handlers only outside the development environment and
    ''' only when the service locator returns a notification service; otherwise no handler is
    ''' subscribed.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        ' set default system of units
        Me._systemOfUnits.CYSADEXSystemOfUnits = CYSADEXSystemOfUnits.UndefinedSystemOfUnits

        ' original result grid preparation
        Me._resultTable = New DataTable

        ' Columns added without a type are String columns in a DataTable, so these two and the
        ' noise, price and order code columns hold text.
        Me._resultTable.Columns.Add("Series")
        Me._resultTable.Columns.Add("SeriesAlias")

        Me._resultTable.Columns.Add("Dimension")

        ' The six volume flow limits are typed as UnitValue, so the grid holds values that carry
        ' their unit rather than preformatted text.
        Me._resultTable.Columns.Add("Vmin", GetType(CYSADEX.Core.Math.UnitValue))
        Me._resultTable.Columns.Add("Vmax", GetType(CYSADEX.Core.Math.UnitValue))
        Me._resultTable.Columns.Add("Vminmin", GetType(CYSADEX.Core.Math.UnitValue))
        Me._resultTable.Columns.Add("Vmaxmin", GetType(CYSADEX.Core.Math.UnitValue))
        Me._resultTable.Columns.Add("Vminmax", GetType(CYSADEX.Core.Math.UnitValue))
        Me._resultTable.Columns.Add("Vmaxmax", GetType(CYSADEX.Core.Math.UnitValue))
        Me._resultTable.Columns.Add("RadiatedNoise")
        Me._resultTable.Columns.Add("GeneratedNoise")
        Me._resultTable.Columns.Add("Price")
        Me._resultTable.Columns.Add("DefaultOrdercodeText")

        ' Activate later casts the grid view's data source to DataView and checks its row count,
        ' which relies on this table being the grid's source.
        Me.gridVolumeflowControllers.DataSource = Me._resultTable

        ' The development environment check also guards FumeCupboardPanel_Load and
        ' InitializeControls, so in that environment no service lookup, translation or layout work
        ' runs at all.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

            If (notificationService IsNot Nothing) Then
                notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

                notificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)

                notificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged)

                notificationService.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
            End If
        End If
    End Sub

#Region "fields"

#Region "basic panel fields"

#Region "view model and data source classes"

    'View model object for this panel.

    'Data source, dynamically casted as needed.

#End Region 'view model and data source classes

#Region "identifiers and general test data"

    'Member variables to allow default values replacing values out of value sets.
    Private WithEvents _AdditionalFunctionTemplate As AdditionalFunctionData = AdditionalFunctionData.LAB
    ''' <summary>
    ''' Each template field starts at a fixed member of its data class; being WithEvents, it is
    ''' hooked to any events that type declares for as long as the field holds that value.
    ''' </summary>
    Private WithEvents _ConnectionTypeTemplate As ConnectionTypeData = ConnectionTypeData.ANALOGUE
    Private WithEvents _ControlComponentTemplate As ControlComponentData = ControlComponentData.BB3
    Private WithEvents _ControllerTypeTemplate As ControllerTypeData = ControllerTypeData.LABCONTROLLER
    Private WithEvents _ControlPanelTemplate As ControlPanelData = ControlPanelData.BE_LCD_01
    Private WithEvents _ControlPanelAdapterTemplate As ControlPanelAdapterData = ControlPanelAdapterData.NO_CONTROLLERADAPTER
    Private WithEvents _DeviceFunctionTemplate As DeviceFunctionData = DeviceFunctionData.FH
    Private WithEvents _SupplyExtractAirTypeTemplate As SupplyExtractAirTypeData = SupplyExtractAirTypeData.EXTRACT
    Private WithEvents _VolumeflowTypeTemplate As VolumeflowTypeData = VolumeflowTypeData.CONSTANT
    Private WithEvents _ExtItemSelectionTypeTemplate As ExtItemSelectionData = ExtItemSelectionData.TROXITEM

#Region "identifier to know, which SupplyExtractAirPanel is already loaded"

    ''' <summary>
    ''' A new Guid per instance, so two panels never share an identifier.
    ''' </summary>
    Private _Identifier As Guid = Guid.NewGuid()
    ''' <summary>
    ''' The field initializer runs before the constructor body, so the constructor's assignment of
    ''' UndefinedSystemOfUnits replaces whatever the new SystemOfUnits starts with.
    ''' </summary>
    Private _systemOfUnits As New CYSADEX.Core.CYSADEXGlobalization.SystemOfUnits

#End Region 'identifier to know, which SupplyExtractAirPanel is already loaded


#End Region 'identifiers and general test data

#End Region 'basic panel fields

#Region "Panel-specific members"

#Region "general flags"

    Private _IsDisposed As Boolean = False
    ''' <summary>
    ''' Set after the first translation in FumeCupboardPanel_Load, so later loads skip the
    ''' OnLanguageChanged(Nothing) call.
    ''' </summary>
    Private _TranslationInitialized As Boolean = False
    ''' <summary>
    ''' Set at the end of InitializeControls; once True, later RefreshBindings calls, even with
    ''' another binding type, do not rerun the visibility setup.
    ''' </summary>
    Private _ControlsInitialized As Boolean = False
    Private _ResultUpdateInProgress As Boolean = False

    Private _BindingContextChangedToNothing As Boolean = False

#End Region 'general flags

#Region "result grid"

#End Region 'result grid

#End Region 'Panel-specific members

#End Region 'fields

#Region "IAssistentPanel(Of FumeCupboardPanelDatabinding)"

    ''' <summary>
    ''' Stores the room wizard data read by RefreshBindingsInternal (Room, RoomControlInputDevices,
    ''' RoomControlOutputDevices, RmfExists, FumeCupboardWithFHExists), so it must be called before
    ''' any RefreshBindings overload.
    ''' </summary>
    Public Sub SetRoomAssistentData(assistentData As LabControlWizardData) Implements IAssistentPanelBase.SetRoomAssistentData
        Me._assistentData = assistentData
    End Sub

#Region "Activate/Deactivate"

    ''' <summary>
    ''' The old binding data and BindingSource are disposed before the replacement is stored.
    ''' Because _bindingData is declared WithEvents, assigning it moves OnBindingDataChanged from
    ''' the old object's events to the new one's. Only the fume cupboard typed field keeps a
    ''' reference; the other five are cleared, so at most one typed field is ever non-Nothing.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As FumeCupboardPanelDatabinding) Implements IAssistentPanel(Of FumeCupboardPanelDatabinding).RefreshBindings
        If (Me._bindingData IsNot Nothing) Then Me._bindingData.Dispose()
        If (Me._bindingSource IsNot Nothing) Then Me._bindingSource.Dispose()
        Me._bindingData = dataBinding
        Me._fumeCupboardBindingData = dataBinding
        Me._variableSupplyExtractAirBindingData = Nothing
        Me._constantSupplyExtractAirBindingData = Nothing
        Me._additionalSupplyExtractAirBindingData = Nothing
        Me._roomControlInputData = Nothing
        Me._roomControlOutputData = Nothing
        RefreshBindingsInternal()
    End Sub

    ''' <summary>
    ''' Same order of dispose, assign and rebind; only the variable supply extract air field keeps
    ''' the reference.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As VariableSupplyExtractAirPanelDatabinding) Implements IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding).RefreshBindings
        If (Me._bindingData IsNot Nothing) Then Me._bindingData.Dispose()
        If (Me._bindingSource IsNot Nothing) Then Me._bindingSource.Dispose()
        Me._bindingData = dataBinding
        Me._fumeCupboardBindingData = Nothing
        Me._variableSupplyExtractAirBindingData = dataBinding
        Me._constantSupplyExtractAirBindingData = Nothing
        Me._additionalSupplyExtractAirBindingData = Nothing
        Me._roomControlInputData = Nothing
        Me._roomControlOutputData = Nothing
        RefreshBindingsInternal()
    End Sub

    ''' <summary>
    ''' Same order of dispose, assign and rebind; only the constant supply extract air field keeps
    ''' the reference.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As ConstantSupplyExtractAirPanelDatabinding) Implements IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding).RefreshBindings
        If (Me._bindingData IsNot Nothing) Then Me._bindingData.Dispose()
        If (Me._bindingSource IsNot Nothing) Then Me._bindingSource.Dispose()
        Me._bindingData = dataBinding
        Me._fumeCupboardBindingData = Nothing
        Me._variableSupplyExtractAirBindingData = Nothing
        Me._constantSupplyExtractAirBindingData = dataBinding
        Me._additionalSupplyExtractAirBindingData = Nothing
        Me._roomControlInputData = Nothing
        Me._roomControlOutputData = Nothing
        RefreshBindingsInternal()
    End Sub
    ''' <summary>
    ''' Same order of dispose, assign and rebind; only the additional supply extract air field keeps
    ''' the reference.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As AdditionalSupplyExtractAirPanelDatabinding) Implements IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding).RefreshBindings
        If (Me._bindingData IsNot Nothing) Then Me._bindingData.Dispose()
        If (Me._bindingSource IsNot Nothing) Then Me._bindingSource.Dispose()
        Me._bindingData = dataBinding
        Me._fumeCupboardBindingData = Nothing
        Me._variableSupplyExtractAirBindingData = Nothing
        Me._constantSupplyExtractAirBindingData = Nothing
        Me._additionalSupplyExtractAirBindingData = dataBinding
        Me._roomControlInputData = Nothing
        Me._roomControlOutputData = Nothing
        RefreshBindingsInternal()
    End Sub

    ''' <summary>
    ''' Same order of dispose, assign and rebind; only the room control input field keeps the
    ''' reference.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As RoomControlInputPanelDatabinding) Implements IAssistentPanel(Of RoomControlInputPanelDatabinding).RefreshBindings
        If (Me._bindingData IsNot Nothing) Then Me._bindingData.Dispose()
        If (Me._bindingSource IsNot Nothing) Then Me._bindingSource.Dispose()
        Me._bindingData = dataBinding
        Me._fumeCupboardBindingData = Nothing
        Me._variableSupplyExtractAirBindingData = Nothing
        Me._constantSupplyExtractAirBindingData = Nothing
        Me._additionalSupplyExtractAirBindingData = Nothing
        Me._roomControlInputData = dataBinding
        Me._roomControlOutputData = Nothing
        RefreshBindingsInternal()
    End Sub

    ''' <summary>
    ''' Same order of dispose, assign and rebind; only the room control output field keeps the
    ''' reference.
    ''' </summary>
    Public Sub RefreshBindings(dataBinding As RoomControlOutputPanelDatabinding) Implements IAssistentPanel(Of RoomControlOutputPanelDatabinding).RefreshBindings
        If (Me._bindingData IsNot Nothing) Then Me._bindingData.Dispose()
        If (Me._bindingSource IsNot Nothing) Then Me._bindingSource.Dispose()
        Me._bindingData = dataBinding
        Me._fumeCupboardBindingData = Nothing
        Me._variableSupplyExtractAirBindingData = Nothing
        Me._constantSupplyExtractAirBindingData = Nothing
        Me._additionalSupplyExtractAirBindingData = Nothing
        Me._roomControlInputData = Nothing
        Me._roomControlOutputData = dataBinding
        RefreshBindingsInternal()
    End Sub


    ''' <summary>
    ''' Does nothing before the first RefreshBindings, or for room control input or output binding
    ''' data whose Devices list is Nothing. In those cases neither the binding data's Activate nor
    ''' the layout restore below runs.
    ''' </summary>
    Public Sub Activate() Implements IAssistentPanelBase.Activate
        If (Me._bindingData Is Nothing) Then Exit Sub

        Dim doIt = True
        If (TypeOf Me._bindingData Is RoomControlInputPanelDatabinding) Then
            If DirectCast(Me._bindingData, RoomControlInputPanelDatabinding).Devices Is Nothing Then doIt = False
        ElseIf (TypeOf Me._bindingData Is RoomControlOutputPanelDatabinding) Then
            If DirectCast(Me._bindingData, RoomControlOutputPanelDatabinding).Devices Is Nothing Then doIt = False
        End If

        If Not doIt Then Exit Sub

        Me._bindingData.Activate()

        ' The result grid is refilled only when the binding data has a ResultGrid, the view has a
        ' data source and that DataView has no rows, so switching back to a panel that already
        ' shows results does not recompute them.
        If (Me._bindingData.ResultGrid IsNot Nothing) AndAlso (Me.gridViewVolumeflowControllers.DataSource IsNot Nothing) AndAlso (DirectCast(Me.gridViewVolumeflowControllers.DataSource, DataView).Count = 0) Then
            Me.UpdateResultGridData()
        End If

        Me.scpVolumeflowOverview.Expanded = Me._bindingData.IsVolumeflowOverviewExpanded
        ' The expansion handler is called directly with Nothing as sender, so that handler must
        ' not depend on its sender.
        Me.scpVolumeflowOverview_ExpansionChanged(Nothing, Me._bindingData.IsVolumeflowOverviewExpanded)

        ' The split container is collapsed whenever the selected product section is not stored as
        ' expanded.
        Me.sccVolumeflowControllersSplit.Collapsed = Not Me._bindingData.IsSelectedProductExpanded

        ' Raises the editor minimum so that, after rounding to the editor's decimal precision, it
        ' never falls below the binding data's minimum. For example, min 0.333 at precision 2
        ' rounds to 0.33, which is smaller, so 0.01 is added and the minimum becomes 0.34; min
        ' 0.336 rounds to 0.34 and stays. Math.Round rounds midpoints to even, so 0.125 gives 0.12
        ' and is also raised to 0.13.
        Dim min As Double = Me._bindingData.RoomDiversityFactorMinValue
        Dim minR As Double = System.Math.Round(min, Me.inpDiversityFactor.CustomDecimalPrecision)
        If (minR < min) Then
            minR += System.Math.Pow(10, -Me.inpDiversityFactor.CustomDecimalPrecision)
        End If
        Me.inpDiversityFactor.MinValue = minR

        ' Repeated here because InitializeControls sets this item only once per instance, while
        ' the ext item text state can differ on each activation.
        SetLayoutControlVisibility(Me.lciVolumeflowControllersGrid, (Not Me._bindingData.IsExtItemTextVisible), ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)

        Me.lciVolumeflowControllersGrid.TextVisible = False

    End Sub

    ''' <summary>
    ''' Requires a prior RefreshBindings, because unlike Activate this method does not check
    ''' _bindingData for Nothing.
    ''' </summary>
    Public Sub Deactivate() Implements IAssistentPanelBase.Deactivate
        Me._bindingData.Deactivate()
    End Sub


#End Region 'Activate/Deactivate


#End Region 'IAssistentPanel(Of FumeCupboardPanelDatabinding)

#Region "RefreshBindingsInternal"

    ''' <summary>
    ''' Clears and rebuilds every binding against a fresh BindingSource. Most editors bind with
    ''' DataSourceUpdateMode.Never, so the binding itself never writes their values back. The Name,
    ''' CustomerName, ThirdPartyItem and OrdercodePresentation text bindings use the default
    ''' overload and therefore write back on validation. The device function default receives
    ''' whether the input and output pressure control device counts add up to more than zero; for
    ''' example, 0 + 1 gives True.
    ''' </summary>
    Private Sub RefreshBindingsInternal()

        Me.DataBindings.Clear()

        ' Must run before the Add calls below, because they all reference _bindingSource, and the
        ' previous source was disposed in RefreshBindings.
        Me.initDatabinding()

        Me.inpDiversityFactor.DataBindings.Clear()
        Me.inpDiversityFactor.DataBindings.Add("InternalValue", Me._bindingSource, "RoomDiversityFactor", False, DataSourceUpdateMode.Never)

        ' Any disposable list left from the previous binding is disposed before
        ' SupplyExtractAirItems replaces it as the lookup's data source.
        If (Me.lueFumeCupboards.Properties.DataSource IsNot Nothing) AndAlso (TypeOf (Me.lueFumeCupboards.Properties.DataSource) Is IDisposable) Then
            DirectCast(Me.lueFumeCupboards.Properties.DataSource, IDisposable).Dispose()
        End If
        Me.lueFumeCupboards.DataBindings.Clear()
        Me.lueFumeCupboards.Properties.DataSource = Me.SupplyExtractAirItems
        ' The selected item is shown, not written back, and DisplayMember makes the lookup show
        ' each item's Name property.
        Me.lueFumeCupboards.DataBindings.Add("EditValue", Me._bindingSource, "CurrentSupplyExtractAirItem", False, DataSourceUpdateMode.Never)
        Me.lueFumeCupboards.Properties.DisplayMember = "Name"

        Me.txeName.DataBindings.Clear()
        Me.txeName.DataBindings.Add("Text", Me._bindingSource, "Name")

        Me.txeCustomerName.DataBindings.Clear()
        Me.txeCustomerName.DataBindings.Add("Text", Me._bindingSource, "CustomerName")

        ' Each SetComboContent call passes the current value, a default, the allowed values, the
        ' lookup editor, the bound property name and the display member. Here the allowed air
        ' types depend on room system and device function context.
        Me.SetComboContent(Of SupplyExtractAirTypeData)(Me._bindingData.SupplyExtractAirType, SupplyExtractAirTypeData.DefaultValue, SupplyExtractAirTypeData.Values(Me._bindingData.RoomSystem, Me._bindingData.DeviceFunctionContext), Me.lueSupplyExtractAirTypes, "SupplyExtractAirType", "Description")

        ' Both the default and the allowed controller types depend on room system and the
        ' currently bound supply or extract air type.
        Me.SetComboContent(Of ControllerTypeData)(Me._bindingData.ControllerType, ControllerTypeData.DefaultValue(Me._bindingData.RoomSystem, Me._bindingData.SupplyExtractAirType), ControllerTypeData.Values(Me._bindingData.RoomSystem, Me._bindingData.SupplyExtractAirType), Me.lueControllerTypes, "ControllerType", "Description")

        Me.SetComboContent(Of VolumeflowTypeData)(Me._bindingData.VolumeflowType, VolumeflowTypeData.DefaultValue, VolumeflowTypeData.Values, Me.lueVolumeflowType, "VolumeflowType", "Description")

        ' Default and allowed connection types depend only on room system.
        Me.SetComboContent(Of ConnectionTypeData)(Me._bindingData.ConnectionType, ConnectionTypeData.DefaultValue(Me._bindingData.RoomSystem), ConnectionTypeData.Values(Me._bindingData.RoomSystem), Me.lueConnectionType, "ConnectionType", "Description")

        Me.inpQuantity.DataBindings.Clear()
        Me.inpQuantity.DataBindings.Add("InternalValue", Me._bindingSource, "Quantity", False, DataSourceUpdateMode.Never)

        Me.inpAirSupplyExtractPart.DataBindings.Clear()
        Me.inpAirSupplyExtractPart.DataBindings.Add("InternalValue", Me._bindingSource, "AirSupplyExtractPart", False, DataSourceUpdateMode.Never)

        Me.inpAirSupplyExtractPartVRed.DataBindings.Clear()
        Me.inpAirSupplyExtractPartVRed.DataBindings.Add("InternalValue", Me._bindingSource, "AirSupplyExtractPartVRed", False, DataSourceUpdateMode.Never)

        Me.inpAirSupplyExtractPartVInc.DataBindings.Clear()
        Me.inpAirSupplyExtractPartVInc.DataBindings.Add("InternalValue", Me._bindingSource, "AirSupplyExtractPartVInc", False, DataSourceUpdateMode.Never)

        Me.chkCompleteShutOff.DataBindings.Clear()
        Me.chkCompleteShutOff.DataBindings.Add("Checked", Me._bindingSource, "CompleteShutOff", False, DataSourceUpdateMode.Never)

        Me.chkVRed.DataBindings.Clear()
        Me.chkVRed.DataBindings.Add("Checked", Me._bindingSource, "VRedPossible", False, DataSourceUpdateMode.Never)

        Me.chkVInc.DataBindings.Clear()
        Me.chkVInc.DataBindings.Add("Checked", Me._bindingSource, "VIncPossible", False, DataSourceUpdateMode.Never)

        Me.chkDiversityControl.DataBindings.Clear()
        Me.chkDiversityControl.DataBindings.Add("Checked", Me._bindingSource, "DiversityControl", False, DataSourceUpdateMode.Never)

        ' set device function for lab rooms to protect fh devices from being deleted
        Me.SetComboContent(Of DeviceFunctionData)(Me._bindingData.DeviceFunction,
                                                  DeviceFunctionData.DefaultValue(Me._bindingData.RoomSystem,
                                                                                  Me._assistentData.Room.ControlType,
                                                                                  Me._bindingData.DeviceFunctionContext,
                                                                                  Me._assistentData.Room.RoomPressureControl,
                                                                                    (Me._assistentData.RoomControlInputDevices.PressureControlDeviceCount +
                                                                                     Me._assistentData.RoomControlOutputDevices.PressureControlDeviceCount) > 0),
                                                  DeviceFunctionData.Values(Me._bindingData.RoomSystem,
                                                                            Me._assistentData.Room.ControlType,
                                                                            Me._bindingData.DeviceFunctionContext,
                                                                            Me._assistentData.Room.RoomPressureControl),
                                                  Me.lueDeviceFunctions,
                                                  "DeviceFunction",
                                                  "Description")
        ' The allowed control components also depend on Quantity and on whether an RMF exists in
        ' the room data, so changing either needs a rebind to update this list.
        Me.SetComboContent(Of ControlComponentData)(Me._bindingData.ControlComponent, ControlComponentData.DefaultValue(Me._bindingData.RoomSystem), ControlComponentData.Values(Me._bindingData.RoomSystem, Me._bindingData.Quantity, Me._assistentData.RmfExists), Me.lueControlComponents, "ControlComponent", "Description")
        ' The current AdditionalFunction is itself an input to Values, so the offered list can
        ' depend on what is already selected.
        Me.SetComboContent(Of AdditionalFunctionData)(Me._bindingData.AdditionalFunction, AdditionalFunctionData.DefaultValue(Me._bindingData.RoomSystem, Me._assistentData.Room.ControlType, Me._assistentData.RmfExists, Me._assistentData.FumeCupboardWithFHExists, Me.GetAdditionalFunctionContext()), AdditionalFunctionData.Values(Me._bindingData.RoomSystem, Me._assistentData.Room.ControlType, Me._bindingData.Quantity, Me._assistentData.RmfExists, Me._assistentData.FumeCupboardWithFHExists, Me._bindingData.AdditionalFunction), Me.lueAdditionalFunctions, "AdditionalFunction", "Description")
        Me.SetComboContent(Of ControlPanelData)(Me._bindingData.ControlPanel, ControlPanelData.DefaultValue(Me._bindingData.RoomSystem, Me._bindingData.ControlPanelContext), ControlPanelData.Values(Me._bindingData.RoomSystem, Me._bindingData.ControlPanelContext), Me.lueControlPanels, "ControlPanel", "Description")
        ' The adapter default is requested with Nothing, while the allowed adapters depend on the
        ' current adapter and the current control panel.
        Me.SetComboContent(Of ControlPanelAdapterData)(Me._bindingData.ControlPanelAdapter, ControlPanelAdapterData.DefaultValue(Nothing), ControlPanelAdapterData.Values(Me._bindingData.ControlPanelAdapter, Me._bindingData.ControlPanel), Me.lueControlPanelAdapter, "ControlPanelAdapter", "Description")
        ' External item selection uses a fixed default and value set, independent of room or
        ' binding data.
        Me.SetComboContent(Of ExtItemSelectionData)(Me._bindingData.ExtItemSelectionType, ExtItemSelectionData.DefaultValue, ExtItemSelectionData.Values, Me.lueExtItemSelection, "ExtItemSelectionType", "Description")

        Me.txtExtItem.DataBindings.Clear()
        Me.txtExtItem.DataBindings.Add("Text", Me._bindingSource, "ThirdPartyItem")

        Me.inpPaValue.DataBindings.Clear()
        Me.inpPaValue.DataBindings.Add("InternalValue", Me._bindingSource, "PaValue", False, DataSourceUpdateMode.Never)

        Me.inpVolumeflow1.DataBindings.Clear()
        Me.inpVolumeflow1.DataBindings.Add("InternalValue", Me._bindingSource, "Volumeflow1", False, DataSourceUpdateMode.Never)

        Me.inpVolumeflow2.DataBindings.Clear()
        Me.inpVolumeflow2.DataBindings.Add("InternalValue", Me._bindingSource, "Volumeflow2", False, DataSourceUpdateMode.Never)

        Me.inpVolumeflow3.DataBindings.Clear()
        Me.inpVolumeflow3.DataBindings.Add("InternalValue", Me._bindingSource, "Volumeflow3", False, DataSourceUpdateMode.Never)


        Me.inpVolumeflowStandby.DataBindings.Clear()
        Me.inpVolumeflowStandby.DataBindings.Add("InternalValue", Me._bindingSource, "VolumeflowStandby", False, DataSourceUpdateMode.Never)

        Me.inpVolumeflowEmerge.DataBindings.Clear()
        Me.inpVolumeflowEmerge.DataBindings.Add("InternalValue", Me._bindingSource, "VolumeflowEmerge", False, DataSourceUpdateMode.Never)

        Me.txeOrdercode.DataBindings.Clear()
        Me.txeOrdercode.DataBindings.Add("Text", Me._bindingSource, "OrdercodePresentation")

        ' The grids are refreshed only after all bindings exist.
        Me.UpdateResultGridData()
        Me.UpdateOverviewGridData()

        ' UserControl.Load fires only once, before the control is first shown, so the handler is
        ' called directly to rerun control initialisation, bulk updates and media on every rebind.
        Me.FumeCupboardPanel_Load(Me, Nothing)

    End Sub

#End Region 'RefreshBindingsInternal

#Region "initDatabinding"

    ''' <summary>
    ''' Each rebind gets a new BindingSource over the current _bindingData; the next RefreshBindings
    ''' disposes it.
    ''' </summary>
    Private Sub initDatabinding()
        Me._bindingSource = New BindingSource
        Me._bindingSource.DataSource = Me._bindingData

    End Sub

#End Region 'initDatabinding

#Region "BasicPanelContent"

    ''' <summary>
    ''' Runs both from the Load event and directly from each RefreshBindingsInternal call. The
    ''' layout begin and end calls wrap the translation, control setup, bulk update and media change
    ''' so they are applied as one layout change.
    ''' </summary>
    Private Sub FumeCupboardPanel_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not EnvironmentHelper.InDevelopmentEnvironment Then

            ChangeGuiThreadSafe(Sub() Me.BeginLayoutChange())

            ' The language handler is invoked with Nothing as its message to translate once, even
            ' before any language change notification has arrived.
            If Not Me._TranslationInitialized Then Me.OnLanguageChanged(Nothing)
            Me._TranslationInitialized = True

            Me.InitializeControls()
            Me.BulkUpdateControls()

            ' set picture of currently selected supply extract air item
            Me.SetMedia(If(Me._bindingData IsNot Nothing, Me._bindingData.OrderCode, Nothing))

            ChangeGuiThreadSafe(Sub() Me.EndLayoutChange())
        End If
    End Sub

#End Region 'BasicPanelContent

#Region "InitializeControls"

    ''' <summary>
    ''' Runs its body only once per instance and only outside the development environment. It adds
    ''' or removes each layout item according to the visibility values of the binding data present
    ''' at that moment.
    ''' </summary>
    Private Sub InitializeControls()
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            If Not Me._ControlsInitialized Then

                SetVisibilityByRemoval(Me.lciExternalExtractSupplyInfo, Me._bindingData.ExternalExtractSupplyInfoVisibility)
                SetVisibilityByRemoval(Me.lciCompleteShutOff, Me._bindingData.CompleteShutOffVisibility)

                SetVisibilityByRemoval(Me.lciVinc, Me._bindingData.CompleteShutOffVIncVRedVisibility)
                SetVisibilityByRemoval(Me.lciVRed, Me._bindingData.CompleteShutOffVIncVRedVisibility)
                SetVisibilityByRemoval(Me.lciExtItemSelection, Me._bindingData.ExtItemSelectionVisibility)
                SetVisibilityByRemoval(Me.lciDiversityControl, Me._bindingData.DiversityControlVisibility)

                SetVisibilityByRemoval(Me.lciAirSupplyExtractPart, Me._bindingData.AirSupplyExtractPartVisibility)
                ' The VInc and VRed part fields are offered as SOMETIMES only when the supply or
                ' extract part is ALWAYS visible; any other part visibility, for example
                ' SOMETIMES, removes both with NEVER.
                If Me._bindingData.AirSupplyExtractPartVisibility = ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS Then
                    SetVisibilityByRemoval(Me.lciAirSupplyExtractPartVInc, ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)
                Else
                    SetVisibilityByRemoval(Me.lciAirSupplyExtractPartVInc, ISupplyExtractAirPanelDatabinding.Visibility.NEVER)
                End If
                If Me._bindingData.AirSupplyExtractPartVisibility = ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS Then
                    SetVisibilityByRemoval(Me.lciAirSupplyExtractPartVRed, ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)
                Else
                    SetVisibilityByRemoval(Me.lciAirSupplyExtractPartVRed, ISupplyExtractAirPanelDatabinding.Visibility.NEVER)
                End If

                ' The diversity factor input and its info label share one visibility value, so
                ' they always appear or disappear together.
                SetVisibilityByRemoval(Me.lciDiversityFactor, Me._bindingData.DiversityFactorVisibility)
                SetVisibilityByRemoval(Me.lciInfoDiversityFactor, Me._bindingData.DiversityFactorVisibility)

                SetVisibilityByRemoval(Me.lciQuantity, Me._bindingData.QuantityVisibility)


                'Lab has three volumeflows, other systems have volumeflow1 and volumeflow2 
                SetVisibilityByRemoval(Me.lciVolumeflow3, Me._bindingData.Volumeflow3Visibility)
                SetVisibilityByRemoval(Me.lciVolumeflowEmerge, Me._bindingData.VolumeflowEmergeVisibility)
                SetVisibilityByRemoval(Me.lciVolumeflowStandby, Me._bindingData.VolumeflowStandbyVisibility)

                SetVisibilityByRemoval(Me.lcgFumeCupboardDataFilterMiddle, Me._bindingData.DataFilterMiddleVisibility)
                SetVisibilityByRemoval(Me.lciVolumeflowControllers, Me._bindingData.ResultGridVisibility)
                ' The empty space item takes invertVisiblity of the result grid's visibility, so
                ' its state always follows the grid's.
                SetVisibilityByRemoval(Me.esiVolumeflowControllers, invertVisiblity(Me._bindingData.ResultGridVisibility))

                SetVisibilityByRemoval(Me.scpVolumeflowOverview, Me._bindingData.VolumeFlowOverviewVisibility)
                SetVisibilityByRemoval(Me.lciVolumeflowOverview, Me._bindingData.VolumeFlowOverviewVisibility)

                SetVisibilityByRemoval(Me.lciAdditionalFunctions, Me._bindingData.AdditionalFunctionsVisibility)
                SetVisibilityByRemoval(Me.lciConnectionType, Me._bindingData.ConnectionTypeVisibility)
                SetVisibilityByRemoval(Me.lciControlComponent, Me._bindingData.ControlComponentsVisibility)
                SetVisibilityByRemoval(Me.lciControllerTypes, Me._bindingData.ControllerTypeVisibility)
                SetVisibilityByRemoval(Me.lciControlPanels, Me._bindingData.ControlPanelsVisibility)
                SetVisibilityByRemoval(Me.lciDeviceFunctions, Me._bindingData.DeviceFunctionsVisibility)
                SetVisibilityByRemoval(Me.lciSupplyExtractAirTypes, Me._bindingData.SupplyExtractAirTypeVisibility)
                SetVisibilityByRemoval(Me.lciVolumeflowType, Me._bindingData.VolumeflowTypeVisibility)

                SetVisibilityByRemoval(Me.lciCompleteShutOffInfo, Me._bindingData.CompleteShutOffVisibility)
                SetVisibilityByRemoval(Me.lciControlPanelAdapter, Me._bindingData.ControlPanelAdapterVisibility)
                SetVisibilityByRemoval(Me.lciPaValue, Me._bindingData.PaValueVisibility)
                SetVisibilityByRemoval(Me.lciExtItemText, Me._bindingData.ExtItemTextVisibility)

                ' The controllers grid item is shown only when the ext item text is not visible,
                ' and its caption is hidden in both cases.
                SetLayoutControlVisibility(Me.lciVolumeflowControllersGrid, (Not Me._bindingData.IsExtItemTextVisible), ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)

                Me.lciVolumeflowControllersGrid.TextVisible = False

                ' These grid columns are shown only for exactly ALWAYS; SOMETIMES and NEVER both
                ' hide them.
                Me.colAirSupplyExtractPart.Visible = ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS.Equals(Me._bindingData.AirSupplyExtractPartVisibility)
                Me.colAirSupplyExtractType.Visible = ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS.Equals(Me._bindingData.AirSupplyExtractTypeVisibility)

                ' The tooltip controller is attached to the fume cupboard grid control here,
                ' during one-time setup.
                Me.gridViewFumeCupboards.GridControl.ToolTipController = Me.ttcFumeCupboardTips

                Me._ControlsInitialized = True
            End If
        End If
    End Sub


#End Region 'InitializeControls

#Region "BindingData Changed"


    ''' <summary>
    ''' Handles both PropertyChanged and CustomPropertyChanged of whichever object _bindingData
    ''' currently holds. The property name is read before the lambdas run, and it is Nothing when
    ''' the event arguments are Nothing. The four ChangeGuiThreadSafe calls run in order: layout
    ''' begin, combo validation for that property, layout end, then the control state refresh.
    ''' </summary>
    Private Sub OnBindingDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _bindingData.PropertyChanged, _bindingData.CustomPropertyChanged
        Dim propertyName As String = If(e IsNot Nothing, e.PropertyName, Nothing)
        ChangeGuiThreadSafe(Sub() Me.BeginLayoutChange())
        ChangeGuiThreadSafe(Sub() Me.ComboValidateAndAdd(propertyName))
        ChangeGuiThreadSafe(Sub() Me.EndLayoutChange())
        ChangeGuiThreadSafe(Sub() Me.ShowControlState())
    End Sub

#End Region 'BindingData Changed

End Class
