' Holds the selection and performance data for one air-water product position and keeps its input
' ranges in step with the order code. Inputs are MinMaxValue objects whose limits come from
' AirWaterSystemsDataManager for the code's series and options, while results such as pressure
' drop, sound power and capacities are plain Doubles. Every construction and every deserialization
' first runs InitData, which reads operation and strategy from the settings service and creates
' empty ranges. UpdateData runs when an order code string is given to the constructor or to
' Update; it swaps in the manager's ranges and keeps any finite, non-zero value already entered.
' Display properties, ProductDataText and GetTechnicalProperties read these same values and
' convert them to the user's unit system on each call.
Imports CYSADEX.Core
Imports System.Runtime.Serialization
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.ProductData
Imports Tools.Interchange
Imports System.Collections.Generic
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization
Imports NCalc
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.LL
Imports CommonServiceLocator

<Serializable(), DataContract()> _
Public Class AirWaterSystemsData
    Inherits Core.ProductData.ProductData


#Region "Constants and variables"
    ''' <summary>
    ''' The concrete order code behind both OrderCode and AirWaterSystemsOrderCode. UpdateData and
    ''' every series check read it, so it must be set before UpdateData runs.
    ''' </summary>
    <DataMember()> Protected _OrderCode As AirWaterSystemsOrderCode
    ''' <summary>
    ''' InitData seeds this from the product-group settings, and UpdateData overwrites it with Cool
    ''' when the series is "PKV".
    ''' </summary>
    <DataMember()> Private _OperationID As eOperation
    <DataMember()> Private _StrategyID As eStrategy


    'Volflow write
    <DataMember()> Private _DistanceA As MinMaxValue
    ''' <summary>
    ''' These distance and room inputs are ranges. UpdateData replaces their limits from the data
    ''' manager and writes back a value the user already set.
    ''' </summary>
    <DataMember()> Private _DistanceH1 As MinMaxValue
    <DataMember()> Private _DistanceL As MinMaxValue
    <DataMember()> Private _DistanceX As MinMaxValue
    <DataMember()> Private _DisCharge As MinMaxValue
    <DataMember()> Private _RoomHeight As MinMaxValue
    ''' <summary>
    ''' Scalar results carry no range, and InitData and UpdateData leave them untouched.
    ''' </summary>
    <DataMember()> Private _AirVelocityH1 As Double
    <DataMember()> Private _AirVelocityL As Double
    <DataMember()> Private _AirTemperatureDiffH1 As Double
    <DataMember()> Private _AirTemperatureDiffL As Double
    <DataMember()> Private _PenetrationDepth As Double
    <DataMember()> Private _AirPressureDrop As Double
    <DataMember()> Private _SoundPowerLevel As Double
    <DataMember()> Private _LWNC As Double
    'Cool
    <DataMember()> Private _AirTemperaturePrim_Cool As MinMaxValue
    <DataMember()> Private _WaterTemperaturePrim_Cool As MinMaxValue
    <DataMember()> Private _WaterVolumeFlow_Cool As MinMaxValue
    <DataMember()> Private _WaterTemperatureDiff_Cool As MinMaxValue
    <DataMember()> Private _AirTemperatureRoom_Cool As MinMaxValue
    ''' <summary>
    ''' InitData builds both of these with MinMaxValue(0, 0, 0, 0) rather than the parameterless
    ''' constructor.
    ''' </summary>
    <DataMember()> Private _AnsaugtempdiffCool As MinMaxValue
    <DataMember()> Private _AnsaugtempdiffHeat As MinMaxValue
    <DataMember()> Private _Humidity As MinMaxValue
    <DataMember()> Private _DistanceZ As MinMaxValue

    <DataMember()> Private _AirCapacity_Cool As Double
    <DataMember()> Private _WaterCapacity_Cool As Double
    <DataMember()> Private _WaterPressureDrop_Cool As Double
    <DataMember()> Private _AirTemperatureDew As Double
    'Heat
    <DataMember()> Private _AirTemperaturePrim_Heat As MinMaxValue
    <DataMember()> Private _WaterTemperaturePrim_Heat As MinMaxValue
    <DataMember()> Private _WaterVolumeFlow_Heat As MinMaxValue
    <DataMember()> Private _WaterTemperatureDiff_Heat As MinMaxValue
    <DataMember()> Private _AirTemperatureRoom_Heat As MinMaxValue
    <DataMember()> Private _AirCapacity_Heat As Double
    <DataMember()> Private _WaterCapacity_Heat As Double
    <DataMember()> Private _WaterPressureDrop_Heat As Double

    ''' <summary>
    ''' Backing store for the cool average difference. For series "DID604" the getter ignores it and
    ''' computes the value instead.
    ''' </summary>
    <DataMember()> Private _WaterTemperatureRoomAverageDiff_Cool As Double
    <DataMember()> Private _WaterTemperatureRoomAverageDiff_Heat As Double

    ''' <summary>
    ''' Not required in the serialized stream, and InitData never creates it, so it stays Nothing
    ''' until it is assigned or deserialized.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)> Private _ReportDataControl As Dictionary(Of String, Object)

#End Region
#Region "Properties"

    ''' <summary>
    ''' Gets the total air volume flow formatted for display
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=eUnit.airvolumeflow, Precision:=0, Type:=GetType(String))> _
    <NumericData(True, 0)> _
    Public ReadOnly Property DisplayVolumeflow() As String
        Get
            ' The unit system is read from the settings service on every get, so a change of units
            ' shows on the next read without touching this object.
            Dim returnValue As String = String.Empty

            Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
            ' Formats the inherited Volumeflow value with zero decimals in the selected unit
            ' system; the stored number is not changed.
            returnValue = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(Volumeflow.Value, clsUnits.eUnit.airvolumeflow, 0)


            Return returnValue
        End Get
    End Property

    <NumericData(0)> _
    <GridEditable(False)> _
    Public Property AirPressureDrop() As Double
        Get
            Return _AirPressureDrop
        End Get
        Set(ByVal value As Double)
            _AirPressureDrop = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the pressure drop with special display formatting
    ''' </summary>
    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=eUnit.pressuredrop, Precision:=0, Type:=GetType(String))> _
    Public ReadOnly Property AirPressureDropDisplay() As String
        Get
            Dim returnValue As Double = AirPressureDrop

            'convert from SI to the user unit for display purposes only
            Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()     'Get the settings service
            Return New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(returnValue, clsUnits.eUnit.pressuredrop, 0)
        End Get
    End Property

    <GridBrowsable("AirVelocity", DisplayName:="Air velocity", DisplayUnit:=eUnit.airflowdensity, Precision:=2)> _
    <GridEditable(False)> _
    <NumericData(2)> _
    Public Property AirVelocityH1() As Double
        Get
            Return _AirVelocityH1
        End Get
        Set(ByVal value As Double)
            _AirVelocityH1 = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the sound power level formatted for display
    ''' </summary>
    <GridBrowsable("SoundPowerLevel", DisplayName:="Sound power level", DisplayUnit:=eUnit.soundpower, Precision:=0, Type:=GetType(String))> _
    <GridEditable(False)> _
    <NumericData(0)> _
    Public ReadOnly Property DisplayLWA() As String
        Get
            Dim returnValue As Double = SoundPowerLevel

            'convert from SI to the user unit for display purposes only
            Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()     'Get the settings service
            Return New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(returnValue, clsUnits.eUnit.soundpower, 0)
        End Get
    End Property

    Public Property RoomHeight() As MinMaxValue
        Get
            Return _RoomHeight
        End Get
        Set(ByVal value As MinMaxValue)
            _RoomHeight = value
        End Set
    End Property

    Public Property DisCharge() As MinMaxValue
        Get
            Return _DisCharge
        End Get
        Set(ByVal value As MinMaxValue)
            _DisCharge = value
        End Set
    End Property

    Public Property PenetrationDepth() As Double
        Get
            Return _PenetrationDepth
        End Get
        Set(ByVal value As Double)
            _PenetrationDepth = value
        End Set
    End Property


    ''' <summary>
    ''' The setter uses DirectCast, so assigning any other IOrdercodeBase implementation throws
    ''' InvalidCastException. It does not call UpdateData, so the ranges stay those of the previous
    ''' code until UpdateData runs.
    ''' </summary>
    Public Overrides Property OrderCode() As Tools.Interchange.OrderCode.IOrdercodeBase
        Get
            Return _OrderCode
        End Get
        Set(ByVal Value As Tools.Interchange.OrderCode.IOrdercodeBase)
            _OrderCode = DirectCast(Value, AirWaterSystemsOrderCode)
        End Set
    End Property

    ''' <summary>
    ''' Returns the same field as OrderCode, typed so callers can reach Options and Serie without a
    ''' cast.
    ''' </summary>
    Public ReadOnly Property AirWaterSystemsOrderCode() As AirWaterSystemsOrderCode
        Get
            Return _OrderCode
        End Get
    End Property

    ''' <summary>
    ''' Tells the base class that Volumeflow is an air volume flow for unit conversion.
    ''' </summary>
    Public Overrides ReadOnly Property VolumeFlowUnit() As Tools.Interchange.clsUnits.eUnit
        Get
            Return clsUnits.eUnit.airvolumeflow
        End Get
    End Property

    Public Property AirCapacity_Cool() As Double
        Get
            Return _AirCapacity_Cool
        End Get
        Set(ByVal value As Double)
            _AirCapacity_Cool = value
        End Set
    End Property

    Public Property AirCapacity_Heat() As Double
        Get
            Return _AirCapacity_Heat
        End Get
        Set(ByVal value As Double)
            _AirCapacity_Heat = value
        End Set
    End Property

    Public Property AirTemperatureDew() As Double
        Get
            Return _AirTemperatureDew
        End Get
        Set(ByVal value As Double)
            _AirTemperatureDew = value
        End Set
    End Property

    Public Property AirTemperatureDiffH1() As Double
        Get
            Return _AirTemperatureDiffH1
        End Get
        Set(ByVal value As Double)
            _AirTemperatureDiffH1 = value
        End Set
    End Property

    Public Property AirTemperatureDiffL() As Double
        Get
            Return _AirTemperatureDiffL
        End Get
        Set(ByVal value As Double)
            _AirTemperatureDiffL = value
        End Set
    End Property

    Public Property AirTemperaturePrim_Cool() As MinMaxValue
        Get
            Return _AirTemperaturePrim_Cool
        End Get
        Set(ByVal value As MinMaxValue)
            _AirTemperaturePrim_Cool = value
        End Set
    End Property
    Public Property AirTemperaturePrim_Heat() As MinMaxValue
        Get
            Return _AirTemperaturePrim_Heat
        End Get
        Set(ByVal value As MinMaxValue)
            _AirTemperaturePrim_Heat = value
        End Set
    End Property

    Public Property AirTemperatureRoom_Cool() As MinMaxValue
        Get
            Return _AirTemperatureRoom_Cool
        End Get
        Set(ByVal value As MinMaxValue)
            _AirTemperatureRoom_Cool = value
        End Set
    End Property

    Public Property AnsaugtempdiffCool() As MinMaxValue
        Get
            Return _AnsaugtempdiffCool
        End Get
        Set(ByVal value As MinMaxValue)
            _AnsaugtempdiffCool = value
        End Set
    End Property

    Public Property AnsaugtempdiffHeat() As MinMaxValue
        Get
            Return _AnsaugtempdiffHeat
        End Get
        Set(ByVal value As MinMaxValue)
            _AnsaugtempdiffHeat = value
        End Set
    End Property


    Public Property AirTemperatureRoom_Heat() As MinMaxValue
        Get
            Return _AirTemperatureRoom_Heat
        End Get
        Set(ByVal value As MinMaxValue)
            _AirTemperatureRoom_Heat = value
        End Set
    End Property

    Public Property AirVelocityL() As Double
        Get
            Return _AirVelocityL
        End Get
        Set(ByVal value As Double)
            _AirVelocityL = value
        End Set
    End Property

    ''' <summary>
    ''' An alias for the inherited Volumeflow range. UpdateData reads and replaces the volume flow
    ''' through this property.
    ''' </summary>
    Public Property AirVolumeFlow() As MinMaxValue
        Get
            Return Volumeflow
        End Get
        Set(ByVal value As MinMaxValue)
            Volumeflow = value
        End Set
    End Property

    Public Property DistanceA() As MinMaxValue
        Get
            Return _DistanceA
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceA = value
        End Set
    End Property
    Public Property DistanceH1() As MinMaxValue
        Get
            Return _DistanceH1
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceH1 = value
        End Set
    End Property
    Public Property DistanceL() As MinMaxValue
        Get
            Return _DistanceL
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceL = value
        End Set
    End Property
    Public Property DistanceX() As MinMaxValue
        Get
            Return _DistanceX
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceX = value
        End Set
    End Property
    Public Property DistanceZ() As MinMaxValue
        Get
            Return _DistanceZ
        End Get
        Set(ByVal value As MinMaxValue)
            _DistanceZ = value
        End Set
    End Property
    ''' <summary>
    ''' This is the default indexed property. Every index n reads the single AirPressureDrop value,
    ''' while writes go to the base class's indexed storage and not to AirPressureDrop.
    ''' </summary>
    Default Public Overrides Property Dp(ByVal n As Integer) As Double
        Get
            Return AirPressureDrop
        End Get
        Set(ByVal value As Double)
            MyBase.Dp(n) = value
        End Set
    End Property

    ''' <summary>
    ''' Every index n reads the single SoundPowerLevel value, while writes go to the base class's
    ''' indexed storage and not to SoundPowerLevel.
    ''' </summary>
    Public Overrides Property LWA(ByVal n As Integer) As Double
        Get
            Return SoundPowerLevel
        End Get
        Set(ByVal value As Double)
            MyBase.LWA(n) = value
        End Set
    End Property


    Public Property WaterTemperatureRoomAverageDiff_Cool() As Double
        Get
            Dim returnValue As Double
            ' For "DID604" the result is room temperature minus the mean of return and primary
            ' water. Example: room 26, primary 16 and difference 2 give a return of 18, a mean of
            ' 17 and a result of 9. Other series return the stored field.
            Select Case OrderCode.Serie
                Case "DID604"
                    returnValue = AirTemperatureRoom_Cool.Value - (Me.WaterTemperatureRet_Cool + Me.WaterTemperaturePrim_Cool.Value) / 2
                Case Else
                    returnValue = _WaterTemperatureRoomAverageDiff_Cool
            End Select
            Return returnValue
        End Get
        Set(ByVal value As Double)
            _WaterTemperatureRoomAverageDiff_Cool = value
        End Set
    End Property

    Public Property WaterTemperatureRoomAverageDiff_Heat() As Double
        Get
            Return _WaterTemperatureRoomAverageDiff_Heat
        End Get
        Set(ByVal value As Double)
            _WaterTemperatureRoomAverageDiff_Heat = value
        End Set
    End Property

    Public Property OperationID() As eOperation
        Get
            Return _OperationID
        End Get
        Set(ByVal value As eOperation)
            _OperationID = value
        End Set
    End Property


    Public Property Humidity() As MinMaxValue
        Get
            Return _Humidity
        End Get
        Set(ByVal value As MinMaxValue)
            _Humidity = value
        End Set
    End Property

    Public Property LWNC() As Double
        Get
            Return _LWNC
        End Get
        Set(ByVal value As Double)
            _LWNC = value
        End Set
    End Property

    Public Property SoundPowerLevel() As Double
        Get
            Return _SoundPowerLevel
        End Get
        Set(ByVal value As Double)
            _SoundPowerLevel = value
        End Set
    End Property

    Public Property StrategyID() As eStrategy
        Get
            Return _StrategyID
        End Get
        Set(ByVal value As eStrategy)
            _StrategyID = value
        End Set
    End Property

    ''' <summary>
    ''' Sums the air and water parts from the fields. Example: 300 air plus 500 water gives 800.
    ''' Heating works the same way below.
    ''' </summary>
    Public ReadOnly Property TotalCapacity_Cool() As Double
        Get
            Return Me._AirCapacity_Cool + Me._WaterCapacity_Cool
        End Get
    End Property

    Public ReadOnly Property TotalCapacity_Heat() As Double
        Get
            Return Me._AirCapacity_Heat + Me._WaterCapacity_Heat
        End Get
    End Property

    Public Property WaterCapacity_Cool() As Double
        Get
            Return _WaterCapacity_Cool
        End Get
        Set(ByVal value As Double)
            _WaterCapacity_Cool = value
        End Set
    End Property

    Public Property WaterCapacity_Heat() As Double
        Get
            Return _WaterCapacity_Heat
        End Get
        Set(ByVal value As Double)
            _WaterCapacity_Heat = value
        End Set
    End Property
    Public Property WaterPressureDrop_Cool() As Double
        Get
            Return _WaterPressureDrop_Cool
        End Get
        Set(ByVal value As Double)
            _WaterPressureDrop_Cool = value
        End Set
    End Property

    Public Property WaterPressureDrop_Heat() As Double
        Get
            Return _WaterPressureDrop_Heat
        End Get
        Set(ByVal value As Double)
            _WaterPressureDrop_Heat = value
        End Set
    End Property

    Public Property WaterTemperatureDiff_Cool() As MinMaxValue
        Get
            Return _WaterTemperatureDiff_Cool
        End Get
        Set(ByVal value As MinMaxValue)
            _WaterTemperatureDiff_Cool = value
        End Set
    End Property

    Public Property WaterTemperatureDiff_Heat() As MinMaxValue
        Get
            Return _WaterTemperatureDiff_Heat
        End Get
        Set(ByVal value As MinMaxValue)
            _WaterTemperatureDiff_Heat = value
        End Set
    End Property

    Public Property WaterTemperaturePrim_Cool() As MinMaxValue
        Get
            Return _WaterTemperaturePrim_Cool
        End Get
        Set(ByVal value As MinMaxValue)
            _WaterTemperaturePrim_Cool = value
        End Set
    End Property
    Public Property WaterTemperaturePrim_Heat() As MinMaxValue
        Get
            Return _WaterTemperaturePrim_Heat
        End Get
        Set(ByVal value As MinMaxValue)
            _WaterTemperaturePrim_Heat = value
        End Set
    End Property

    ''' <summary>
    ''' The return temperature is not stored. It is primary plus difference, so primary 16 and
    ''' difference 2 give 18.
    ''' </summary>
    Public Property WaterTemperatureRet_Cool() As Double
        Get
            Return _WaterTemperaturePrim_Cool.Value + _WaterTemperatureDiff_Cool.Value
        End Get
        Set(ByVal value As Double)
            ' Only the Value of the existing difference object changes, and its range stays.
            ' Setting 19 with primary 16 stores a difference of 3. Both objects must exist, which
            ' InitData ensures.
            _WaterTemperatureDiff_Cool.Value = value - _WaterTemperaturePrim_Cool.Value
        End Set
    End Property

    ''' <summary>
    ''' Heating differences are negative. Primary 45 and difference -5 give a return of 40.
    ''' </summary>
    Public Property WaterTemperatureRet_Heat() As Double
        Get
            Return _WaterTemperaturePrim_Heat.Value + _WaterTemperatureDiff_Heat.Value
        End Get
        Set(ByVal value As Double)
            _WaterTemperatureDiff_Heat.Value = value - _WaterTemperaturePrim_Heat.Value
        End Set
    End Property

    Public Property WaterVolumeFlow_Cool() As MinMaxValue
        Get
            Return _WaterVolumeFlow_Cool
        End Get
        Set(ByVal value As MinMaxValue)
            _WaterVolumeFlow_Cool = value
        End Set
    End Property

    Public Property WaterVolumeFlow_Heat() As MinMaxValue
        Get
            Return _WaterVolumeFlow_Heat
        End Get
        Set(ByVal value As MinMaxValue)
            _WaterVolumeFlow_Heat = value
        End Set
    End Property

#End Region
#Region "Methods"

    ''' <summary>
    ''' Leaves _OrderCode as Nothing. UpdateData reads the order code's options and series, so it
    ''' must not run until a code is assigned.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'Initialize default values
        Call InitData()

    End Sub

    Public Sub New(ByVal sOrdercode As String)

        ' InitData runs first through this call, so every range UpdateData reads or restores
        ' already exists before the order code is parsed.
        Me.New()

        _OrderCode = New AirWaterSystemsOrderCode(sOrdercode)
        ' Fills ranges and defaults for the new code. Nothing has been entered yet, so the
        ' manager's default values are kept.
        UpdateData()

    End Sub

    ''' <summary>
    ''' Method called during deserialisation
    ''' </summary>
    <OnDeserializing()> Private Sub OnDeserializing(ByVal context As StreamingContext)
        'Call default initialisation
        InitData()
    End Sub


    ''' <summary>
    ''' Updates all default data using the actual options from the model data
    ''' </summary>
    Public Overrides Sub UpdateData()

        ' Each block below follows the same pattern. It remembers the current Value, replaces the
        ' whole MinMaxValue with the manager's range, and writes the remembered value back only if
        ' it is finite and non-zero. A remembered 0 or NaN leaves the manager's default in place,
        ' while 2.5 is put back into the new range.
        Dim options As AirWaterSystemsDataManager.OrderCodeOptions = Me.AirWaterSystemsOrderCode.Options
        Dim assignedValue As Double

        ' Series "PKV" is always treated as cooling. The same series also skips the cool primary
        ' air refresh below, and ProductDataText returns no rows for it.
        If _OrderCode.Serie = "PKV" Then
            _OperationID = eOperation.Cool
        End If


        assignedValue = AirVolumeFlow.Value
        ' Volume flow and the distances L, X, H1 and A are looked up from the full options object.
        ' The temperature, water and humidity ranges further down use options.Serie, some together
        ' with NozzleType or CoilPipes.
        AirVolumeFlow = AirWaterSystemsDataManager.AirVolumeFlow(options)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            AirVolumeFlow.Value = assignedValue
        End If

        assignedValue = _DistanceL.Value
        _DistanceL = AirWaterSystemsDataManager.DistanceL(options)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _DistanceL.Value = assignedValue
        End If


        assignedValue = _DistanceX.Value
        _DistanceX = AirWaterSystemsDataManager.DistanceX(options)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _DistanceX.Value = assignedValue
        End If

        assignedValue = _DistanceH1.Value
        _DistanceH1 = AirWaterSystemsDataManager.DistanceH1(options)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _DistanceH1.Value = assignedValue
        End If

        Select Case OrderCode.Serie
            ' Series "BID" keeps its DistanceA object and value unchanged. Every other series
            ' refreshes the range.
            Case "BID"

            Case Else
                assignedValue = _DistanceA.Value
                _DistanceA = AirWaterSystemsDataManager.DistanceA(options)
                If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
                    _DistanceA.Value = assignedValue
                End If
        End Select

        ' Only series "IDH" gets discharge and room-height ranges, and both are looked up from the
        ' series alone.
        If OrderCode.Serie = "IDH" Then
            assignedValue = _DisCharge.Value
            _DisCharge = AirWaterSystemsDataManager.DisCharge(OrderCode.Serie)
            If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
                _DisCharge.Value = assignedValue
            End If

            assignedValue = _RoomHeight.Value
            _RoomHeight = AirWaterSystemsDataManager.RoomHeight(OrderCode.Serie)
            If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
                _RoomHeight.Value = assignedValue
            End If
        End If

        ' DistanceZ is replaced outright with no restore step, so each update resets its value to
        ' the manager's default.
        _DistanceZ = AirWaterSystemsDataManager.DistanceZ(OrderCode.Serie)

        'COOL-----------------------------------------------------------------------
        If _OrderCode.Serie <> "PKV" Then
            assignedValue = _AirTemperaturePrim_Cool.Value
            _AirTemperaturePrim_Cool = AirWaterSystemsDataManager.TAir(options.Serie, Enums.eCoolHeat.Cool)
            If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
                _AirTemperaturePrim_Cool.Value = assignedValue
            End If
        End If

        'HEAT-----------------------------------------------------------------------
        assignedValue = _AirTemperaturePrim_Heat.Value
        _AirTemperaturePrim_Heat = AirWaterSystemsDataManager.TAir(options.Serie, Enums.eCoolHeat.Heat)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _AirTemperaturePrim_Heat.Value = assignedValue
        End If


        'COOL
        assignedValue = _AirTemperatureRoom_Cool.Value
        ' Room air ranges depend on the nozzle type as well as the series, for both cooling and
        ' heating.
        _AirTemperatureRoom_Cool = AirWaterSystemsDataManager.TAirRoom(options.Serie, Enums.eCoolHeat.Cool, options.NozzleType)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _AirTemperatureRoom_Cool.Value = assignedValue
        End If

        assignedValue = _AnsaugtempdiffCool.Value
        _AnsaugtempdiffCool = AirWaterSystemsDataManager.AnsaugtempdiffCool(options.Serie, Enums.eCoolHeat.Cool)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _AnsaugtempdiffCool.Value = assignedValue
        End If


        'HEAT

        assignedValue = _AnsaugtempdiffHeat.Value
        _AnsaugtempdiffHeat = AirWaterSystemsDataManager.AnsaugtempdiffHeat(options.Serie, Enums.eCoolHeat.Heat)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _AnsaugtempdiffHeat.Value = assignedValue
        End If

        assignedValue = _AirTemperatureRoom_Heat.Value
        _AirTemperatureRoom_Heat = AirWaterSystemsDataManager.TAirRoom(options.Serie, Enums.eCoolHeat.Heat, options.NozzleType)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _AirTemperatureRoom_Heat.Value = assignedValue
        End If

        assignedValue = _WaterVolumeFlow_Cool.Value
        ' Water volume flow ranges also depend on the number of coil pipes, so changing that
        ' option in the code changes these limits.
        _WaterVolumeFlow_Cool = AirWaterSystemsDataManager.VWater(options.Serie, Enums.eCoolHeat.Cool, options.CoilPipes, options.NozzleType)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _WaterVolumeFlow_Cool.Value = assignedValue
        End If


        'HEAT


        assignedValue = _WaterVolumeFlow_Heat.Value
        _WaterVolumeFlow_Heat = AirWaterSystemsDataManager.VWater(options.Serie, Enums.eCoolHeat.Heat, options.CoilPipes, options.NozzleType)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _WaterVolumeFlow_Heat.Value = assignedValue
        End If


        'COOL


        assignedValue = _WaterTemperaturePrim_Cool.Value
        ' Primary water temperatures must be refreshed before the differences below, because a
        ' missing difference is derived from them.
        _WaterTemperaturePrim_Cool = AirWaterSystemsDataManager.TWater(options.Serie, Enums.eCoolHeat.Cool, options.NozzleType)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _WaterTemperaturePrim_Cool.Value = assignedValue
        End If

        'HEAT


        assignedValue = _WaterTemperaturePrim_Heat.Value
        _WaterTemperaturePrim_Heat = AirWaterSystemsDataManager.TWater(options.Serie, Enums.eCoolHeat.Heat, options.NozzleType)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _WaterTemperaturePrim_Heat.Value = assignedValue
        End If


        'COOL
        assignedValue = _WaterTemperatureDiff_Cool.Value
        ' These difference limits are fixed here and not read from the manager. The existing
        ' object is kept and only its limits change, so cool return water lies 0.1 to 8 above
        ' primary.
        _WaterTemperatureDiff_Cool.MaxValue = 8
        _WaterTemperatureDiff_Cool.MinValue = 0.1
        ' The test is inverted compared with the other blocks: a value is derived only when
        ' nothing usable was entered. Example: a manager return of 18 with primary 16 gives a
        ' difference of 2.
        If Double.IsInfinity(assignedValue) OrElse Double.IsNaN(assignedValue) OrElse assignedValue = 0 Then
            _WaterTemperatureDiff_Cool.Value = AirWaterSystemsDataManager.TWaterReturn(options.Serie, Enums.eCoolHeat.Cool).Value - _WaterTemperaturePrim_Cool.Value
        End If

        'HEAT

        assignedValue = _WaterTemperatureDiff_Heat.Value
        ' For heating, return water must lie 0.1 to 20 below primary. For example, primary 45 and
        ' a manager return of 40 give -5 when no value was entered.
        _WaterTemperatureDiff_Heat.MaxValue = -0.1
        _WaterTemperatureDiff_Heat.MinValue = -20
        If Double.IsInfinity(assignedValue) OrElse Double.IsNaN(assignedValue) OrElse assignedValue = 0 Then
            _WaterTemperatureDiff_Heat.Value = AirWaterSystemsDataManager.TWaterReturn(options.Serie, Enums.eCoolHeat.Heat).Value - _WaterTemperaturePrim_Heat.Value
        End If

        assignedValue = _Humidity.Value
        ' The humidity range depends on the series only, and a value entered earlier survives as
        ' with the other inputs.
        _Humidity = AirWaterSystemsDataManager.Humidity(options.Serie)
        If Not Double.IsInfinity(assignedValue) AndAlso Not Double.IsNaN(assignedValue) AndAlso assignedValue <> 0 Then
            _Humidity.Value = assignedValue
        End If


    End Sub

    Public Overrides Sub CreateNewOrderCode(ByVal value As System.String, ByVal previousOrdercode As System.String, ByVal VolumeFlow As System.Double)
        ' Builds the code from the new and previous code strings. Unlike Update, it does not call
        ' UpdateData, so the ranges are refreshed only when UpdateData runs later.
        _OrderCode = New AirWaterSystemsOrderCode(value, previousOrdercode)
    End Sub

    Public Overrides Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.UserInterface) As System.Data.DataTable
        Return Nothing
    End Function

    Public Function GetLLPrintObject() As ProductDataDetailReportBase
        ' The detail report receives this instance itself and reads its values when printing.
        Return New AirWaterSystemsDetailReport(Me)
    End Function

    ''' <summary>
    ''' The base-level hook returns the same report typed as Object.
    ''' </summary>
    Public Overrides Function GetLLPrintObject_inner() As Object
        Return Me.GetLLPrintObject
    End Function


    ''' <summary>
    ''' Creates a formatted text summary of this data
    ''' </summary>
    ''' <param name="columnFormat">Specifies the format for the columns</param>
    ''' <param name="leadingSpace">Specifies a text which should be added at the beginning of each row</param>
    Protected Overrides Function ProductDataText(ByVal columnFormat As String, ByVal leadingSpace As String) As String

        ' Both services are resolved on each call, so the text follows the current language and
        ' unit settings.
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        Dim Units As clsUnits

        Units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut)

        Dim txt As String = String.Empty

        ' Series "PKV" produces an empty summary.
        If _OrderCode.Serie = "PKV" Then Return txt

        txt = leadingSpace
        ' Each row is leadingSpace, a label placed by columnFormat, the converted value and a
        ' newline. "{0,-3}" pads the translated symbol "V" to "V  ", followed by " [" unit "]".
        ' With a columnFormat such as "{0,-20}", the values line up in one column.
        txt += String.Format(columnFormat, String.Format("{0,-3}", translationService.Translate("V")) & " [" & Units.Unit(Tools.Interchange.clsUnits.eUnit.airvolumeflow) & "]")
        txt += Units.DisplayValue(Volumeflow.Value, Tools.Interchange.clsUnits.eUnit.airvolumeflow) & vbNewLine

        txt += leadingSpace
        txt += String.Format(columnFormat, String.Format("{0,-3}", translationService.Translate("Δpt")) & " [" & Units.Unit(Tools.Interchange.clsUnits.eUnit.pressuredrop) & "]")
        txt += Units.DisplayValue(AirPressureDrop, Tools.Interchange.clsUnits.eUnit.pressuredrop) & vbNewLine

        txt += leadingSpace
        txt += String.Format(columnFormat, String.Format("{0,-3}", translationService.Translate("LWA")) & " [" & Units.Unit(Tools.Interchange.clsUnits.eUnit.soundpower) & "]")
        txt += Units.DisplayValue(SoundPowerLevel, Tools.Interchange.clsUnits.eUnit.soundpower) & vbNewLine
        ' A blank line closes the block so it stays apart from whatever text follows.
        txt += vbNewLine

        Return txt
    End Function

#Region "Model synchronization"

    ''' <summary>
    ''' This data has no child data, so there is nothing to copy.
    ''' </summary>
    Public Overrides Sub SynchronizeWithChild(ByVal child As IData)
        ' No child
    End Sub


#End Region

#End Region
    ''' <summary>
    ''' Passes straight through to the base price, and this class adds no behaviour.
    ''' </summary>
    Public Overrides Property Price() As Core.IPrice
        Get
            Return MyBase.Price
        End Get
        Set(ByVal value As IPrice)
            MyBase.Price = value
        End Set
    End Property

    ''' <summary>
    ''' Always True. The setter discards any value assigned.
    ''' </summary>
    Public Overrides Property CanShowPrices() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    Private Sub InitData()

        ' Called by both constructors and, through OnDeserializing, before the serializer fills
        ' the data members. The serializer does not run constructors, so this is where defaults
        ' come from.
        Cancel = False

        'Get settings data
        Dim settingsService As Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
        ' Operation and strategy come from the product-group settings. UpdateData may later
        ' override the operation for "PKV".
        Dim Settings As AirWaterSystemsSettingsData = settingsService.GetSettings(Of AirWaterSystemsSettingsData)()

        _OperationID = Settings.Operation
        _StrategyID = Settings.Strategy

        'MinMaxValues
        _Volumeflow = New MinMaxValue()
        ' Fresh objects give UpdateData and the return-temperature setters non-null targets.
        ' During deserialization, stored members replace them, and any member missing from the
        ' stream keeps the fresh object.
        _DistanceA = New MinMaxValue()
        _DistanceH1 = New MinMaxValue()
        _DistanceL = New MinMaxValue()
        _DistanceX = New MinMaxValue()
        _DistanceZ = New MinMaxValue()
        _DisCharge = New MinMaxValue()
        _RoomHeight = New MinMaxValue()


        'Cool
        _AirTemperaturePrim_Cool = New MinMaxValue
        _WaterTemperaturePrim_Cool = New MinMaxValue
        _WaterVolumeFlow_Cool = New MinMaxValue
        _WaterTemperatureDiff_Cool = New MinMaxValue

        _AirTemperatureRoom_Cool = New MinMaxValue
        _AnsaugtempdiffCool = New MinMaxValue(0, 0, 0, 0)
        _AnsaugtempdiffHeat = New MinMaxValue(0, 0, 0, 0)
        _Humidity = New MinMaxValue
        'Heat
        _AirTemperaturePrim_Heat = New MinMaxValue
        _WaterTemperaturePrim_Heat = New MinMaxValue
        _WaterVolumeFlow_Heat = New MinMaxValue
        _WaterTemperatureDiff_Heat = New MinMaxValue

        _AirTemperatureRoom_Heat = New MinMaxValue
        ' The setter writes minus the primary water value into the difference, so these lines must
        ' stay after both objects are created or the setter dereferences Nothing.
        WaterTemperatureRet_Cool = 0
        WaterTemperatureRet_Heat = 0

    End Sub

    ''' <summary>
    ''' Returns a list of technical properties for potential printing
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As System.Collections.Generic.IList(Of Core.ITechnicalProperty)
        ' Entries are added in the order volume flow, pressure drop and sound power level. Any
        ' value that is NaN is left out rather than printed.
        Dim returnValue As New List(Of ITechnicalProperty)

        ' Only the inherited volume flow is checked for Nothing, because it is an object. The
        ' other two are Doubles read through properties.
        If _Volumeflow IsNot Nothing AndAlso Not Double.IsNaN(_Volumeflow.Value) Then
            returnValue.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.VolumeFlow, TechnicalPropertyTypeDiscriminator.Normal, "Volumeflow", _Volumeflow.Value, clsUnits.eUnit.airvolumeflow))
        End If

        If Not Double.IsNaN(AirPressureDrop) Then
            returnValue.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.PressureDrop, TechnicalPropertyTypeDiscriminator.Normal, "Pressure drop", AirPressureDrop, clsUnits.eUnit.pressuredrop))
        End If

        If Not Double.IsNaN(SoundPowerLevel) Then
            returnValue.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.SoundPowerLevel, TechnicalPropertyTypeDiscriminator.Normal, "Sound power level", SoundPowerLevel, clsUnits.eUnit.soundpower))
        End If

        Return returnValue
    End Function

    Public Overrides ReadOnly Property Code() As Core.Model.Positions.ICode
        Get
            ' Each read wraps the current _OrderCode in a new wrapper, so it reflects a code
            ' replaced through OrderCode or Update.
            Return New Core.ProductData.OrderCodeWrapper(Me._OrderCode)
        End Get
    End Property


    Public Overrides ReadOnly Property PlugInName() As String
        Get
            ' Always the fixed name "AirWaterSystems".
            Return "AirWaterSystems"
        End Get
    End Property

    Public Overrides Sub Update(ByVal orderCodeAsString As String)
        If orderCodeAsString IsNot Nothing Then
            ' The ranges follow the new code (a size's nominal length gives the air volume
            ' range); the values typed stay. A Nothing string leaves the order code and all values
            ' unchanged.
            OrderCode = New AirWaterSystemsOrderCode(orderCodeAsString)
            ' The assignment above passes through OrderCode's DirectCast, and then UpdateData
            ' reads the new code's options.
            UpdateData()
        End If
    End Sub

    ''' <summary>
    ''' Returns and stores the dictionary reference directly, so callers share the same instance
    ''' with this object.
    ''' </summary>
    Public Overrides Property ReportDataControl() As System.Collections.Generic.Dictionary(Of String, Object)
        Get
            Return _ReportDataControl
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of String, Object))
            _ReportDataControl = value
        End Set
    End Property


End Class
