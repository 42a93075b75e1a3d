' Holds one set of performance values (room air, primary air and water flow temperatures and total
' thermal capacity, each for cooling and heating, plus humidity and a heating flag) and reports
' edits through INotifyPropertyChanged. Each public property is a thin pass-through to a
' ChangeNotifier field, which is built with a lambda over that property and a callback that raises
' PropertyChanged for a given property name. Only those fields are data-contract members, and
' OnDeserialized rebuilds every notifier around its deserialized value so that it is wired to this
' instance's event again.
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.Runtime.Serialization

<Serializable>
<DataContract>
Public Class PerformanceDataData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Every backing field is a ChangeNotifier rather than a plain value; the properties read and
    ''' write its Value, so a field must be assigned before its property is used, which the
    ''' constructor and OnDeserialized ensure.
    ''' </summary>
    <DataMember>
    Private _roomAirTemperatureCooling As ChangeNotifier(Of Double)

    <DataMember>
    Private _roomAirTemperatureHeating As ChangeNotifier(Of Double)

    <DataMember>
    Private _primaryAirTemperatureCooling As ChangeNotifier(Of Double)

    <DataMember>
    Private _primaryAirTemperatureHeating As ChangeNotifier(Of Double)

    <DataMember>
    Private _waterFlowTemperatureCooling As ChangeNotifier(Of Double)

    <DataMember>
    Private _waterFlowTemperatureHeating As ChangeNotifier(Of Double)

    <DataMember>
    Private _totalThermalCapacityCooling As ChangeNotifier(Of Double)

    <DataMember>
    Private _totalThermalCapacityHeating As ChangeNotifier(Of Double)

    <DataMember>
    Private _humidity As ChangeNotifier(Of Double)

    <DataMember>
    Private _heating As ChangeNotifier(Of Boolean)

    ''' <summary>
    ''' Raised from the raisePropertyChanged callbacks handed to the notifiers, never directly by
    ''' the setters.
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Getter and setter go straight to the notifier's Value; any equality check or notification on
    ''' set happens inside ChangeNotifier, not here.
    ''' </summary>
    Public Property RoomAirTemperatureCooling As Double
        Get
            Return _roomAirTemperatureCooling.Value
        End Get
        Set(ByVal value As Double)
            _roomAirTemperatureCooling.Value = value
        End Set
    End Property

    Public Property RoomAirTemperatureHeating As Double
        Get
            Return _roomAirTemperatureHeating.Value
        End Get
        Set(ByVal value As Double)
            _roomAirTemperatureHeating.Value = value
        End Set
    End Property

    Public Property PrimaryAirTemperatureCooling As Double
        Get
            Return _primaryAirTemperatureCooling.Value
        End Get
        Set(ByVal value As Double)
            _primaryAirTemperatureCooling.Value = value
        End Set
    End Property

    Public Property PrimaryAirTemperatureHeating As Double
        Get
            Return _primaryAirTemperatureHeating.Value
        End Get
        Set(ByVal value As Double)
            _primaryAirTemperatureHeating.Value = value
        End Set
    End Property

    Public Property WaterFlowTemperatureCooling As Double
        Get
            Return _waterFlowTemperatureCooling.Value
        End Get
        Set(ByVal value As Double)
            _waterFlowTemperatureCooling.Value = value
        End Set
    End Property

    Public Property WaterFlowTemperatureHeating As Double
        Get
            Return _waterFlowTemperatureHeating.Value
        End Get
        Set(ByVal value As Double)
            _waterFlowTemperatureHeating.Value = value
        End Set
    End Property

    Public Property TotalThermalCapacityCooling As Double
        Get
            Return _totalThermalCapacityCooling.Value
        End Get
        Set(ByVal value As Double)
            _totalThermalCapacityCooling.Value = value
        End Set
    End Property

    Public Property TotalThermalCapacityHeating As Double
        Get
            Return _totalThermalCapacityHeating.Value
        End Get
        Set(ByVal value As Double)
            _totalThermalCapacityHeating.Value = value
        End Set
    End Property

    Public Property Humidity As Double
        Get
            Return _humidity.Value
        End Get
        Set(ByVal value As Double)
            _humidity.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Uses ChangeNotifier(Of Boolean), unlike the nine Double-valued members.
    ''' </summary>
    Public Property Heating As Boolean
        Get
            Return _heating.Value
        End Get
        Set(ByVal value As Boolean)
            _heating.Value = value
        End Set
    End Property

    ''' <summary>
    ''' A data-contract deserializer does not run this constructor, so InitData only covers objects
    ''' created in code; deserialized ones go through OnDeserialized instead.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' Creates a notifier for each field that is still Nothing, all sharing one callback that
    ''' raises PropertyChanged on this instance with the name it is given.
    ''' </summary>
    Private Sub InitData()
        Dim raisePropertyChanged As Action(Of String) = Sub(propertyName As String)
                                                            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                        End Sub

        ' The Nothing checks leave an existing notifier, and the value it holds, untouched if this
        ' method runs on an already populated object.
        If _roomAirTemperatureCooling Is Nothing Then
            _roomAirTemperatureCooling = New ChangeNotifier(Of Double)(Function() RoomAirTemperatureCooling, raisePropertyChanged)
        End If

        If _roomAirTemperatureHeating Is Nothing Then
            _roomAirTemperatureHeating = New ChangeNotifier(Of Double)(Function() RoomAirTemperatureHeating, raisePropertyChanged)
        End If

        If _primaryAirTemperatureCooling Is Nothing Then
            _primaryAirTemperatureCooling = New ChangeNotifier(Of Double)(Function() PrimaryAirTemperatureCooling, raisePropertyChanged)
        End If

        If _primaryAirTemperatureHeating Is Nothing Then
            _primaryAirTemperatureHeating = New ChangeNotifier(Of Double)(Function() PrimaryAirTemperatureHeating, raisePropertyChanged)
        End If

        If _waterFlowTemperatureCooling Is Nothing Then
            _waterFlowTemperatureCooling = New ChangeNotifier(Of Double)(Function() WaterFlowTemperatureCooling, raisePropertyChanged)
        End If

        If _waterFlowTemperatureHeating Is Nothing Then
            _waterFlowTemperatureHeating = New ChangeNotifier(Of Double)(Function() WaterFlowTemperatureHeating, raisePropertyChanged)
        End If

        If _totalThermalCapacityCooling Is Nothing Then
            _totalThermalCapacityCooling = New ChangeNotifier(Of Double)(Function() TotalThermalCapacityCooling, raisePropertyChanged)
        End If

        If _totalThermalCapacityHeating Is Nothing Then
            _totalThermalCapacityHeating = New ChangeNotifier(Of Double)(Function() TotalThermalCapacityHeating, raisePropertyChanged)
        End If

        If _humidity Is Nothing Then
            _humidity = New ChangeNotifier(Of Double)(Function() Humidity, raisePropertyChanged)
        End If

        If _heating Is Nothing Then
            _heating = New ChangeNotifier(Of Boolean)(Function() Heating, raisePropertyChanged)
        End If
    End Sub

    ''' <summary>
    ''' Runs after the data-contract members are filled in. Each field is replaced by a fresh
    ''' notifier seeded with the deserialized Value as third argument, so values survive while the
    ''' notification callback is bound to this object; every field must therefore be present in the
    ''' data, since reading Value from a missing one throws a NullReferenceException.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        Dim raisePropertyChanged As Action(Of String) = Sub(propertyName As String)
                                                            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                                        End Sub

        ' Reset the ChangeNotifier
        _roomAirTemperatureCooling = New ChangeNotifier(Of Double)(Function() RoomAirTemperatureCooling, raisePropertyChanged, _roomAirTemperatureCooling.Value)
        ' Same pattern for the remaining fields: the old notifier is read for its value before the
        ' field is overwritten, within the same statement.
        _roomAirTemperatureHeating = New ChangeNotifier(Of Double)(Function() RoomAirTemperatureHeating, raisePropertyChanged, _roomAirTemperatureHeating.Value)
        _primaryAirTemperatureCooling = New ChangeNotifier(Of Double)(Function() PrimaryAirTemperatureCooling, raisePropertyChanged, _primaryAirTemperatureCooling.Value)
        _primaryAirTemperatureHeating = New ChangeNotifier(Of Double)(Function() PrimaryAirTemperatureHeating, raisePropertyChanged, _primaryAirTemperatureHeating.Value)
        _waterFlowTemperatureCooling = New ChangeNotifier(Of Double)(Function() WaterFlowTemperatureCooling, raisePropertyChanged, _waterFlowTemperatureCooling.Value)
        _waterFlowTemperatureHeating = New ChangeNotifier(Of Double)(Function() WaterFlowTemperatureHeating, raisePropertyChanged, _waterFlowTemperatureHeating.Value)
        _totalThermalCapacityCooling = New ChangeNotifier(Of Double)(Function() TotalThermalCapacityCooling, raisePropertyChanged, _totalThermalCapacityCooling.Value)
        _totalThermalCapacityHeating = New ChangeNotifier(Of Double)(Function() TotalThermalCapacityHeating, raisePropertyChanged, _totalThermalCapacityHeating.Value)
        _humidity = New ChangeNotifier(Of Double)(Function() Humidity, raisePropertyChanged, _humidity.Value)
        _heating = New ChangeNotifier(Of Boolean)(Function() Heating, raisePropertyChanged, _heating.Value)
    End Sub

    ''' <summary>
    ''' Runs before members are read in; with no constructor call, all notifier fields are still
    ''' Nothing here, so no value may be read from them at this point.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializing(ByVal context As StreamingContext)
        ' Not needed at the moment
    End Sub
End Class
