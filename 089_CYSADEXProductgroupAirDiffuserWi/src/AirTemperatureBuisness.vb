' Wraps an AirTemperatureData object, exposing its room and supply air temperatures, fixed bounds
' for each, and their absolute difference. Each change on the data object is re-raised as
' PropertyChanged with the same property name, then as DataChanged with the original arguments.
' AirPropertyBuisness listens to PropertyChanged and recalculates its flow and load values from
' DeltaTemperature.
Imports System.ComponentModel


''' <summary>
''' Business logic for the air temperature wizard.
''' </summary>
Public Class AirTemperatureBuisness
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event DataChanged(e As PropertyChangedEventArgs)

    Private WithEvents _Data As AirTemperatureData


    ''' <summary>
    ''' Builds the four bound notifiers, each reporting through this class's PropertyChanged event
    ''' and given a fixed starting figure.
    ''' </summary>
    Private Sub New()
        ' Raised with Me as sender, so listeners see this business object rather than the
        ' notifier.
        Dim notifyPropertyChanged As Action(Of String) = Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        _RoomAirTemperatureMin = New ChangeNotifier(Of Double)(Function() RoomAirTemperatureMin, notifyPropertyChanged, 19)
        _RoomAirTemperatureMax = New ChangeNotifier(Of Double)(Function() RoomAirTemperatureMax, notifyPropertyChanged, 27)
        _SupplyAirTemperatureMin = New ChangeNotifier(Of Double)(Function() SupplyAirTemperatureMin, notifyPropertyChanged, 14)
        _SupplyAirTemperatureMax = New ChangeNotifier(Of Double)(Function() SupplyAirTemperatureMax, notifyPropertyChanged, 28)
    End Sub

    Public Sub New(data As AirTemperatureData)
        ' Chaining to the private constructor first makes the notifiers exist before the data
        ' object is attached.
        Me.New()
        _Data = data
    End Sub

    Public Property RoomAirTemperature As Double
        Get
            Return _Data.RoomAirTemperature
        End Get
        Set
            _Data.RoomAirTemperature = Value
        End Set
    End Property

    Public Property SupplyAirTemperature As Double
        Get
            Return _Data.SupplyAirTemperature
        End Get
        Set
            _Data.SupplyAirTemperature = Value
        End Set
    End Property

    Private _RoomAirTemperatureMin As ChangeNotifier(Of Double)
    Public Property RoomAirTemperatureMin As Double
        Get
            Return _RoomAirTemperatureMin.Value
        End Get
        Private Set
            _RoomAirTemperatureMin.Value = Value
        End Set
    End Property

    Private _RoomAirTemperatureMax As ChangeNotifier(Of Double)
    Public Property RoomAirTemperatureMax As Double
        Get
            Return _RoomAirTemperatureMax.Value
        End Get
        Private Set
            _RoomAirTemperatureMax.Value = Value
        End Set
    End Property

    Private _SupplyAirTemperatureMin As ChangeNotifier(Of Double)
    Public Property SupplyAirTemperatureMin As Double
        Get
            Return _SupplyAirTemperatureMin.Value
        End Get
        Private Set
            _SupplyAirTemperatureMin.Value = Value
        End Set
    End Property

    Private _SupplyAirTemperatureMax As ChangeNotifier(Of Double)
    Public Property SupplyAirTemperatureMax As Double
        Get
            Return _SupplyAirTemperatureMax.Value
        End Get
        Private Set
            _SupplyAirTemperatureMax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Absolute value, so the sign of the difference never matters: room 24 with supply 18 gives 6,
    ''' and room 24 with supply 30 also gives 6. A result of 0 makes AirPropertyBuisness keep its
    ''' current air volume flow.
    ''' </summary>
    Public ReadOnly Property DeltaTemperature As Double
        Get
            Return Math.Abs(RoomAirTemperature - SupplyAirTemperature)
        End Get
    End Property

    ''' <summary>
    ''' PropertyChanged is raised before DataChanged, so listeners that recalculate on
    ''' PropertyChanged have finished before DataChanged handlers run.
    ''' </summary>
    Private Sub Data_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _Data.PropertyChanged
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))
        RaiseEvent DataChanged(e)
    End Sub
End Class
