' Holds the temperature and humidity of the extract air and the supply air as four doubles for
' data-contract serialization.
Imports System.Runtime.Serialization

<DataContract>
Public Class XCubeAirPropertiesData

    ''' <summary>
    ''' DataMember sits on the private backing fields, not on the properties, so serialized names
    ''' come from the field names. Renaming a field changes the serialized form even when the public
    ''' property keeps its name.
    ''' </summary>
    <DataMember>
    Private _extractAirTemperature As Double

    Public Property ExtractAirTemperature As Double
        Get
            Return _extractAirTemperature
        End Get
        Set(value As Double)
            _extractAirTemperature = value
        End Set
    End Property

    <DataMember>
    Private _extractAirHumidity As Double

    Public Property ExtractAirHumidity As Double
        Get
            Return _extractAirHumidity
        End Get
        Set(value As Double)
            _extractAirHumidity = value
        End Set
    End Property

    <DataMember>
    Private _supplyAirTemperature As Double

    Public Property SupplyAirTemperature As Double
        Get
            Return _supplyAirTemperature
        End Get
        Set(value As Double)
            _supplyAirTemperature = value
        End Set
    End Property

    <DataMember>
    Private _supplyAirHumidity As Double

    Public Property SupplyAirHumidity As Double
        Get
            Return _supplyAirHumidity
        End Get
        Set(value As Double)
            _supplyAirHumidity = value
        End Set
    End Property

End Class
