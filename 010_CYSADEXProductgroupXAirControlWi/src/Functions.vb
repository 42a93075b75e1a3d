' Holds ten on/off feature switches, each kept in a private field with a plain property that reads
' and writes it without checks or side effects. All switches start as False, the Boolean default,
' until a caller sets them.
Imports System.Runtime.Serialization

Public Class Functions
    ''' <summary>
    ''' The DataMember attributes are on the private fields, not on the properties, so any
    ''' serializer that honours them sees these names with the leading underscore.
    ''' </summary>
    <DataMember>
    Private _IntegrationIntoCentralBMS As Boolean
    <DataMember>
    Private _WebBrowserOperation As Boolean
    <DataMember>
    Private _HotelFunction As Boolean
    <DataMember>
    Private _OptimizerFunction As Boolean
    <DataMember>
    Private _TrendRecording As Boolean
    ''' <summary>
    ''' Serialized member names follow these field names exactly, so renaming a field changes the
    ''' name stored for it.
    ''' </summary>
    <DataMember>
    Private _AutoChangeOverHeatCoolValve As Boolean
    <DataMember>
    Private _CentralWaterTemperatureSensor As Boolean
    <DataMember>
    Private _SummerWinterCompensation As Boolean
    <DataMember>
    Private _CentralOutdoorAirTemperatureSensor As Boolean
    <DataMember>
    Private _SharedExtractAirController As Boolean

    ''' <summary>
    ''' Every property below has the same shape: the getter returns its field and the setter stores
    ''' the value unchanged. Setting the same value twice has no further effect.
    ''' </summary>
    Public Property IntegrationIntoCentralBMS As Boolean
        Get
            Return _IntegrationIntoCentralBMS
        End Get
        Set(value As Boolean)
            _IntegrationIntoCentralBMS = value
        End Set
    End Property

    Public Property WebBrowserOperation As Boolean
        Get
            Return _WebBrowserOperation
        End Get
        Set(value As Boolean)
            _WebBrowserOperation = value
        End Set
    End Property

    Public Property HotelFunction As Boolean
        Get
            Return _HotelFunction
        End Get
        Set(value As Boolean)
            _HotelFunction = value
        End Set
    End Property

    Public Property OptimizerFunction As Boolean
        Get
            Return _OptimizerFunction
        End Get
        Set(value As Boolean)
            _OptimizerFunction = value
        End Set
    End Property

    Public Property TrendRecording As Boolean
        Get
            Return _TrendRecording
        End Get
        Set(value As Boolean)
            _TrendRecording = value
        End Set
    End Property

    Public Property AutoChangeOverHeatCoolValve As Boolean
        Get
            Return _AutoChangeOverHeatCoolValve
        End Get
        Set(value As Boolean)
            _AutoChangeOverHeatCoolValve = value
        End Set
    End Property

    Public Property CentralWaterTemperatureSensor As Boolean
        Get
            Return _CentralWaterTemperatureSensor
        End Get
        Set(value As Boolean)
            _CentralWaterTemperatureSensor = value
        End Set
    End Property

    ''' <summary>
    ''' Each switch is independent of the others: nothing in this class makes one switch depend on
    ''' or reset another.
    ''' </summary>
    Public Property SummerWinterCompensation As Boolean
        Get
            Return _SummerWinterCompensation
        End Get
        Set(value As Boolean)
            _SummerWinterCompensation = value
        End Set
    End Property

    Public Property CentralOutdoorAirTemperatureSensor As Boolean
        Get
            Return _CentralOutdoorAirTemperatureSensor
        End Get
        Set(value As Boolean)
            _CentralOutdoorAirTemperatureSensor = value
        End Set
    End Property

    ''' <summary>
    ''' The setter raises no change notification, so bound controls do not see changes made in code
    ''' unless they refresh themselves.
    ''' </summary>
    Public Property SharedExtractAirController As Boolean
        Get
            Return _SharedExtractAirController
        End Get
        Set(value As Boolean)
            _SharedExtractAirController = value
        End Set
    End Property
End Class
