' Models one zone of an air-control configuration: Zone extends ZoneMaster, whose constructor
' loads the X-AIR-ZMAS accessory data through the service locator, and adds flags, sensors, X-Air
' accessory dictionaries and two selection bindings, one pinned to supply air and one to exhaust
' air. When a binding reports an "OrderCode" change, its current order code is copied into
' ZoneComponentDataSupply or ZoneComponentDataExhaust. Their setters then force part "01" option
' "00" back to that binding's air direction. The Has functions and ZoneModuleCount read the
' bindings and dictionaries to report what the zone contains. The enums give the value sets used
' by the properties and by VolumeFlowCotroller.
Imports CommonServiceLocator
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>
''' The zones can be built in different variants.
''' LabControl HK with zone module
''' LabControl HK with zone module and configurable air volume controller for supply and extract air
''' LabControl HK with zone module and two configurable air volume controllers for supply and exhaust air
''' </summary>
Public Interface IControllersBindingDataBase
    Inherits INotifyPropertyChanged, ICommonBindingData

    ReadOnly Property Option1Visible() As Boolean
    ReadOnly Property Option2Visible() As Boolean
    ReadOnly Property Option3Visible() As Boolean
    ReadOnly Property Option4Visible() As Boolean
    ReadOnly Property Option5Visible() As Boolean
    ReadOnly Property Option6Visible() As Boolean

    ReadOnly Property ConstantVolumFlowEnabled() As Boolean
    ReadOnly Property VariableVolumeFlowEnabled() As Boolean

End Interface

Public Interface ICommonAirControlWizardDataBinding
    Inherits INotifyPropertyChanged

    Sub RemoveEventHandler()

End Interface


<Serializable()>
<DataContract()>
Public Class Zone
    Inherits ZoneMaster

#Region "consts"
#End Region

#Region "members"
    ''' <summary>
    ''' Not a DataMember, and neither are the valve actuator strings, the sensors, or the grouping
    ''' and shared-controller fields below. DataContract serialization therefore leaves all of them
    ''' at their defaults after a round trip; only fields marked DataMember are carried.
    ''' </summary>
    Private _ZoneModulType As Integer

    <DataMember()>
    Private _ZoneName As String

    <DataMember()>
    Private _ZoneNumber As Integer

    ''' <summary>
    ''' Volume Flow Controler 1, 2 and 3 for Zone variant
    ''' </summary>
    ''' <remarks></remarks>
    Private _VolumeFlowControllerExtractAir As VolumeFlowCotroller

    ''' <summary>
    ''' Volume Flow Controler 1, 2 and 3 for Zone variant
    ''' </summary>
    ''' <remarks></remarks>
    Private _VolumeFlowControllerSupplyAir As VolumeFlowCotroller

    Private _ZoneHeatingAndCooling As HeatingCoolingValveActuator

    Private _ValveActuatorHeating As String

    Private _ValveActuatorCooling As String

    Private _ValveActuatorHeatingAndCooling As String

    Private _RoomControlPanel As CYSADEX.Core.Model.IOC.ISignature

    ''' <summary>
    ''' LCD-Room Control Panel
    ''' </summary>
    ''' <remarks></remarks>
    Private _RoomControlPanelWithTempSensorAndSetPointAdjuster As Integer


    ' ---------------------------------------------------------------------
    ' SENSORS
    Private _SensorExtractAirTemperature As AccessoryDataBase
    Private _SensorRoomTemperature As AccessoryDataBase
    Private _SensorSupplyAirTemperature As AccessoryDataBase
    Private _HumiditySensorDuct As AccessoryDataBase
    Private _HumiditySensorExhaust_Duct As AccessoryDataBase
    Private _HumiditySensorRoomAir_Wall As AccessoryDataBase
    Private _AirQualitySensorExhaust_Duct As AccessoryDataBase
    Private _AirQualitySensorRoomAir_Wall As AccessoryDataBase
    Private _OccupationSensorCeiling As AccessoryDataBase
    Private _OccupationSensorWall As AccessoryDataBase
    Private _SensorModbusDistributor As AccessoryDataBase

    Private _GroupingWithMainZoneModul As Integer

    Private _SharedExtractAirController As Boolean

    Private _SharedExtractAirControllerWithZone As String

    Event Supply(ByVal sender As Object, ByVal _dt As DataTable)

    Event Exhaust(ByVal sender As Object, ByVal _dt As DataTable)


#End Region


#Region "binding - and order data"

    ''' <summary>
    ''' Declared WithEvents, so the Handles clauses in the methods region attach to whatever
    ''' instance this field holds. Assigning a new binding moves the handlers to it and detaches
    ''' them from the old one.
    ''' </summary>
    <DataMember()>
    Dim WithEvents _MyDataBindingSupply As ControlSelectionCriteriaBindingData


    <DataMember()>
    Dim WithEvents _MyDataBindingExhaust As ControlSelectionCriteriaBindingData


    ' _MyDataBinding - Reference von ZoneElement übernommen

    Private Sub InitBinding()
        ' Each binding is built from the current order-code field, which is still Nothing while
        ' the constructor runs, and option "00" of part "01" is then set to the air direction.
        ' There is no null check here, so the new binding must come back with a CurrentOrderCode.
        _MyDataBindingSupply = New ControlSelectionCriteriaBindingData(ZoneComponentDataSupply)
        _MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("SupplyAir")
        _MyDataBindingExhaust = New ControlSelectionCriteriaBindingData(ZoneComponentDataExhaust)
        _MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("ExhaustAir")
    End Sub

    <DataMember()>
    Private _ZoneComponentDataSupply As CYSADEX.Core.Model.IOC.IOrderCode

    <DataMember()>
    Private _ZoneComponentDataExhaust As CYSADEX.Core.Model.IOC.IOrderCode


#End Region


#Region "constructor"
    ''' <summary>
    ''' VB runs the ZoneMaster constructor first, including its service lookup, then field
    ''' initialisers such as _SelectedTabPage = -1, and only then this body.
    ''' </summary>
    Public Sub New()
        ' Binding

        InitBinding()

        ' X-Air-Accessories
        _XAirOperatingUnits = New Dictionary(Of String, SelectedXAirAccessoriesData)
        ' Both dictionaries start empty because HasOperatingUnit, HasSensors and HasDatas read
        ' their Count without a null check. Assigning Nothing through the properties would make
        ' those calls throw.
        _XAirSensors = New Dictionary(Of String, SelectedXAirAccessoriesData)

        _Functions = New Functions


    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Operating Units as Key with Selected Accessories as Value
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Protected _XAirOperatingUnits As Dictionary(Of String, SelectedXAirAccessoriesData)
    ''' <summary>
    ''' Returns the live dictionary, so entries are added or removed in place. Its Count drives
    ''' HasOperatingUnit and HasDatas.
    ''' </summary>
    Public Property XAirOperationUnits As Dictionary(Of String, SelectedXAirAccessoriesData)
        Get
            Return _XAirOperatingUnits
        End Get
        Set(value As Dictionary(Of String, SelectedXAirAccessoriesData))
            _XAirOperatingUnits = value
        End Set
    End Property


    ''' <summary>
    ''' Sensor as Key with Selected Accessories as Value
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Protected _XAirSensors As Dictionary(Of String, SelectedXAirAccessoriesData)
    ''' <summary>
    ''' Live dictionary as well; its Count drives HasSensors and HasDatas.
    ''' </summary>
    Public Property XAirSensors As Dictionary(Of String, SelectedXAirAccessoriesData)
        Get
            Return _XAirSensors
        End Get
        Set(value As Dictionary(Of String, SelectedXAirAccessoriesData))
            _XAirSensors = value
        End Set
    End Property

    ''' <summary>
    ''' Selektierter Tabpage der gerade angezeigt werden soll.
    ''' </summary>
    ''' <remarks>
    ''' 0 = Zone-Modul
    ''' 1 = Volume-Flow-Controller
    ''' </remarks>
    <DataMember()>
    Private _SelectedTabPage As Integer = -1
    ''' <summary>
    ''' Starts at -1, outside the 0 and 1 listed in the remarks, and the setter stores any integer
    ''' without checking it.
    ''' </summary>
    Public Property SelectedTabPage As Integer
        Get
            Return _SelectedTabPage
        End Get
        Set(value As Integer)
            _SelectedTabPage = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the order code as given, then pins option "00" of part "01" on the supply binding's
    ''' own CurrentOrderCode, which can be a different object, because the value is not passed into
    ''' the binding. When this runs from OnBindingDataChangedSupply, both are the same object, so
    ''' that code ends up on "SupplyAir". The binding field must already be set, which the
    ''' constructor ensures.
    ''' </summary>
    Public Property ZoneComponentDataSupply As CYSADEX.Core.Model.IOC.IOrderCode
        Get
            Return _ZoneComponentDataSupply
        End Get
        Set(ByVal value As CYSADEX.Core.Model.IOC.IOrderCode)
            _ZoneComponentDataSupply = value
            If _MyDataBindingSupply.CurrentOrderCode IsNot Nothing Then
                _MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("SupplyAir")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Mirror of ZoneComponentDataSupply for the exhaust binding, pinning "ExhaustAir" instead.
    ''' </summary>
    Public Property ZoneComponentDataExhaust As CYSADEX.Core.Model.IOC.IOrderCode
        Get
            Return _ZoneComponentDataExhaust
        End Get
        Set(ByVal value As CYSADEX.Core.Model.IOC.IOrderCode)
            _ZoneComponentDataExhaust = value
            If _MyDataBindingExhaust.CurrentOrderCode IsNot Nothing Then
                _MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("ExhaustAir")
            End If
        End Set
    End Property

    <DataMember()>
    Private _HeatingValve As Boolean
    Public Property HeatingValve() As Boolean
        Get
            Return _HeatingValve
        End Get
        Set(value As Boolean)
            _HeatingValve = value
        End Set
    End Property


    <DataMember()>
    Private _CoolingValve As Boolean
    Public Property CoolingValve() As Boolean
        Get
            Return _CoolingValve
        End Get
        Set(value As Boolean)
            _CoolingValve = value
        End Set
    End Property

    <DataMember()>
    Private _CombiValve As Boolean
    Public Property CombiValve() As Boolean
        Get
            Return _CombiValve
        End Get
        Set(value As Boolean)
            _CombiValve = value
        End Set
    End Property

    <DataMember()>
    Private _Way6Valve As Boolean
    Public Property Way6Valve() As Boolean
        Get
            Return _Way6Valve
        End Get
        Set(value As Boolean)
            _Way6Valve = value
        End Set
    End Property

    <DataMember()>
    Private _SeletedGridRowIndex As Integer

    Public Property SeletedGridRowIndex As Integer
        Get
            Return _SeletedGridRowIndex
        End Get
        Set(ByVal value As Integer)
            _SeletedGridRowIndex = value
        End Set
    End Property

    <DataMember()>
    Private _Functions As Functions

    <DataMember()>
    Private _PrecursorBranchControlling As Boolean

    ''' <summary>
    '''  Vorlaufverzweigungsregelung
    ''' </summary>
    Public Property PrecursorBranchControlling As Boolean
        Get
            Return _PrecursorBranchControlling
        End Get
        Set(ByVal value As Boolean)
            _PrecursorBranchControlling = value
        End Set
    End Property

    <DataMember()>
    Private _ZoneModuleCoverXAIRZMOCOVER As Boolean

    ''' <summary>
    ''' Zonenmoduldeckel inkl. Beschriftung (X-AIR-ZMOCOVER)
    ''' </summary>
    Public Property ZoneModuleCoverXAIRZMOCOVER As Boolean
        Get
            Return _ZoneModuleCoverXAIRZMOCOVER
        End Get
        Set(ByVal value As Boolean)
            _ZoneModuleCoverXAIRZMOCOVER = value
        End Set
    End Property


    <DataMember()>
    Private _InstallationCaseXAIRPCASE230V As Boolean

    ''' <summary>
    ''' Inbusgehäuse 230V
    ''' </summary>
    Public Property InstallationCaseXAIRPCASE230V As Boolean
        Get
            Return _InstallationCaseXAIRPCASE230V
        End Get
        Set(ByVal value As Boolean)
            _InstallationCaseXAIRPCASE230V = value
        End Set
    End Property


    Public Property ZoneModulType() As Integer
        Get
            Return _ZoneModulType
        End Get
        Set(ByVal value As Integer)
            _ZoneModulType = value
        End Set
    End Property

    Public Property ZoneName() As String
        Get
            Return _ZoneName
        End Get
        Set(value As String)
            _ZoneName = value
        End Set
    End Property

    Public Property ZoneNumber() As Integer
        Get
            Return _ZoneNumber
        End Get
        Set(value As Integer)
            _ZoneNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Volume Flow Controler 1, 2 and 3 for Zone variant
    ''' </summary>
    ''' <remarks></remarks>
    Public Property VolumeFlowControllerExtractAir() As VolumeFlowCotroller
        Get
            Return _VolumeFlowControllerExtractAir
        End Get
        Set(value As VolumeFlowCotroller)
            _VolumeFlowControllerExtractAir = value
        End Set
    End Property

    ''' <summary>
    ''' Volume Flow Controler 1, 2 and 3 for Zone variant
    ''' </summary>
    ''' <remarks></remarks>
    Public Property VolumeFlowControllerSupplyAir() As VolumeFlowCotroller
        Get
            Return _VolumeFlowControllerSupplyAir
        End Get
        Set(value As VolumeFlowCotroller)
            _VolumeFlowControllerSupplyAir = value
        End Set
    End Property

    Public Property ZoneHeatingAndCooling() As HeatingCoolingValveActuator
        Get
            Return _ZoneHeatingAndCooling
        End Get
        Set(value As HeatingCoolingValveActuator)
            _ZoneHeatingAndCooling = value
        End Set
    End Property

    Public ReadOnly Property ValveActuatorHeating() As String
        Get
            Return _ValveActuatorHeating
        End Get
    End Property

    Public ReadOnly Property ValveActuatorCooling() As String
        Get
            Return _ValveActuatorCooling
        End Get
    End Property

    Public ReadOnly Property ValveActuatorHeatingAndCooling() As String
        Get
            Return _ValveActuatorHeatingAndCooling
        End Get
    End Property

    ''' <summary>
    ''' LCD-Room Control Panel
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property RoomControlPanel() As CYSADEX.Core.Model.IOC.ISignature
        Get
            ' Read from the supply binding on every call, so it follows whatever binding
            ' MyDataBindingSupply holds, including the fresh one UndoSelection creates. The
            ' exhaust binding is not consulted.
            Return MyDataBindingSupply.CurentControlComponent
        End Get
    End Property

    Public Property MyDataBindingSupply As ControlSelectionCriteriaBindingData
        Get
            Return _MyDataBindingSupply
        End Get
        Set(value As ControlSelectionCriteriaBindingData)
            ' value must not be Nothing, because the next line reads its CurrentOrderCode. Passing
            ' through "none" first makes the final SetCurrent a change from a different value,
            ' even when the option already held "SupplyAir".
            _MyDataBindingSupply = value
            If _MyDataBindingSupply.CurrentOrderCode IsNot Nothing Then
                _MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("none")
                _MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("SupplyAir")
            End If
        End Set
    End Property

    Public Property MyDataBindingExhaust As ControlSelectionCriteriaBindingData
        Get
            Return _MyDataBindingExhaust
        End Get
        Set(value As ControlSelectionCriteriaBindingData)
            ' Same sequence as MyDataBindingSupply, ending on "ExhaustAir".
            _MyDataBindingExhaust = value
            If _MyDataBindingExhaust.CurrentOrderCode IsNot Nothing Then
                _MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("none")
                _MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("ExhaustAir")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LCD-Room Control Panel
    ''' </summary>
    Public Property RoomControlPanelWithTempSensorAndSetPointAdjuster() As Integer
        Get
            Return _RoomControlPanelWithTempSensorAndSetPointAdjuster
        End Get
        Set(value As Integer)
            _RoomControlPanelWithTempSensorAndSetPointAdjuster = value
        End Set
    End Property


    ' ---------------------------------------------------------------------
    ' SENSORS
    Public Property SensorExtractAirTemperature As AccessoryDataBase
        Get
            Return _SensorExtractAirTemperature
        End Get
        Set(value As AccessoryDataBase)
            _SensorExtractAirTemperature = value
        End Set
    End Property

    Public Property SensorRoomTemperature As AccessoryDataBase
        Get
            Return _SensorRoomTemperature
        End Get
        Set(value As AccessoryDataBase)
            _SensorRoomTemperature = value
        End Set
    End Property

    Public Property SensorSupplyAirTemperature As AccessoryDataBase
        Get
            Return _SensorSupplyAirTemperature
        End Get
        Set(value As AccessoryDataBase)
            _SensorSupplyAirTemperature = value
        End Set
    End Property

    Public Property HumiditySensorDuct As AccessoryDataBase
        Get
            Return _HumiditySensorDuct
        End Get
        Set(value As AccessoryDataBase)
            _HumiditySensorDuct = value
        End Set
    End Property

    Public Property HumiditySensorExhaust_Duct As AccessoryDataBase
        Get
            Return _HumiditySensorExhaust_Duct
        End Get
        Set(value As AccessoryDataBase)
            _HumiditySensorExhaust_Duct = value
        End Set
    End Property

    Public Property HumiditySensorRoomAir_Wall As AccessoryDataBase
        Get
            Return _HumiditySensorRoomAir_Wall
        End Get
        Set(value As AccessoryDataBase)
            _HumiditySensorRoomAir_Wall = value
        End Set
    End Property

    Public Property AirQualitySensorExhaust_Duct As AccessoryDataBase
        Get
            Return _AirQualitySensorExhaust_Duct
        End Get
        Set(value As AccessoryDataBase)
            _AirQualitySensorExhaust_Duct = value
        End Set
    End Property


    Public Property AirQualitySensorRoomAir_Wall As AccessoryDataBase
        Get
            Return _AirQualitySensorRoomAir_Wall
        End Get
        Set(value As AccessoryDataBase)
            _AirQualitySensorRoomAir_Wall = value
        End Set
    End Property

    Public Property OccupationSensorCeiling As AccessoryDataBase
        Get
            Return _OccupationSensorCeiling
        End Get
        Set(value As AccessoryDataBase)
            _OccupationSensorCeiling = value
        End Set
    End Property

    Public Property OccupationSensorWall As AccessoryDataBase
        Get
            Return _OccupationSensorWall
        End Get
        Set(value As AccessoryDataBase)
            _OccupationSensorWall = value
        End Set
    End Property

    Public Property SensorModbusDistributor As AccessoryDataBase
        Get
            Return _SensorModbusDistributor
        End Get
        Set(ByVal value As AccessoryDataBase)
            _SensorModbusDistributor = value
        End Set
    End Property

    Public Property GroupingWithMainZoneModul() As Integer
        Get
            Return _GroupingWithMainZoneModul
        End Get
        Set(value As Integer)
            _GroupingWithMainZoneModul = value
        End Set
    End Property


    Public Property SharedExtractAirController() As Boolean
        Get
            Return _SharedExtractAirController
        End Get
        Set(value As Boolean)
            _SharedExtractAirController = value
        End Set
    End Property


    Public Property SharedExtractAirControllerWithZone() As String
        Get
            Return _SharedExtractAirControllerWithZone
        End Get
        Set(value As String)
            _SharedExtractAirControllerWithZone = value
        End Set
    End Property


#End Region

#Region "methods"

    Public Sub UndoSelection()
        ' The bindings left in place are the ones built from Nothing below, and because the fields
        ' are WithEvents, the Handles methods follow these new objects. The zone's
        ' _ZoneComponentDataSupply and _ZoneComponentDataExhaust fields are not reset by this
        ' method.
        InitBinding()
        'definition if new object to clear selection from grids 
        _MyDataBindingSupply = New ControlSelectionCriteriaBindingData(Nothing)
        _MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("SupplyAir")
        _MyDataBindingExhaust = New ControlSelectionCriteriaBindingData(Nothing)
        _MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("00").SetCurrent("ExhaustAir")

        ' Clearing the controller lists makes HasSupplyData, HasExhaustData and the first two
        ' checks of HasDatas return False until controllers are added again.
        MyDataBindingSupply.VolumeFlowControllersNew.Clear()
        MyDataBindingExhaust.VolumeFlowControllersNew.Clear()


    End Sub

    Public Function ZoneModuleCount() As Integer
        Dim count As Integer
        ' The result is 0 or 1, never 2. A supply key of "none" with an exhaust key set gives 1,
        ' both keys set still gives 1, and both "none" leaves count at its default of 0.
        If MyDataBindingSupply.CurentZoneModuleKey <> "none" OrElse MyDataBindingExhaust.CurentZoneModuleKey <> "none" Then
            count = 1
        End If
        Return count
    End Function

    Public Function HasOperatingUnit() As Boolean
        ' Throws if XAirOperationUnits has been set to Nothing; the constructor's empty dictionary
        ' gives False.
        Return XAirOperationUnits.Count > 0
    End Function

    Public Function HasInstallationCover() As Boolean
        Return InstallationCaseXAIRPCASE230V
    End Function

    Public Function HasZoneModuleCover() As Boolean
        Return ZoneModuleCoverXAIRZMOCOVER
    End Function

    Public Function HasSensors() As Boolean
        Return XAirSensors.Count > 0
    End Function

    Public Function HasSupplyData() As Boolean
        Return _MyDataBindingSupply.VolumeFlowControllersNew.Count > 0
    End Function

    Public Function HasExhaustData() As Boolean
        Return _MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0
    End Function

    Public Function HasDatas() As Boolean
        Dim result As Boolean = False
        ' Returns True as soon as any one of six sources holds something: supply or exhaust
        ' controllers, operating units, entries in XAirSensors, or either cover flag. The valve
        ' flags, the individual sensor properties and the tab and grid selections are not counted,
        ' so a zone with only HeatingValve set reports False.
        If MyDataBindingSupply.VolumeFlowControllersNew.Count > 0 OrElse MyDataBindingExhaust.VolumeFlowControllersNew.Count > 0 OrElse XAirOperationUnits.Count > 0 OrElse XAirSensors.Count > 0 OrElse ZoneModuleCoverXAIRZMOCOVER OrElse InstallationCaseXAIRPCASE230V Then
            result = True
        End If
        Return result
    End Function

    Public Function Clone() As Zone
        ' Shallow copy: the clone shares the binding objects, both dictionaries, the order codes
        ' and the ZoneMaster data with the original, so editing any of them shows in both.
        ' MemberwiseClone copies the WithEvents fields without re-attaching handlers. An
        ' "OrderCode" change on a shared binding therefore updates the original zone's order-code
        ' fields, not the clone's.
        Return DirectCast(MemberwiseClone(), Zone)
    End Function

    Private Sub OnDataBindingSupplySourceChanged(sender As Object, e As PropertyChangedEventArgs) Handles _MyDataBindingSupply.PropertyChanged
        If e?.PropertyName = "GridDataSourceChanged" Then
        End If
    End Sub

    Private Sub OnDataBindingExhaustGridDataSourceChanged(sender As Object, e As PropertyChangedEventArgs) Handles _MyDataBindingExhaust.PropertyChanged
        If e?.PropertyName = "GridDataSourceChanged" Then
        End If
    End Sub

    Private Sub OnBindingDataChangedSupply(sender As Object, e As PropertyChangedEventArgs) Handles _MyDataBindingSupply.PropertyChanged
        ' If e is Nothing, e?. yields Nothing, which compares unequal to "OrderCode", so the event
        ' is ignored. Otherwise the binding's current order code is copied into
        ' ZoneComponentDataSupply, whose setter pins "SupplyAir" on that same code.
        If e?.PropertyName = "OrderCode" Then
            ZoneComponentDataSupply = _MyDataBindingSupply.CurrentOrderCode
        End If
    End Sub

    Private Sub OnBindingDataChangedExhaust(sender As Object, e As PropertyChangedEventArgs) Handles _MyDataBindingExhaust.PropertyChanged
        ' Exhaust counterpart; here the setter pins "ExhaustAir".
        If e?.PropertyName = "OrderCode" Then
            ZoneComponentDataExhaust = _MyDataBindingExhaust.CurrentOrderCode
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Value type of the XAirOperationUnits and XAirSensors dictionaries: a signature string paired
    ''' with the chosen accessory data, both serialized through DataMember properties.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class SelectedXAirAccessoriesData

        Private _Signatur As String
        Private _SelectedXAirAccessoriesData As LabControlAccessoriesData

        <DataMember()>
        Public Property Signatur As String
            Get
                Return _Signatur
            End Get
            Set(value As String)
                _Signatur = value
            End Set
        End Property

        <DataMember()>
        Public Property SelectedXAirAccessoriesData As LabControlAccessoriesData
            Get
                Return _SelectedXAirAccessoriesData
            End Get
            Set(value As LabControlAccessoriesData)
                _SelectedXAirAccessoriesData = value
            End Set
        End Property

    End Class

End Class

<Serializable()>
<DataContract()>
Public Class ZoneMaster
#Region "members"


    ''' <summary>
    ''' Of the ZoneMaster fields, only _ZoneMaster is a DataMember. The name, AHU connection, sensor
    ''' flags and common-extract flag are therefore lost in DataContract serialization.
    ''' </summary>
    Private _Name As String
    Private _ConnectionToAirHandlingUnit As EnumConnectionToAHU

    ''' <summary>
    ''' Value from AHU or Central external sensor from Xaqua
    ''' </summary>
    ''' <remarks></remarks>
    Private _CentralWaterTemperatureSensor As Boolean

    ''' <summary>
    ''' Value from AHU or Central external sensor from Xaqua
    ''' </summary>
    ''' <remarks></remarks>
    Private _CentralOutdoorAirTemperatureSensor As Boolean

    Private _PrecursorBranchControlling As Boolean
    Private _CommonExtractAirController As Boolean

    ''' <summary>
    ''' Bei DAIO gibt es einen Deckel vom Zonenmodul  (Anzahl)
    ''' </summary>
    ''' <remarks></remarks>
    Private _ZoneModuleCover As Integer


    <DataMember()>
    Private _ZoneMaster As LabControlAccessoriesData
#End Region


    Public Sub New()
        ' Every Zone runs this through its base constructor, so ServiceLocator.Current must
        ' already provide an IDataService before any Zone is created.
        Dim serviceData = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IDataService)
        Dim modultyp = "X-AIR-ZMAS"
        Dim value = "X-AIR-ZMAS"
        ' Looks up the default order code for series "X-AIR-ZMAS" in "LabControlAccessories",
        ' loads its product data and casts it; DirectCast throws InvalidCastException if the data
        ' is of another type. Part "01" option "01" of the data's new order code is then set to
        ' the same "X-AIR-ZMAS" string.
        Dim OrderCode As CYSADEX.Core.Model.Positions.ICode = serviceData.GetDefaultOrderCodeBySerie(modultyp, "LabControlAccessories")
        Dim _LabControlAccessoriesData As LabControlAccessoriesData = DirectCast(serviceData.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(OrderCode, "LabControlAccessories"), LabControlAccessoriesData)

        _LabControlAccessoriesData.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(value)
        _ZoneMaster = _LabControlAccessoriesData
    End Sub

#Region "properties"

    Public Property ZoneMaster() As LabControlAccessoriesData
        Get
            Return _ZoneMaster
        End Get
        Set(value As LabControlAccessoriesData)
            _ZoneMaster = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Public Property ConnectionToAirHandlingUnit() As EnumConnectionToAHU
        Get
            Return _ConnectionToAirHandlingUnit
        End Get
        Set(value As EnumConnectionToAHU)
            _ConnectionToAirHandlingUnit = value
        End Set
    End Property

    ''' <summary>
    ''' Value from AHU or Central external sensor from Xaqua
    ''' </summary>
    Public Property CentralWaterTemperatureSensor() As Boolean
        Get
            Return _CentralWaterTemperatureSensor
        End Get
        Set(value As Boolean)
            _CentralWaterTemperatureSensor = value
        End Set
    End Property

    ''' <summary>
    ''' Value from AHU or Central external sensor from Xaqua
    ''' </summary>
    Public Property CentralOutdoorAirTemperatureSensor() As Boolean
        Get
            Return _CentralOutdoorAirTemperatureSensor
        End Get
        Set(value As Boolean)
            _CentralOutdoorAirTemperatureSensor = value
        End Set
    End Property


    Public Property CommonExtractAirController() As Boolean
        Get
            Return _CommonExtractAirController
        End Get
        Set(value As Boolean)
            _CommonExtractAirController = value
        End Set
    End Property

#End Region

End Class


Public Class VolumeFlowCotroller

#Region "properties"

    Public Property VolumeFlowController() As Dictionary(Of EnumVolumeFlowControllers, LabControlData)
        Set(ByVal value As Dictionary(Of EnumVolumeFlowControllers, LabControlData))
        End Set
        Get
            Return Nothing
        End Get
    End Property

#End Region


End Class

''' <summary>
''' The member names match the literal option values "SupplyAir" and "ExhaustAir" that the bindings
''' are pinned to. The code passes those strings directly, so renaming a member does not change
''' them.
''' </summary>
Public Enum EnumAirFlowDirection
    SupplyAir
    ExhaustAir
End Enum

''' <summary>
''' A new ZoneMaster holds DigitalAndAnalogueInOutput (0), since its field is never initialised.
''' </summary>
Public Enum EnumConnectionToAHU
    DigitalAndAnalogueInOutput
    ModbusRTU
    ModbusTCP
End Enum

Public Enum EnumResultGridFilter
    ResultGridFilterWithAndWithout
    ResultGridFilterWith
    ResultGridFilterWithout
End Enum

''' <summary>
''' Several names share one value: Auto and ARV are 0, I2CModBus and X_AIR_CB_VAV are 1, ModBus and
''' X_AIR_CP_2T are 2, and VAV is 3. Aliases are the same dictionary key, and turning a value back
''' into text may give any of its names.
''' </summary>
Public Enum EnumVolumeFlowControllers
    VolumeFlowController1
    VolumeFlowController2
    VolumeFlowController3
    SegmentVolumeFlowController
    Auto = VolumeFlowController1
    ARV = VolumeFlowController1
    I2CModBus = VolumeFlowController2
    X_AIR_CB_VAV = VolumeFlowController2
    ModBus = VolumeFlowController3
    X_AIR_CP_2T = VolumeFlowController3
    VAV = SegmentVolumeFlowController
End Enum

''' <summary>
''' None (0) is the value ZoneHeatingAndCooling holds until it is set.
''' </summary>
Public Enum HeatingCoolingValveActuator
    None
    HeatingOnly
    CoolingOnly
    HeatingAndCooling
    HeatingAndCooling2WayValve
    HeatingAndCooling6WayValve
End Enum
