' Holds the air-quantity inputs: a choice of method plus an air change rate, an air volume flow
' and a cooling/heating load. Each value lives in a ChangeNotifier. Every notifier calls one
' shared action, which raises PropertyChanged with that property's name only when the stored value
' really changes. Only each notifier's stored value is a data member. After deserialization,
' InitData rebuilds every notifier around its restored value, and the constructor runs the same
' routine to create fresh ones.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Resources.Strings
Imports Tools.Extensions

<Serializable, DataContract()>
Public Class AirPropertyData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' AirVolume and AirCoolingHeatingLoad have the same underlying values as AirVolumeFlow and
    ''' CoolingHeatingLoad, so comparisons treat each pair as one value. A new instance starts at
    ''' Undefined, the zero value.
    ''' </summary>
    Public Enum AirPropertyMethod
        Undefined
        AirChangeRate
        AirVolumeFlow
        CoolingHeatingLoad
        AirVolume = AirVolumeFlow
        AirCoolingHeatingLoad = CoolingHeatingLoad
    End Enum

    ''' <summary>
    ''' Keeps the subscribers held in the event's backing delegate out of binary serialization.
    ''' </summary>
    <NonSerialized()> _
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) _
        Implements INotifyPropertyChanged.PropertyChanged

    <DataMember()> Private _Method As ChangeNotifier(Of AirPropertyMethod)
    <DataMember()> Private _AirChangeRate As ChangeNotifier(Of Double)
    <DataMember()> Private _AirVolumeFlow As ChangeNotifier(Of Double)
    <DataMember()> Private _CoolingHeatingLoad As ChangeNotifier(Of Double)

    Public Property Method As AirPropertyMethod
        Get
            Return _Method.Value
        End Get
        Set(value As AirPropertyMethod)
            _Method.Value = value
        End Set
    End Property

    Public Property AirChangeRate As Double
        Get
            Return _AirChangeRate.Value
        End Get
        Set(value As Double)
            _AirChangeRate.Value = value
        End Set
    End Property

    Public Property AirVolumeFlow As Double
        Get
            Return _AirVolumeFlow.Value
        End Get
        Set(value As Double)
            _AirVolumeFlow.Value = value
        End Set
    End Property

    Public Property CoolingHeatingLoad As Double
        Get
            Return _CoolingHeatingLoad.Value
        End Get
        Set(value As Double)
            _CoolingHeatingLoad.Value = value
        End Set
    End Property

    Public Sub New()
        InitData()
    End Sub

    Private Sub InitData()
        Dim NotifyAction As Action(Of String) = 
            Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))


        ' The field is Nothing on construction. After deserialization, the old notifier still
        ' holds the value but lacks its handler and name. It is therefore replaced, and its value
        ' is carried over without raising an event.
        If _Method Is Nothing Then
            ' The lambda is never run. It is only inspected for its member name, here Method,
            ' which becomes the name passed to PropertyChanged.
            _Method = New ChangeNotifier(Of AirPropertyMethod)(Function() Method, NotifyAction)
        Else
            _Method = New ChangeNotifier(Of AirPropertyMethod)(Function() Method, NotifyAction, _Method.Value)
        End If

        If _AirChangeRate Is Nothing Then
            _AirChangeRate = New ChangeNotifier(Of Double)(Function() AirChangeRate, NotifyAction)
        Else
            _AirChangeRate = New ChangeNotifier(Of Double)(Function() AirChangeRate, NotifyAction, _AirChangeRate.Value)
        End If

        If _AirVolumeFlow Is Nothing Then
            _AirVolumeFlow = New ChangeNotifier(Of Double)(Function() AirVolumeFlow, NotifyAction)
        Else
            _AirVolumeFlow = New ChangeNotifier(Of Double)(Function() AirVolumeFlow, NotifyAction, _AirVolumeFlow.Value)
        End If

        If _CoolingHeatingLoad Is Nothing Then
            _CoolingHeatingLoad = New ChangeNotifier(Of Double)(Function() CoolingHeatingLoad, NotifyAction)
        Else
            _CoolingHeatingLoad = _
                New ChangeNotifier(Of Double)(Function() CoolingHeatingLoad, NotifyAction, _CoolingHeatingLoad.Value)
        End If
    End Sub

    ''' <summary>
    ''' Without this, the first set after deserialization would reach a notifier whose handler is
    ''' Nothing.
    ''' </summary>
    <OnDeserialized()> _
    Private Sub OnDeserialized(context As StreamingContext)
        'Init method for ChangeNotifer after deserialization
        InitData()
    End Sub
End Class
