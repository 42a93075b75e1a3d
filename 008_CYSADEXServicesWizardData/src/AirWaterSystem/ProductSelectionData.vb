' Holds a set of product-selection criteria: many MinMaxValue values, two Double water volume
' flows, two Boolean flags, an Integer discharge type and an eOperation value. Each property reads
' or writes one private field directly, with no validation, events or derived values, so callers
' may set them in any order and in any combination. The DataMember fields are what a data-contract
' serializer saves and restores. Two pairs of properties each share one field, so the total and
' specific thermal capacities for cooling, and likewise for heating, cannot differ once set.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirWaterSystems.Lib

Namespace AirWaterSystem

    ''' <summary>
    ''' Serialized through its private fields, so the field names form the data contract; renaming
    ''' one drops that value when reading data written earlier. The properties carry no DataMember
    ''' and add nothing to the serialized form.
    ''' </summary>
    <DataContract>
    <Serializable>
    Public Class ProductSelectionData

        ''' <summary>
        ''' No field has an initializer, and contract deserialization runs no constructor, so
        ''' members missing from the input keep their type's default.
        ''' </summary>
        <DataMember>
        Private _airChangeRate As MinMaxValue

        ''' <summary>
        ''' A plain Integer with no enum or range check, so any value is accepted, and data that
        ''' lacks this member reads back as 0.
        ''' </summary>
        <DataMember>
        Private _airDischargeType As Integer

        ''' <summary>
        ''' Cooling values live in the _cool* fields and heating values in the _heat* fields. Both
        ''' sets are stored and serialized independently, and nothing here clears one side based on
        ''' _operation.
        ''' </summary>
        <DataMember>
        Private _coolAirTemperature As MinMaxValue

        <DataMember>
        Private _coolRoomTemperature As MinMaxValue

        <DataMember>
        Private _coolSpecificThermalCapacity As MinMaxValue

        <DataMember>
        Private _coolWaterFlowTemperature As MinMaxValue

        ''' <summary>
        ''' The serialized member name is the field name with its lowercase "f", so renaming this to
        ''' "VolumeFlow" would leave data written earlier unread.
        ''' </summary>
        <DataMember>
        Private _coolWaterVolumeflow As Double

        ''' <summary>
        ''' Independent of _coolWaterVolumeflow; setting one never changes the other.
        ''' </summary>
        <DataMember>
        Private _heatWaterVolumeflow As Double

        <DataMember>
        Private _heatAirTemperature As MinMaxValue

        <DataMember>
        Private _heatRoomTemperature As MinMaxValue

        <DataMember>
        Private _heatSpecificThermalCapacity As MinMaxValue

        <DataMember>
        Private _heatWaterFlowTemperature As MinMaxValue

        <DataMember>
        Private _height As MinMaxValue

        <DataMember>
        Private _humidity As MinMaxValue

        ''' <summary>
        ''' Kept apart from _height, so the installation height and the height dimension are
        ''' separate values.
        ''' </summary>
        <DataMember>
        Private _installationHeight As MinMaxValue

        ''' <summary>
        ''' False when absent from the input, since Boolean fields default to False.
        ''' </summary>
        <DataMember>
        Private _isFlushMounted As Boolean

        ''' <summary>
        ''' Nothing in this class links this flag to _airChangeRate or _airVolumeFlow. Both of those
        ''' values are stored and serialized whatever the flag holds.
        ''' </summary>
        <DataMember>
        Private _isAirChangeRateSelected As Boolean

        <DataMember>
        Private _length As MinMaxValue

        ''' <summary>
        ''' When absent from the input, this holds the enum's zero value, which is the member
        ''' defined as 0 if eOperation has one.
        ''' </summary>
        <DataMember>
        Private _operation As eOperation

        <DataMember>
        Private _width As MinMaxValue

        ''' <summary>
        ''' Without an Order on DataMember, the contract serializer writes members alphabetically,
        ''' so field declaration order has no effect on the output.
        ''' </summary>
        <DataMember>
        Private _airVolumeFlow As MinMaxValue

        ''' <summary>
        ''' Stores the value even when IsAirChangeRateSelected is False; any decision between air
        ''' change rate and air volume flow is left to the caller.
        ''' </summary>
        Public Property AirChangeRate As MinMaxValue
            Get
                Return _airChangeRate
            End Get
            Set(value As MinMaxValue)
                _airChangeRate = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning to the property name sets the getter's return value, the same as Return.
        ''' </summary>
        Public Property AirDischargeType As Integer
            Get
                AirDischargeType = _airDischargeType
            End Get
            Set(ByVal value As Integer)
                _airDischargeType = value
            End Set
        End Property

        ''' <summary>
        ''' Set and read without regard to AirChangeRate, so both can hold values at the same time.
        ''' </summary>
        Public Property AirVolumeFlow As MinMaxValue
            Get
                Return _airVolumeFlow
            End Get
            Set(ByVal value As MinMaxValue)
                _airVolumeFlow = value
            End Set
        End Property

        Public Property CoolAirTemperature As MinMaxValue
            Get
                Return _coolAirTemperature
            End Get
            Set(value As MinMaxValue)
                _coolAirTemperature = value
            End Set
        End Property

        Public Property CoolRoomTemperature As MinMaxValue
            Get
                Return _coolRoomTemperature
            End Get
            Set(value As MinMaxValue)
                _coolRoomTemperature = value
            End Set
        End Property

        Public Property CoolSpecificThermalCapacity As MinMaxValue
            Get
                Return _coolSpecificThermalCapacity
            End Get
            Set(value As MinMaxValue)
                _coolSpecificThermalCapacity = value
            End Set
        End Property

        ''' <summary>
        ''' Shares _coolSpecificThermalCapacity with CoolSpecificThermalCapacity; setting either
        ''' property changes what both return, and only one value is serialized.
        ''' </summary>
        Public Property CoolTotalThermalCapacity As MinMaxValue
            Get
                ' Because this reads _coolSpecificThermalCapacity, setting
                ' CoolSpecificThermalCapacity to a value X and then reading this property returns
                ' X.
                Return _coolSpecificThermalCapacity
            End Get
            Set(ByVal value As MinMaxValue)
                _coolSpecificThermalCapacity = value
            End Set
        End Property

        Public Property CoolWaterFlowTemperature As MinMaxValue
            Get
                Return _coolWaterFlowTemperature
            End Get
            Set(value As MinMaxValue)
                _coolWaterFlowTemperature = value
            End Set
        End Property

        ''' <summary>
        ''' A single value rather than a range, unlike the neighbouring criteria; it stays 0.0 until
        ''' set.
        ''' </summary>
        Public Property CoolWaterVolumeflow As Double
            Get
                CoolWaterVolumeflow = _coolWaterVolumeflow
            End Get
            Set(ByVal value As Double)
                _coolWaterVolumeflow = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same name-assignment getter form as CoolWaterVolumeflow, and likewise stays 0.0
        ''' until set.
        ''' </summary>
        Public Property HeatWaterVolumeflow As Double
            Get
                HeatWaterVolumeflow = _heatWaterVolumeflow
            End Get
            Set(ByVal value As Double)
                _heatWaterVolumeflow = value
            End Set
        End Property

        Public Property HeatAirTemperature As MinMaxValue
            Get
                Return _heatAirTemperature
            End Get
            Set(value As MinMaxValue)
                _heatAirTemperature = value
            End Set
        End Property

        Public Property HeatRoomTemperature As MinMaxValue
            Get
                Return _heatRoomTemperature
            End Get
            Set(value As MinMaxValue)
                _heatRoomTemperature = value
            End Set
        End Property

        Public Property HeatSpecificThermalCapacity As MinMaxValue
            Get
                Return _heatSpecificThermalCapacity
            End Get
            Set(value As MinMaxValue)
                _heatSpecificThermalCapacity = value
            End Set
        End Property

        ''' <summary>
        ''' Shares _heatSpecificThermalCapacity with HeatSpecificThermalCapacity; setting either
        ''' property changes what both return, and only one value is serialized.
        ''' </summary>
        Public Property HeatTotalThermalCapacity As MinMaxValue
            Get
                ' Because this reads _heatSpecificThermalCapacity, setting
                ' HeatSpecificThermalCapacity to a value X and then reading this property returns
                ' X.
                Return _heatSpecificThermalCapacity
            End Get
            Set(ByVal value As MinMaxValue)
                _heatSpecificThermalCapacity = value
            End Set
        End Property

        Public Property HeatWaterFlowTemperature As MinMaxValue
            Get
                Return _heatWaterFlowTemperature
            End Get
            Set(value As MinMaxValue)
                _heatWaterFlowTemperature = value
            End Set
        End Property

        ''' <summary>
        ''' Height, Length and Width are separate fields with no cross-check between them. The class
        ''' also does nothing with InstallationHeight when Height changes.
        ''' </summary>
        Public Property Height As MinMaxValue
            Get
                Return _height
            End Get
            Set(value As MinMaxValue)
                _height = value
            End Set
        End Property

        Public Property Humidity As MinMaxValue
            Get
                Return _humidity
            End Get
            Set(value As MinMaxValue)
                _humidity = value
            End Set
        End Property

        Public Property InstallationHeight As MinMaxValue
            Get
                Return _installationHeight
            End Get
            Set(value As MinMaxValue)
                _installationHeight = value
            End Set
        End Property

        ''' <summary>
        ''' Only reports the stored flag; changing it leaves AirChangeRate and AirVolumeFlow
        ''' untouched.
        ''' </summary>
        Public Property IsAirChangeRateSelected As Boolean
            Get
                Return _isAirChangeRateSelected
            End Get
            Set(ByVal value As Boolean)
                _isAirChangeRateSelected = value
            End Set
        End Property

        Public Property IsFlushMounted As Boolean
            Get
                Return _isFlushMounted
            End Get
            Set(value As Boolean)
                _isFlushMounted = value
            End Set
        End Property

        Public Property Length As MinMaxValue
            Get
                Return _length
            End Get
            Set(value As MinMaxValue)
                _length = value
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any eOperation value, including integers cast to the enum that match
        ''' no named member, because nothing here checks it.
        ''' </summary>
        Public Property Operation As eOperation
            Get
                Return _operation
            End Get
            Set(value As eOperation)
                _operation = value
            End Set
        End Property

        ''' <summary>
        ''' Returns whatever was last assigned or deserialized; no default MinMaxValue is built
        ''' here, so an unset Width is the field's type default.
        ''' </summary>
        Public Property Width As MinMaxValue
            Get
                Return _width
            End Get
            Set(value As MinMaxValue)
                _width = value
            End Set
        End Property

    End Class

End Namespace
