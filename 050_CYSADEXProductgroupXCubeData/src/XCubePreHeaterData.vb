' Data holder for a pre-heater's air temperatures and humidities, register type, temperature rise,
' pressure drop, power and electrical ratings. Voltage and Current are kept as strings, while
' every other value is a double or an enum. DataMember sits on the private fields, so serialized
' names follow the field names. ToString gives a short multi-line summary for tracing.
Imports System.Runtime.Serialization
Imports System.Text

Public Class XCubePreHeaterData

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
    ''' The field name differs from its property PreHeaterTypeSelection. The serialized name comes
    ''' from this field, so renaming the property alone leaves the serialized form unchanged.
    ''' </summary>
    <DataMember>
    Private _heatRegister As KindOfHeatRegister

    Public Property PreHeaterTypeSelection As KindOfHeatRegister
        Get
            Return _heatRegister
        End Get
        Set(value As KindOfHeatRegister)
            _heatRegister = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given; it is not computed from TemperatureIn and TemperatureOut, so it can
    ''' disagree with them.
    ''' </summary>
    <DataMember>
    Private _deltaT As Double

    Public Property DeltaT As Double
        Get
            Return _deltaT
        End Get
        Set(value As Double)
            _deltaT = value
        End Set
    End Property
    <DataMember>
    Private _pressureDrop As Double

    Public Property PressureDrop As Double
        Get
            Return _pressureDrop
        End Get
        Set(value As Double)
            _pressureDrop = value
        End Set
    End Property
    <DataMember>
    Private _electricalPower As Double

    Public Property ElectricalPower As Double
        Get
            Return _electricalPower
        End Get
        Set(value As Double)
            _electricalPower = value
        End Set
    End Property
    <DataMember>
    Private _power As Double

    Public Property Power As Double
        Get
            Return _power
        End Get
        Set(value As Double)
            _power = value
        End Set
    End Property
    ''' <summary>
    ''' Free text rather than numbers, so no unit or range check applies.
    ''' </summary>
    <DataMember>
    Private _voltage As String

    Public Property Voltage As String
        Get
            Return _voltage
        End Get
        Set(value As String)
            _voltage = value
        End Set
    End Property
    <DataMember>
    Private _current As String

    Public Property Current As String
        Get
            Return _current
        End Get
        Set(value As String)
            _current = value
        End Set
    End Property
    <DataMember>
    Private _airVelocity As Double

    Public Property AirVelocity As Double
        Get
            Return _airVelocity
        End Get
        Set(value As Double)
            _airVelocity = value
        End Set
    End Property
    <DataMember>
    Private _airInletHumidity As Double

    Public Property AirInletHumidity As Double
        Get
            Return _airInletHumidity
        End Get
        Set(value As Double)
            _airInletHumidity = value
        End Set
    End Property
    <DataMember>
    Private _airOutHumidity As Double

    Public Property AirOutHumidity As Double
        Get
            Return _airOutHumidity
        End Get
        Set(value As Double)
            _airOutHumidity = value
        End Set
    End Property
    ''' <summary>
    ''' IsRequired False and EmitDefaultValue True are the attribute's defaults, so this member
    ''' behaves like the plain DataMember fields. It is written even when 0, and it stays 0 when
    ''' absent on read.
    ''' </summary>
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _electricHeaterAirVelocity As Double

    Public Property ElectricHeaterAirVelocity As Double
        Get
            Return _electricHeaterAirVelocity
        End Get
        Set(value As Double)
            _electricHeaterAirVelocity = value
        End Set
    End Property

    ''' <summary>
    ''' Lists only six values, each on its own line indented by four spaces. The air velocities,
    ''' humidities, pressure drop and powers are left out. A Nothing Voltage or Current prints as
    ''' empty after the equals sign.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder()
        sb.AppendLine(String.Format("    TemperatureIn= {0}", TemperatureIn))
        sb.AppendLine(String.Format("    TemperatureOut= {0}", TemperatureOut))
        sb.AppendLine(String.Format("    PreHeaterTypeSelection= {0}", PreHeaterTypeSelection))
        sb.AppendLine(String.Format("    Delta T= {0}", DeltaT))
        sb.AppendLine(String.Format("    Voltage = {0}", Voltage))
        sb.AppendLine(String.Format("    Current = {0}", Current))

        Return sb.ToString()

    End Function

End Class
