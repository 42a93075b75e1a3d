' Stores an air change rate and an air volume flow, plus a Boolean flag for each, as bindable
' values whose changes surface through PropertyChanged. Every property forwards to its own
' ChangeNotifier, and all four notifiers share one callback that raises the event with the
' property name handed to it. The constructor creates the notifiers through InitData. After
' deserialization, where no constructor runs, OnDeserialized recreates them around the stored
' values so change notification works again.
Imports System.ComponentModel
Imports System.Runtime.Serialization


<Serializable>
<DataContract>
Public Class AirWaterSystemsAirPropertyData
    Implements INotifyPropertyChanged

    <DataMember>
    Private _isAirChangeRate As ChangeNotifier(Of Boolean)

    <DataMember>
    Private _isAirVolumeFlow As ChangeNotifier(Of Boolean)

    <DataMember>
    Private _airChangeRate As ChangeNotifier(Of Double)

    <DataMember>
    Private _airVolumeFlow As ChangeNotifier(Of Double)

    ''' <summary>
    ''' Each flag is stored independently; nothing here keeps IsAirChangeRate and IsAirVolumeFlow
    ''' mutually exclusive or ties them to the numeric values.
    ''' </summary>
    Public Property IsAirChangeRate() As Boolean
        Get
            Return _isAirChangeRate.Value
        End Get

        Set(ByVal value As Boolean)
            _isAirChangeRate.Value = value
        End Set
    End Property

    Public Property IsAirVolumeFlow() As Boolean
        Get
            Return _isAirVolumeFlow.Value
        End Get

        Set(ByVal value As Boolean)
            _isAirVolumeFlow.Value = value
        End Set
    End Property

    Public Property AirChangeRate() As Double
        Get
            Return _airChangeRate.Value
        End Get

        Set(ByVal value As Double)
            _airChangeRate.Value = value
        End Set
    End Property

    Public Property AirVolumeFlow() As Double
        Get
            Return _airVolumeFlow.Value
        End Get

        Set(ByVal value As Double)
            _airVolumeFlow.Value = value
        End Set
    End Property

    Sub New()

        InitData()

    End Sub

    ''' <summary>
    ''' Creates only the notifiers that are still Nothing, so calling it again leaves existing
    ''' notifiers and their values untouched.
    ''' </summary>
    Private Sub InitData()

        ' Captures Me, so the event is raised on this instance whichever notifier triggers it.
        Dim notifyChangedEventAction As Action(Of String) = Sub(propertyName As String)
                                                                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                            End Sub

        If _airChangeRate Is Nothing Then _airChangeRate = New ChangeNotifier(Of Double)(Function() AirChangeRate, notifyChangedEventAction)
        If _airVolumeFlow Is Nothing Then _airVolumeFlow = New ChangeNotifier(Of Double)(Function() AirVolumeFlow, notifyChangedEventAction)

        If _isAirChangeRate Is Nothing Then _isAirChangeRate = New ChangeNotifier(Of Boolean)(Function() IsAirChangeRate, notifyChangedEventAction)
        If _isAirVolumeFlow Is Nothing Then _isAirVolumeFlow = New ChangeNotifier(Of Boolean)(Function() IsAirVolumeFlow, notifyChangedEventAction)

    End Sub

    ''' <summary>
    ''' Unlike InitData, this replaces all four notifiers unconditionally, passing each deserialized
    ''' Value as the starting value; a field absent from the saved data is Nothing here, and reading
    ''' its Value throws.
    ''' </summary>
    <OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As StreamingContext)

        Dim notifyChangedEventAction As Action(Of String) = Sub(propertyName As String)
                                                                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                            End Sub
        _airChangeRate = New ChangeNotifier(Of Double)(Function() AirChangeRate, notifyChangedEventAction, _airChangeRate.Value)
        _airVolumeFlow = New ChangeNotifier(Of Double)(Function() AirVolumeFlow, notifyChangedEventAction, _airVolumeFlow.Value)

        _isAirChangeRate = New ChangeNotifier(Of Boolean)(Function() IsAirChangeRate, notifyChangedEventAction, _isAirChangeRate.Value)
        _isAirVolumeFlow = New ChangeNotifier(Of Boolean)(Function() IsAirVolumeFlow, notifyChangedEventAction, _isAirVolumeFlow.Value)
    End Sub

    <OnDeserializing()>
    Private Sub OnDeserializing(ByVal context As StreamingContext)

    End Sub

    ''' <summary>
    ''' Applied to the event's backing delegate, this keeps subscribers out of the serialized data.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

End Class
