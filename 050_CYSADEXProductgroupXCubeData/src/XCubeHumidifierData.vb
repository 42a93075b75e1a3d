' Data holder for the inlet and outlet air state of a humidifier, the humidifier selection and a
' WRG calculation flag. Temperatures, relative humidity and absolute humidity are each stored as
' an In/Out pair of doubles. DataMember sits on the private fields, so serialized names follow the
' field names.
Imports System.Runtime.Serialization

Public Class XCubeHumidifierData

#Region "Properties"

<DataMember>
Private _temperatureIn As Double

Public Property TemperatureIn As Double
    Get
        Return _temperatureIn
    End Get
    Set(value As Double)
        _temperatureIn = value
    End Set
End Property

<DataMember>
Private _temperatureOut As Double

Public Property TemperatureOut As Double
    Get
        Return _temperatureOut
    End Get
    Set(value As Double)
        _temperatureOut = value
    End Set
End Property

''' <summary>
''' Relative and absolute humidity are stored independently; nothing here keeps them consistent with
''' each other or with the temperatures.
''' </summary>
<DataMember>
Private _relHumidityIn As Double

Public Property RelHumidityIn As Double
    Get
        Return _relHumidityIn
    End Get
    Set(value As Double)
        _relHumidityIn = value
    End Set
End Property

<DataMember>
Private _relHumidityOut As Double

Public Property RelHumidityOut As Double
    Get
        Return _relHumidityOut
    End Get
    Set(value As Double)
        _relHumidityOut = value
    End Set
End Property

<DataMember>
Private _absHumidityIn As Double

Public Property AbsHumidityIn As Double
    Get
        Return _absHumidityIn
    End Get
    Set(value As Double)
        _absHumidityIn = value
    End Set
End Property

<DataMember>
Private _absHumidityOut As Double

Public Property AbsHumidityOut As Double
    Get
        Return _absHumidityOut
    End Get
    Set(value As Double)
        _absHumidityOut = value
    End Set
End Property

    ''' <summary>
    ''' Enum field, so an unset value serializes as the enum's zero member.
    ''' </summary>
    <DataMember>
    Private _humidifierSelection As HumidifierSelection

    Public Property HumidifierSelection As HumidifierSelection
        Get
            Return _humidifierSelection
        End Get
        Set(value As HumidifierSelection)
            _humidifierSelection = value
        End Set
    End Property

    ''' <summary>
    ''' The same flag exists on XCubeCoilData; each class keeps its own copy.
    ''' </summary>
    <DataMember>
    Private _calculatedWRGSelection As Boolean

    Public Property CalculatedWRGSelection As Boolean
        Get
            Return _calculatedWRGSelection
        End Get
        Set(value As Boolean)
            _calculatedWRGSelection = value
        End Set
    End Property

#End Region

End Class
