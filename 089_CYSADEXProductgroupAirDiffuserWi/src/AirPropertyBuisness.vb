Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions.DoubleExtensions


''' <summary>
''' Business logic for the air properties wizard.
''' </summary>
Public Class AirPropertyBuisness
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event DataChanged(e As PropertyChangedEventArgs)

    Private WithEvents _Data As AirPropertyData
    Private WithEvents _RoomBuisness As RoomMeasurementsBuisness
    Private WithEvents _TemperatureBuisness As AirTemperatureBuisness


    ''' <summary>
    ''' Creates the range notifiers. They raise PropertyChanged for this object, not for _Data.
    ''' </summary>
    Private Sub New()
        Dim notifyPropertyChanged As Action(Of String) = Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        _AirChangeRateMin = New ChangeNotifier(Of Double)(Function() AirChangeRateMin, notifyPropertyChanged) 'Need an expression reference as string may vary after renaming field
        _AirChangeRateMax = New ChangeNotifier(Of Double)(Function() AirChangeRateMax, notifyPropertyChanged) 'Need an expression reference as string may vary after renaming field
        _AirVolumeFlowMin = New ChangeNotifier(Of Double)(Function() AirVolumeFlowMin, notifyPropertyChanged) 'Need an expression reference as string may vary after renaming field
        _AirVolumeFlowMax = New ChangeNotifier(Of Double)(Function() AirVolumeFlowMax, notifyPropertyChanged) 'Need an expression reference as string may vary after renaming field
        _CoolingHeatingLoadMin = New ChangeNotifier(Of Double)(Function() CoolingHeatingLoadMin, notifyPropertyChanged)
        _CoolingHeatingLoadMax = New ChangeNotifier(Of Double)(Function() CoolingHeatingLoadMax, notifyPropertyChanged)
    End Sub

    Public Sub New(data As AirPropertyData, roomBuisness As RoomMeasurementsBuisness, temperatureBuisness As AirTemperatureBuisness)
        ' This must run first. UpdateAirProperties sets the Min/Max properties through the
        ' notifiers created there.
        Me.New()
        _Data = data
        _RoomBuisness = roomBuisness
        _TemperatureBuisness = temperatureBuisness

        ' Derives the dependent values and ranges straight away, so the object starts
        ' consistent with the room and temperature data.
        UpdateAirProperties()
    End Sub

    Public Property Method As AirPropertyData.AirPropertyMethod
        Get
            Return _Data.Method
        End Get
        Set
            _Data.Method = Value
        End Set
    End Property

    Public Property AirChangeRate As Double
        Get
            Return _Data.AirChangeRate
        End Get
        Set
            _Data.AirChangeRate = Value
        End Set
    End Property

    Public Property AirVolumeFlow As Double
        Get
            Return _Data.AirVolumeFlow
        End Get
        Set
            _Data.AirVolumeFlow = Value
        End Set
    End Property

    Public Property CoolingHeatingLoad As Double
        Get
            Return _Data.CoolingHeatingLoad
        End Get
        Set
            _Data.CoolingHeatingLoad = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the minimum available value for the property <see cref="AirChangeRate"/>
    ''' </summary>
    Private _AirChangeRateMin As ChangeNotifier(Of Double)
    Public Property AirChangeRateMin As Double
        Get
            Return _AirChangeRateMin.Value
        End Get
        Private Set
            _AirChangeRateMin.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the maximum available value for the property <see cref="AirChangeRate"/>
    ''' </summary>
    Private _AirChangeRateMax As ChangeNotifier(Of Double)
    Public Property AirChangeRateMax As Double
        Get
            Return _AirChangeRateMax.Value
        End Get
        Private Set
            _AirChangeRateMax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the minimum available value for the property <see cref="AirVolumeFlow"/>
    ''' </summary>
    Private _AirVolumeFlowMin As ChangeNotifier(Of Double)
    Public Property AirVolumeFlowMin As Double
        Get
            Return _AirVolumeFlowMin.Value
        End Get
        Private Set
            _AirVolumeFlowMin.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the maximum available value for the property <see cref="AirVolumeFlow"/>
    ''' </summary>
    Private _AirVolumeFlowMax As ChangeNotifier(Of Double)
    Public Property AirVolumeFlowMax As Double
        Get
            Return _AirVolumeFlowMax.Value
        End Get
        Private Set
            _AirVolumeFlowMax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the minimum available value for the property <see cref="CoolingHeatingLoad"/>
    ''' </summary>
    Private _CoolingHeatingLoadMin As ChangeNotifier(Of Double)
    Public Property CoolingHeatingLoadMin As Double
        Get
            Return _CoolingHeatingLoadMin.Value
        End Get
        Private Set
            _CoolingHeatingLoadMin.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the maximum available value for the property <see cref="CoolingHeatingLoad"/>
    ''' </summary>
    Private _CoolingHeatingLoadMax As ChangeNotifier(Of Double)
    Public Property CoolingHeatingLoadMax As Double
        Get
            Return _CoolingHeatingLoadMax.Value
        End Get
        Private Set
            _CoolingHeatingLoadMax.Value = Value
        End Set
    End Property


    Private Sub Data_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _Data.PropertyChanged
        ' The name is kept so that bindings to the matching properties of this class update.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))    'Data as crosscutting data transfer object only
        'Data doesn't contain any business logic - business logic triggered by business objects only

        UpdateAirProperties()
        ' Raised after the recalculation, so DataChanged listeners see the derived and clamped
        ' values.
        RaiseEvent DataChanged(e)   'Data as crosscutting data transfer object only (again)
    End Sub

    ''' <summary>
    ''' A change to any room property, whatever its name, triggers a full recalculation.
    ''' </summary>
    Private Sub RoomData_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _RoomBuisness.PropertyChanged
        UpdateAirProperties()
    End Sub

    Private Sub Temperature_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _TemperatureBuisness.PropertyChanged
        UpdateAirProperties()
    End Sub

    ''' <summary>
    ''' Method names the value the user entered. The other two values are derived from it, and
    ''' DetermineRanges then clamps all three. Each write goes to _Data, and any PropertyChanged
    ''' it raises re-enters this method through Data_PropertyChanged.
    ''' </summary>
    Private Sub UpdateAirProperties()
        Select Case Method
            Case AirPropertyData.AirPropertyMethod.AirChangeRate
                AirVolumeFlow = CalculateAirVolumeFlow(AirChangeRate, _RoomBuisness)
                ' Reads the AirVolumeFlow just written, so it must follow the line above.
                CoolingHeatingLoad = CalculateCoolingHeatingLoad(AirVolumeFlow, _RoomBuisness, _TemperatureBuisness)

            Case AirPropertyData.AirPropertyMethod.AirVolumeFlow
                CoolingHeatingLoad = CalculateCoolingHeatingLoad(AirVolumeFlow, _RoomBuisness, _TemperatureBuisness)
                AirChangeRate = CalculateAirChangeRate(AirVolumeFlow, _RoomBuisness)

            Case AirPropertyData.AirPropertyMethod.CoolingHeatingLoad
                ' This is the three-argument overload, which derives the flow from the load
                ' rather than from the air change rate.
                AirVolumeFlow = CalculateAirVolumeFlow(CoolingHeatingLoad, _RoomBuisness, _TemperatureBuisness)
                ' Must come after the flow, because it reads the value just written.
                AirChangeRate = CalculateAirChangeRate(AirVolumeFlow, _RoomBuisness)

            Case Else
                ' Thrown for any Method value outside the three handled cases.
                Throw New InvalidOperationException()
        End Select

        ' Runs last, so the clamping applies to the values just derived.
        DetermineRanges(_RoomBuisness, _TemperatureBuisness)
    End Sub

    ''' <summary>
    ''' Calculates the air change rate depending on the air volume flow in m³/h and the room volume in m³.
    ''' </summary>
    Private Function CalculateAirChangeRate(airVolumeFlow As Double, roomBuisness As RoomMeasurementsBuisness) As Double
        ' Floating-point division by zero gives Infinity or NaN rather than an exception, so a
        ' zero volume is rejected here.
        If roomBuisness.Volume.IsEqual(0, 3) Then Throw New DivideByZeroException()

        ' This is the inverse of CalculateAirVolumeFlow: a flow of 360 and a volume of 100
        ' give 360 / 100 * 3.6 = 12.96.
        Return airVolumeFlow / roomBuisness.Volume * 3.6
    End Function

    ''' <summary>
    ''' Calculates the air volume flow in m³/h depending on the air change rate h^ and the room volume in m³.
    ''' </summary>
    Private Function CalculateAirVolumeFlow(airChangeRate As Double, roomBuisness As RoomMeasurementsBuisness) As Double
        ' A volume of 100 and a rate of 12.96 give 100 * 12.96 / 3.6 = 360. A zero volume
        ' gives 0 with no exception.
        Return roomBuisness.Volume * airChangeRate / 3.6
    End Function


    ''' <summary>
    ''' Cooling or heating load in W based on the air volume flow in m³/h Δtemperature and the room area in m²
    ''' </summary>
    Private Function CalculateCoolingHeatingLoad(airVolumeFlow As Double, roomBuisness As RoomMeasurementsBuisness, temperatureBuisness As AirTemperatureBuisness) As Double
        ' A flow of 360, a delta of 6 and an area of 20 give 360 * 6 * 0.336 * 3.6 / 20 =
        ' 130.6368. A zero area gives 0 with no exception.
        If roomBuisness.Area.IsEqual(0, 3) Then Return 0
        Return airVolumeFlow * temperatureBuisness.DeltaTemperature * 0.336 * 3.6 / roomBuisness.Area
    End Function
    ''' <summary>
    ''' Calculates the air volume flow in m³/h based on the heating or cooling load in W, the delta temperature and room area in m²
    ''' </summary>
    Private Function CalculateAirVolumeFlow(coolingHeatingLoad As Double, roomBuisness As RoomMeasurementsBuisness, temperatureBuisness As AirTemperatureBuisness) As Double
        ' This is the inverse of CalculateCoolingHeatingLoad: a load of 130.6368, a delta of 6
        ' and an area of 20 give 130.6368 / 3.6 / 0.1008 = 360. A delta of 0 keeps the current
        ' flow, as any flow then gives a load of 0.
        If temperatureBuisness.DeltaTemperature.IsEqual(0, 3) Then Return AirVolumeFlow
        Return coolingHeatingLoad / 3.6 / (temperatureBuisness.DeltaTemperature * 0.336 / roomBuisness.Area)
    End Function

    Private Sub DetermineRanges(roomBuisness As RoomMeasurementsBuisness, temperatureBuisness As AirTemperatureBuisness)
        ' Settings are read again on every call, so changed limits apply at the next
        ' recalculation.
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)()
        AirChangeRateMin = settings.AirChangeRate.MinValue
        AirChangeRateMax = settings.AirChangeRate.MaxValue
        ' The limits are set before clamping, so the clamp uses the new values. If Min exceeds
        ' Max, the result is Min.
        AirChangeRate = System.Math.Max(AirChangeRateMin, System.Math.Min(AirChangeRate, AirChangeRateMax))

        ' The flow limits come from the air change rate limits using the same formula as
        ' CalculateAirVolumeFlow, so both ranges cover the same span. A rate of 2 to 10 with a
        ' volume of 100 gives a flow of 55.56 to 277.78.
        AirVolumeFlowMin = roomBuisness.Volume * AirChangeRateMin / 3.6
        AirVolumeFlowMax = roomBuisness.Volume * AirChangeRateMax / 3.6
        AirVolumeFlow = System.Math.Max(AirVolumeFlowMin, System.Math.Min(AirVolumeFlow, AirVolumeFlowMax))

        ' With a delta of 6 and an area of 20, that flow range gives a load of 20.16 to 100.8.
        ' A delta of 0 gives a range of 0 to 0, which clamps the load to 0.
        CoolingHeatingLoadMin = CalculateCoolingHeatingLoad(AirVolumeFlowMin, roomBuisness, temperatureBuisness)
        CoolingHeatingLoadMax = CalculateCoolingHeatingLoad(AirVolumeFlowMax, roomBuisness, temperatureBuisness)
        CoolingHeatingLoad = System.Math.Max(CoolingHeatingLoadMin, System.Math.Min(CoolingHeatingLoad, CoolingHeatingLoadMax))
    End Sub

End Class
