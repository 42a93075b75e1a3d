' Defines the contract for a bindable view model behind the supply and extract air panel. It
' raises the standard PropertyChanged event plus a separate CustomPropertyChanged event, and it
' must be disposed because it inherits IDisposable. Its members fall into four groups: room-level
' context, the editable values of the current data row, and constraint members (upper bounds,
' enabled flags, visibility and label text) that a view can bind to. The rest are order code
' lookups, an Activate/Deactivate pair, and price update and cancel calls.
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance

Public Interface ISupplyExtractAirPanelDatabinding
    Inherits INotifyPropertyChanged
    Inherits IDisposable

    ''' <summary>
    ''' This delegate has the same signature as PropertyChangedEventHandler but is a distinct
    ''' delegate type, so a handler typed for one event cannot be passed to the other without
    ''' conversion.
    ''' </summary>
    Delegate Sub CustomPropertyChangedEventHandler(sender As Object, e As PropertyChangedEventArgs)
    ''' <summary>
    ''' This is separate from the inherited PropertyChanged event, so a listener that needs both
    ''' kinds of notification must subscribe to each one.
    ''' </summary>
    Event CustomPropertyChanged As CustomPropertyChangedEventHandler


    ''' <summary>
    ''' This three-state value is used by the ...Visibility properties below, as opposed to the
    ''' Boolean Is...Visible flags. Within this interface the name Visibility refers to this enum.
    ''' </summary>
    Enum Visibility
        ALWAYS
        SOMETIMES
        NEVER
    End Enum

#Region "Assistent specific Properties"


    ''' <summary>
    ''' These room-level values are read-only and give the surrounding context for every data row.
    ''' </summary>
    ReadOnly Property RoomShortDescription As String
    ReadOnly Property RoomSystem As SystemData
    ReadOnly Property RoomBalanceOverview As IEnumerable(Of IStaticBalance)
    ReadOnly Property DeviceFunctionContext As NamedBaseData.Context
    ReadOnly Property ControlPanelContext As NamedBaseData.Context
    ReadOnly Property ControlPanelAdapterContext As NamedBaseData.Context

    ''' <summary>
    ''' This is writable, and RoomDiversityFactorMinValue exposes a lower bound for it, but the
    ''' interface itself does not enforce that bound.
    ''' </summary>
    Property RoomDiversityFactor As Double

#End Region


#Region "DataRows"

    Property Name As String
    Property CustomerName As String
    Property Quantity As Double
    ''' <summary>
    ''' This value and its VInc/VRed siblings pair with the AirSupplyExtractPart...MaxValue
    ''' properties, which expose their upper limits.
    ''' </summary>
    Property AirSupplyExtractPart As Double
    Property AirSupplyExtractPartVInc As Double
    Property AirSupplyExtractPartVRed As Double
    Property CompleteShutOff As Boolean
    Property VRedPossible As Boolean
    Property VIncPossible As Boolean
    Property PaValue As Integer
    ''' <summary>
    ''' Each of the three volume flows has matching IsVolumeflowNEnabled, visibility and
    ''' VolumeFlowNLabel members.
    ''' </summary>
    Property Volumeflow1 As Double
    Property Volumeflow2 As Double
    Property Volumeflow3 As Double
    Property OrderCode As IOrderCode
    Property Dimension As String

    ''' <summary>
    ''' Because this is a Default property, a caller can index the instance directly as item(series,
    ''' dimension). When the third argument is omitted it is Nothing.
    ''' </summary>
    Default ReadOnly Property DoesOrderCodeMatch(series As String, dimension As String, Optional supplyExtractAirType As String = Nothing) As Boolean
    Property DeviceVolumeflowMin As Double
    Property DeviceVolumeflowMax As Double
    Property DeviceRadiatedNoise As Double
    Property DeviceGeneratedNoise As Double
    Property DiversityControl As Boolean
    Property VolumeflowStandby As Double
    Property VolumeflowEmerge As Double

    Property DeviceFunction As DeviceFunctionData
    Property ControlComponent As ControlComponentData
    Property AdditionalFunction As AdditionalFunctionData
    Property ControlPanel As ControlPanelData
    Property SupplyExtractAirType As SupplyExtractAirTypeData
    Property ControllerType As ControllerTypeData
    Property VolumeflowType As VolumeflowTypeData
    Property ConnectionType As ConnectionTypeData
    Property ControlPanelAdapter As ControlPanelAdapterData

    ''' <summary>
    ''' ExtItemSelectionType and ThirdPartyItem go with IsExtItemSelectionEnabled,
    ''' ExtItemSelectionVisibility and the ExtItemText visibility members.
    ''' </summary>
    Property ExtItemSelectionType As ExtItemSelectionData
    Property ThirdPartyItem As String

#End Region

    ''' <summary>
    ''' ResultGrid is read-only, and ResultGridStatus exposes a status string alongside it.
    ''' </summary>
    ReadOnly Property ResultGrid As DataTable
    ReadOnly Property RequiredAir As IStaticBalance
    ReadOnly Property OrdercodePresentation As String

#Region "Constraints"

    'Values
    ReadOnly Property RoomDiversityFactorMinValue As Double

    ''' <summary>
    ''' These are upper bounds for AirSupplyExtractPart, AirSupplyExtractPartVInc and
    ''' AirSupplyExtractPartVRed.
    ''' </summary>
    ReadOnly Property AirSupplyExtractPartMaxValue As Double
    ReadOnly Property AirSupplyExtractPartVIncMaxValue As Double
    ReadOnly Property AirSupplyExtractPartVredMaxValue As Double

    'Enabling
    ReadOnly Property IsEditAreaEnabled As Boolean
    ReadOnly Property IsFumeCupboardsEnabled As Boolean
    ReadOnly Property IsNewFumeCupboardEnabled As Boolean
    ReadOnly Property IsDeleteFumeCupboardEnabled As Boolean
    ReadOnly Property IsCopyFumeCupboardEnabled As Boolean

    ReadOnly Property IsCompleteShutOffEnabled As Boolean
    ReadOnly Property IsConnectionTypeEnabled As Boolean
    ReadOnly Property IsVolumeflow1Enabled As Boolean
    ReadOnly Property IsVolumeflow2Enabled As Boolean
    ReadOnly Property IsVolumeflow3Enabled As Boolean
    ReadOnly Property IsVolumeflowStandbyEnabled As Boolean
    ReadOnly Property IsVolumeflowEmergeEnabled As Boolean

    ReadOnly Property IsDiversityFactorEnabled As Boolean

    ReadOnly Property IsExtItemSelectionEnabled As Boolean

    'Visibility
    ReadOnly Property IsVolumeFlowStandbyColumnVisible As Boolean
    ReadOnly Property IsVolumeFlowEmergeColumnVisible As Boolean
    ReadOnly Property IsDiversityControlVisible As Boolean
    ReadOnly Property IsDiversityFactorVisible As Boolean
    ReadOnly Property IsVolumeflow2Visible As Boolean
    ReadOnly Property IsVolumeflow3Visible As Boolean
    ReadOnly Property IsVolumeflowEmergeVisible As Boolean
    ReadOnly Property IsVolumeflowStandbyVisible As Boolean


    ReadOnly Property IsAdditionalFunctionsVisible As Boolean
    ReadOnly Property IsControlComponentsVisible As Boolean
    ReadOnly Property IsControlPanelsVisible As Boolean
    ReadOnly Property IsDeviceFunctionsVisible As Boolean
    ReadOnly Property IsVolumeflowTypeVisible As Boolean
    ReadOnly Property IsControlPanelAdapterVisible As Boolean

    ReadOnly Property IsLciPaValueVisible As Boolean

    ReadOnly Property IsExtItemTextVisible As Boolean

    ''' <summary>
    ''' These use the three-state Visibility enum rather than a Boolean.
    ''' </summary>
    ReadOnly Property ExternalExtractSupplyInfoVisibility As Visibility
    ReadOnly Property CompleteShutOffVisibility As Visibility
    ReadOnly Property CompleteShutOffVIncVRedVisibility As Visibility
    ReadOnly Property DiversityControlVisibility As Visibility
    ReadOnly Property AirSupplyExtractPartVisibility As Visibility
    ReadOnly Property AirSupplyExtractTypeVisibility As Visibility
    ReadOnly Property DiversityFactorVisibility As Visibility
    ReadOnly Property QuantityVisibility As Visibility

    ReadOnly Property Volumeflow2Visibility As Visibility
    ReadOnly Property Volumeflow3Visibility As Visibility
    ReadOnly Property VolumeflowEmergeVisibility As Visibility
    ReadOnly Property VolumeflowStandbyVisibility As Visibility

    ReadOnly Property DataFilterMiddleVisibility As Visibility
    ReadOnly Property ResultGridVisibility As Visibility
    ReadOnly Property VolumeFlowOverviewVisibility As Visibility

    ReadOnly Property AdditionalFunctionsVisibility As Visibility
    ReadOnly Property ConnectionTypeVisibility As Visibility
    ReadOnly Property ControlComponentsVisibility As Visibility
    ReadOnly Property ControllerTypeVisibility As Visibility
    ReadOnly Property ControlPanelsVisibility As Visibility
    ReadOnly Property DeviceFunctionsVisibility As Visibility
    ReadOnly Property SupplyExtractAirTypeVisibility As Visibility
    ReadOnly Property VolumeflowTypeVisibility As Visibility
    ReadOnly Property ControlPanelAdapterVisibility As Visibility

    ReadOnly Property ExtItemSelectionVisibility As Visibility
    ReadOnly Property PaValueVisibility As Visibility
    ReadOnly Property ExtItemTextVisibility As Visibility


    ''' <summary>
    ''' These are label texts for the three volume flow inputs.
    ''' </summary>
    ReadOnly Property VolumeFlow1Label As String
    ReadOnly Property VolumeFlow2Label As String
    ReadOnly Property VolumeFlow3Label As String


    ReadOnly Property ItemSelectionLabelText As String
    ReadOnly Property NameGroupText As String
    ReadOnly Property AirSupplyExtractPartLabel As String

    ''' <summary>
    ''' These read-only flags describe the volume flow mode and control point count.
    ''' </summary>
    ReadOnly Property HasVariableVolumeFlow As Boolean
    ReadOnly Property HasConstantVolumeFlow As Boolean
    ReadOnly Property IsTwoPointControl As Boolean
    ReadOnly Property IsThreePointControl As Boolean
    ReadOnly Property HasExtendedVolumeflowRange As Boolean

#End Region


    ''' <summary>
    ''' This returns an IOrderCode for the given series name.
    ''' </summary>
    Function getOrdercode(serie As String) As IOrderCode
    Function getMappedSeries() As String

    ''' <summary>
    ''' These are writable so a view can push its expand or collapse state back to the model.
    ''' </summary>
    Property IsVolumeflowOverviewExpanded As Boolean
    Property IsSelectedProductExpanded As Boolean

    ''' <summary>
    ''' These are declared here again rather than inherited from IAssistentPanelBase. A class
    ''' implementing both interfaces can map one method to both through its Implements clause.
    ''' </summary>
    Sub Activate()
    Sub Deactivate()
    ''' <summary>
    ''' This is declared apart from Dispose.
    ''' </summary>
    Sub RemoveEventHandler()

    'tasks
    ReadOnly Property ResultGridStatus() As String
    ''' <summary>
    ''' This pairs with UpdatePrices and ResultGridStatus.
    ''' </summary>
    Sub cancelPriceTask()

    ReadOnly Property KeepUnselectableOrdercode() As Boolean
    Sub UpdatePrices()

End Interface
