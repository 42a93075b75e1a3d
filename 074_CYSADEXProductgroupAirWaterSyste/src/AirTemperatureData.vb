' Holds room and supply air temperatures as bindable values, each backed by a ChangeNotifier that
' reports changes through this object's PropertyChanged event. The constructor builds both
' notifiers with one shared callback that raises the event under the property name it receives.
' After deserialization, where the constructor does not run, the notifiers are rebuilt with that
' callback and keep their stored values. The properties only forward reads and writes.
Imports System.ComponentModel
Imports System.Runtime.Serialization


<Serializable>
<DataContract>
Public Class AirTemperatureData
    Implements INotifyPropertyChanged

    <DataMember>
    Private _roomAirTemperature As ChangeNotifier(Of Double)

    <DataMember>
    Private _supplyAirTemperature As ChangeNotifier(Of Double)


    Public Property RoomAirTemperature() As Double
        Get
            Return _roomAirTemperature.Value
        End Get

        Set(ByVal value As Double)
            _roomAirTemperature.Value = value
        End Set
    End Property

    Public Property SupplyAirTemperature() As Double
        Get
            Return _supplyAirTemperature.Value
        End Get

        Set(ByVal value As Double)
            _supplyAirTemperature.Value = value
        End Set
    End Property

    Sub New()

        ' The lambda captures Me, so whichever notifier fires, listeners see this instance as the
        ' sender.
        Dim notifyChangedEventAction As Action(Of String) = Sub(propertyName As String)
                                                                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                            End Sub
        _roomAirTemperature = New ChangeNotifier(Of Double)(Function() RoomAirTemperature, notifyChangedEventAction)
        _supplyAirTemperature = New ChangeNotifier(Of Double)(Function() SupplyAirTemperature, notifyChangedEventAction)

    End Sub

    <OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As StreamingContext)

        Dim notifyChangedEventAction As Action(Of String) = Sub(propertyName As String)
                                                                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                            End Sub
        ' Reads the deserialized Value before replacing the field, so the saved data must contain
        ' both fields; a missing one is Nothing here and this line throws.
        _roomAirTemperature = New ChangeNotifier(Of Double)(Function() RoomAirTemperature, notifyChangedEventAction, _roomAirTemperature.Value)
        _supplyAirTemperature = New ChangeNotifier(Of Double)(Function() SupplyAirTemperature, notifyChangedEventAction, _supplyAirTemperature.Value)

    End Sub


    ''' <summary>
    ''' The attribute applies to the event's backing delegate, so subscribers are not written out
    ''' with the object.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

End Class
