' Holds a room air temperature and a supply air temperature. Each is wrapped in a ChangeNotifier,
' so a set raises PropertyChanged only when the value differs. InitData builds the notifiers at
' construction and rebuilds them after deserialization, because the serialized notifiers keep only
' their values. Both temperatures start at 0.0.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Resources.Strings
Imports Tools.Extensions

<Serializable(), DataContract()> _
Public Class AirTemperatureData
    Implements INotifyPropertyChanged

    <NonSerialized()> _
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) _
        Implements INotifyPropertyChanged.PropertyChanged

    <DataMember()> Private _RoomAirTemperature As ChangeNotifier(Of Double)
    <DataMember()> Private _SupplyAirTemperature As ChangeNotifier(Of Double)

    Public Property RoomAirTemperature As Double
        Get
            Return _RoomAirTemperature.Value
        End Get
        Set(value As Double)
            _RoomAirTemperature.Value = value
        End Set
    End Property

    Public Property SupplyAirTemperature As Double
        Get
            Return _SupplyAirTemperature.Value
        End Get
        Set(value As Double)
            _SupplyAirTemperature.Value = value
        End Set
    End Property

    Public Sub New()
        InitData()
    End Sub

    Private Sub InitData()
        ' One action serves both notifiers, and each supplies its own property name, such as
        ' SupplyAirTemperature.
        Dim NotifyAction As Action(Of String) = _
            Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))


        If _RoomAirTemperature Is Nothing Then
            _RoomAirTemperature = New ChangeNotifier(Of Double)(Function() RoomAirTemperature, NotifyAction)
        Else
            ' A deserialized notifier is rebuilt so that it keeps its temperature and regains the
            ' handler and name, which are not serialized.
            _RoomAirTemperature = _
                New ChangeNotifier(Of Double)(Function() RoomAirTemperature, NotifyAction, _RoomAirTemperature.Value)
        End If

        If _SupplyAirTemperature Is Nothing Then
            _SupplyAirTemperature = New ChangeNotifier(Of Double)(Function() SupplyAirTemperature, NotifyAction)
        Else
            _SupplyAirTemperature = _
                New ChangeNotifier(Of Double)(Function() SupplyAirTemperature, NotifyAction, _
                                              _SupplyAirTemperature.Value)
        End If
    End Sub

    ''' <summary>
    ''' Runs after the serializer fills the fields, so later sets find notifiers with a working
    ''' handler.
    ''' </summary>
    <OnDeserialized()> _
    Private Sub OnDeserialized(context As StreamingContext)
        'Init method for ChangeNotifer after deserialization
        InitData()
    End Sub
End Class
