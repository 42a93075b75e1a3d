' Carries four numbers as a data contract: pressure and volume flow for extract air and for supply
' air. Because DataMember sits on the private fields, serialization reads and writes them directly
' and does not use the properties. The accessors store and return values unchanged and do no
' validation, so any Double is kept.
Imports System.Runtime.Serialization

<DataContract()>
Public Class XCubeInputData
    ''' <summary>
    ''' Each field stays 0 until it is assigned.
    ''' </summary>
    <DataMember()>
    Private _extractAirPressure As Double

    <DataMember()>
    Private _extractAirVolumeflow As Double

    <DataMember()>
    Private _supplyAirPressure As Double

    <DataMember()>
    Private _supplyAirVolumeflow As Double

    Public Property ExtractAirPressure As Double
        Get
            Return Me._extractAirPressure
        End Get
        Set(value As Double)
            Me._extractAirPressure = value
        End Set
    End Property

    Public Property ExtractAirVolumeflow As Double
        Get
            Return Me._extractAirVolumeflow
        End Get
        Set(value As Double)
            Me._extractAirVolumeflow = value
        End Set
    End Property

    Public Property SupplyAirPressure As Double
        Get
            Return Me._supplyAirPressure
        End Get
        Set(value As Double)
            Me._supplyAirPressure = value
        End Set
    End Property

    Public Property SupplyAirVolumeflow As Double
        Get
            Return Me._supplyAirVolumeflow
        End Get
        Set(value As Double)
            Me._supplyAirVolumeflow = value
        End Set
    End Property
End Class
