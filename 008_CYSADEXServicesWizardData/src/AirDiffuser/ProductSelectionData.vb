' Carries the product-selection inputs of the air diffuser wizard: room dimensions, air change
' rate, volume flow, load, and supply and room air temperatures as min/max ranges, plus the
' diffuser product group. Every stored value sits in a private field marked DataMember, and the
' public properties only pass reads and writes through. Volume is computed on demand from the
' three dimensions and is not part of the data contract.
Namespace AirDiffuser
    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    Public Class ProductSelectionData

        ''' <summary>
        ''' DataMember sits on the private fields rather than on the properties, so the serialized
        ''' member names are the field names. Renaming a field changes the wire contract even though
        ''' the public property keeps its name.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _airChangeRate As CYSADEX.Core.MinMaxValue

        Public Property AirChangeRate() As CYSADEX.Core.MinMaxValue
            Get
                Return _airChangeRate
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _airChangeRate = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _airVolumeFlow As CYSADEX.Core.MinMaxValue

        Public Property AirVolumeFlow() As CYSADEX.Core.MinMaxValue
            Get
                Return _airVolumeFlow
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _airVolumeFlow = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _coolingHeatingLoad As CYSADEX.Core.MinMaxValue

        Public Property CoolingHeatingLoad() As CYSADEX.Core.MinMaxValue
            Get
                Return _coolingHeatingLoad
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _coolingHeatingLoad = value
            End Set
        End Property

        ''' <summary>
        ''' This is an enum value, so until it is assigned it holds the enum's zero default.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Private _diffuserType As Tools.Interchange.OrderCode.eProductGroupType

        Public Property DiffuserType() As Tools.Interchange.OrderCode.eProductGroupType
            Get
                Return _diffuserType
            End Get
            Set(value As Tools.Interchange.OrderCode.eProductGroupType)
                _diffuserType = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _height As CYSADEX.Core.MinMaxValue

        Public Property Height() As CYSADEX.Core.MinMaxValue
            Get
                Return _height
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _height = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _length As CYSADEX.Core.MinMaxValue

        Public Property Length() As CYSADEX.Core.MinMaxValue
            Get
                Return _length
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _length = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _width As CYSADEX.Core.MinMaxValue

        Public Property Width() As CYSADEX.Core.MinMaxValue
            Get
                Return _width
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _width = value
            End Set
        End Property

        ''' <summary>
        ''' Multiplies the Value, not MinValue or MaxValue, of Height, Length and Width; for example
        ''' 3 × 5 × 4 gives 60. All three properties must be set first, otherwise reading Volume
        ''' throws on the Nothing reference. It is not serialized, so it is recomputed on each read.
        ''' </summary>
        Public ReadOnly Property Volume As Double
            Get
                Return (Height.Value * Length.Value * Width.Value)
            End Get
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _supplyAirTemperature As CYSADEX.Core.MinMaxValue

        Public Property SupplyAirTemperature() As CYSADEX.Core.MinMaxValue
            Get
                Return _supplyAirTemperature
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _supplyAirTemperature = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        Private _roomAirTemperature As CYSADEX.Core.MinMaxValue

        Public Property RoomAirTemperature() As CYSADEX.Core.MinMaxValue
            Get
                Return _roomAirTemperature
            End Get
            Set(value As CYSADEX.Core.MinMaxValue)
                _roomAirTemperature = value
            End Set
        End Property

    End Class

End Namespace
