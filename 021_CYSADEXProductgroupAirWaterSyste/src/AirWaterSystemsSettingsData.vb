' Holds an operation and strategy value plus a nested set of room-wizard defaults that can be
' serialized as a data contract. The nested class fills every field in InitData, both when it is
' constructed and just before deserialization, so members missing from a stored stream keep their
' defaults. Many defaults are derived from earlier ones in a fixed order: width from length,
' raster and arrangement ranges from width and length, and element counts from the arrangement
' distances. Most range getters return a new MinMaxValue built from the stored field, and the
' raster-size getters first overwrite the stored value according to the raster type.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports Tools.Zalnero

''' <summary>
''' Outer container: Operation and Strategy can be replaced freely, while the room-wizard settings
''' object is created once with the instance and can't be swapped for another.
''' </summary>
Public Class AirWaterSystemsSettingsData

#Region "Fields"

    ''' <summary>
    ''' Starts at the enum's zero value; it is separate from the nested class's own _Operation, and
    ''' the two are never synchronized here.
    ''' </summary>
    Private _Operation As eOperation = 0

    Private _Strategy As eStrategy = 0

    ''' <summary>
    ''' Created together with the outer object; since RoomWizardSettings has no setter, every caller
    ''' gets this same instance.
    ''' </summary>
    Private _RoomWizardSettings As New AirWaterSystemsRoomWizardSettingsData

#End Region

    Public Property Operation As eOperation
        Get
            Return _Operation
        End Get
        Set(value As eOperation)
            _Operation = value
        End Set
    End Property

    Public ReadOnly Property RoomWizardSettings As AirWaterSystemsRoomWizardSettingsData
        Get
            Return _RoomWizardSettings
        End Get
    End Property

    Public Property Strategy As eStrategy
        Get
            Return _Strategy
        End Get
        Set(value As eStrategy)
            _Strategy = value
        End Set
    End Property

    ''' <summary>
    ''' Only fields marked DataMember are written by the data contract serializer; the constant and
    ''' the computed getter ranges are not stored.
    ''' </summary>
    <Serializable()>
    <DataContract>
    Public Class AirWaterSystemsRoomWizardSettingsData

#Region "Constants"

        ''' <summary>
        ''' Subtracted from the room height to get the installation-height range, and passed as the
        ''' second argument of both raster-size ranges.
        ''' </summary>
        Public Const cProductHeight As Double = 0.3

#End Region

#Region "Properties"

        <DataMember>
        Private _AirChangeRate As MinMaxValue

        <DataMember>
        Private _AirDischargeType As Integer

        <DataMember>
        Private _AirVelocityTargetValue As MinMaxValue

        <DataMember>
        Private _AllProductsSelected As Boolean

        <DataMember>
        Private _ArrangementActiveL As MinMaxValue

        <DataMember>
        Private _ArrangementAutomatic As Boolean

        <DataMember>
        Private _ArrangementElementsInLength As MinMaxValue

        <DataMember>
        Private _ArrangementElementsInWidth As MinMaxValue

        <DataMember>
        Private _ArrangementDistanceA As MinMaxValue

        <DataMember>
        Private _ArrangementDistanceB As MinMaxValue

        <DataMember>
        Private _ArrangementDistanceX1 As MinMaxValue

        <DataMember>
        Private _ArrangementDistanceY1 As MinMaxValue

        <DataMember>
        Private _ArrangementOrientation As eOrientation

        <DataMember>
        Private _ArrangementSlotType As eSlotType

        <DataMember>
        Private _ArrangementSymmetrical As Boolean

        ''' <summary>
        ''' Stays Nothing until ColumnDisplayIndex is first set; the getter treats Nothing as having
        ''' no entries.
        ''' </summary>
        <DataMember>
        Private _ColumnsDisplayIndex() As Integer

        <DataMember>
        Private _ColumnSorted As Integer

        <DataMember>
        Private _ColumnSortOrder As Integer

        ''' <summary>
        ''' Also Nothing until first set; ColumnWidth grows it on demand.
        ''' </summary>
        <DataMember>
        Private _ColumnsWidth() As Integer

        <DataMember>
        Private _CoolAirTemperature As MinMaxValue

        <DataMember>
        Private _CoolRoomTemperature As MinMaxValue

        <DataMember>
        Private _CoolSpecificThermalCapacity As MinMaxValue

        <DataMember>
        Private _CoolWaterFlowTemperature As MinMaxValue

        <DataMember>
        Private _EN15251 As Boolean

        <DataMember>
        Private _EN15251_Category As String

        <DataMember>
        Private _HeatAirTemperature As MinMaxValue

        <DataMember>
        Private _HeatRoomTemperature As MinMaxValue

        <DataMember>
        Private _HeatSpecificThermalCapacity As MinMaxValue

        <DataMember>
        Private _HeatWaterFlowTemperature As MinMaxValue

        <DataMember>
        Private _Height As MinMaxValue

        <DataMember>
        Private _Humidity As MinMaxValue

        <DataMember>
        Private _InstallationHeight As MinMaxValue

        <DataMember>
        Private _IsAirChangeRateSelected As Boolean

        <DataMember>
        Private _IsFlushMounted As Boolean

        <DataMember>
        Private _IsManualOffset As Boolean

        <DataMember>
        Private _Length As MinMaxValue

        ''' <summary>
        ''' Held as text, not as a number; the default is "2".
        ''' </summary>
        <DataMember>
        Private _NumberOfSelections As String

        <DataMember>
        Private _Operation As eOperation

        <DataMember>
        Private _RasterOffsetX As MinMaxValue

        <DataMember>
        Private _RasterOffsetY As MinMaxValue

        <DataMember>
        Private _RasterSizeX As MinMaxValue

        <DataMember>
        Private _RasterSizeY As MinMaxValue

        ''' <summary>
        ''' The raster-size getters read this on each call to choose the size they report.
        ''' </summary>
        <DataMember>
        Private _RasterType As eRaster

        ''' <summary>
        ''' Stored as a plain Integer; its allowed range is supplied only by the RoomAbsorption
        ''' getter.
        ''' </summary>
        <DataMember>
        Private _RoomAbsorption As Integer

        <DataMember>
        Private _SoundPressureLevelTargetValue As MinMaxValue

        <DataMember>
        Private _TypeOfSpace As String

        <DataMember>
        Private _Width As MinMaxValue

#End Region

        ''' <summary>
        ''' The constructor only delegates, so InitData is the single place where defaults are set.
        ''' </summary>
        Public Sub New()
            InitData()
        End Sub

#Region "Constructor Helpers"

        ''' <summary>
        ''' The order of assignments matters: _Length must exist before _Width, both before the
        ''' raster and arrangement ranges, _ArrangementSymmetrical before X1 and Y1, and X1 and Y1
        ''' before A, B and the element counts, because each later line reads Value or MinValue from
        ''' an earlier field.
        ''' </summary>
        Private Sub InitData()
            _AirChangeRate = New MinMaxValue(3, 1, 5, 3)
            _AirDischargeType = 0
            _AllProductsSelected = True
            _CoolAirTemperature = New MinMaxValue(16, 12, 24, 16)
            _CoolRoomTemperature = New MinMaxValue(26, 19, 27, 26)
            _CoolSpecificThermalCapacity = New MinMaxValue(110, 30, 150, 110)
            _CoolWaterFlowTemperature = New MinMaxValue(15, 10, 20, 15)
            _HeatAirTemperature = New MinMaxValue(20, 12, 24, 20)
            _HeatRoomTemperature = New MinMaxValue(20, 19, 27, 20)
            _HeatSpecificThermalCapacity = New MinMaxValue(110, 30, 150, 110)
            _HeatWaterFlowTemperature = New MinMaxValue(50, 35, 90, 50)
            _Height = New MinMaxValue(2.8, 2.6, 3.8, 2.8)
            _Humidity = New MinMaxValue(50, 25, 75, 50)
            _InstallationHeight = New MinMaxValue(2.5, 2.3, 2.5, 2.5)
            _IsAirChangeRateSelected = True
            _IsFlushMounted = True
            _Length = New MinMaxValue(12, 3, 50, 12)
            _NumberOfSelections = "2"
            _Operation = 0
            ' The width's third argument is taken from the length, 12 with the defaults, so the
            ' two stay linked from the start.
            _Width = New MinMaxValue(7, 1.2, _Length.Value, 7)

            _AirVelocityTargetValue = New MinMaxValue(0.21, 0.15, 0.21, 0.21)
            _EN15251 = True
            _EN15251_Category = "EN15251 Category II"
            _RoomAbsorption = 6
            _SoundPressureLevelTargetValue = New MinMaxValue(40, 35, 45, 40)
            _TypeOfSpace = "Offices/Landscaped offices"

            _IsManualOffset = False
            ' Both raster offsets start at 0, and their third arguments come from the width (7)
            ' and the length (12).
            _RasterOffsetX = New MinMaxValue(0, 0, _Width.Value, 0)
            _RasterOffsetY = New MinMaxValue(0, 0, _Length.Value, 0)
            ' The first argument is 0 while the fourth is 0.6; with the default raster type 1, the
            ' RasterSizeX getter resets the value to 0 in any case.
            _RasterSizeX = New MinMaxValue(0, cProductHeight, _Width.Value, 0.6)
            _RasterSizeY = New MinMaxValue(0, cProductHeight, _Length.Value, 0.6)
            ' This default makes both raster-size getters report 0 until the raster type changes.
            _RasterType = 1

            _ArrangementAutomatic = True
            _ArrangementSymmetrical = True
            _ArrangementSlotType = 1
            _ArrangementOrientation = 2

            ' Because symmetry is on, the third argument is half the width (7 / 2 = 3.5), and for
            ' Y1 it is half the length (12 / 2 = 6).
            _ArrangementDistanceX1 = New MinMaxValue(1, 0.4, If(_ArrangementSymmetrical, _Width.Value / 2, _Width.Value), 1)
            _ArrangementDistanceY1 = New MinMaxValue(1, 0.4, If(_ArrangementSymmetrical, _Length.Value / 2, _Length.Value), 1)

            ' The third argument comes from X1.MinValue, not X1.Value: Floor(7 - 2 * 0.4) =
            ' Floor(6.2) = 6, and for A Floor(12 - 0.8) = 11.
            _ArrangementDistanceB = New MinMaxValue(3.6, 2, Math.Floor(_Width.Value - (2 * _ArrangementDistanceX1.MinValue)), 3.6)
            _ArrangementDistanceA = New MinMaxValue(1.8, 0.7, Math.Floor(_Length.Value - (2 * _ArrangementDistanceY1.MinValue)), 1.8)

            ' Math.Floor truncates the quotient to a whole number. With the defaults, (7 - 2 *
            ' 1) / 3.6 = 1.39, Floor gives 1, and adding 1 gives 2 elements across the
            ' width.
            Dim nA As Integer = CInt(Math.Floor((_Width.Value - (2 * _ArrangementDistanceX1.Value)) / _ArrangementDistanceB.Value)) + 1
            ' The same rule applies along the length: (12 - 2) / 1.8 = 5.56,
            ' Floor gives 5, and adding 1 gives 6.
            Dim nL As Integer = CInt(Math.Floor((_Length.Value - (2 * _ArrangementDistanceY1.Value)) / _ArrangementDistanceA.Value)) + 1

            ' Set by one of the two branches below and then used as the third argument of the
            ' element-count ranges.
            Dim nAmin As Integer
            Dim nLmin As Integer

            If _ArrangementSymmetrical Then
                ' This uses the smallest edge distance, X1.MinValue, instead of X1.Value. With
                ' the defaults, (7 - 0.8) / 3.6 = 1.72, Floor gives 1, and adding 1
                ' gives 2. Along the length, 11.2 / 1.8 = 6.22, Floor gives 6,
                ' and adding 1 gives 7.
                nAmin = CInt(Math.Floor((_Width.Value - (2 * _ArrangementDistanceX1.MinValue)) / _ArrangementDistanceB.Value)) + 1
                nLmin = CInt(Math.Floor((_Length.Value - (2 * _ArrangementDistanceY1.MinValue)) / _ArrangementDistanceA.Value)) + 1
            Else
                ' Without symmetry, the full X1 and Y1 values are used, so nAmin and nLmin come
                ' out equal to nA and nL.
                nAmin = CInt(Math.Floor((_Width.Value - (2 * _ArrangementDistanceX1.Value)) / _ArrangementDistanceB.Value)) + 1
                nLmin = CInt(Math.Floor((_Length.Value - (2 * _ArrangementDistanceY1.Value)) / _ArrangementDistanceA.Value)) + 1
            End If

            ' With the defaults this builds 2 with 2 as the third argument for the width, and
            ' 6 with 7 for the length.
            _ArrangementElementsInWidth = New MinMaxValue(nA, 1, nAmin, nA)
            _ArrangementElementsInLength = New MinMaxValue(nL, 1, nLmin, nL)

            ' Unlike most ranges here, the first argument (0) differs from the fourth (0.2).
            _ArrangementActiveL = New MinMaxValue(0, 0, _Length.Value, 0.2)
        End Sub

        ''' <summary>
        ''' The data contract serializer doesn't run constructors, so running InitData here gives
        ''' every field its default before stored members overwrite it; a member missing from the
        ''' stream keeps its default instead of being Nothing or zero.
        ''' </summary>
        <OnDeserializing>
        Private Sub OnDeserializing(context As StreamingContext)
            InitData()
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property AirChangeRate As MinMaxValue
            Get
                ' The getter builds a new MinMaxValue from the stored Value and the stored field
                ' instead of returning the field itself.
                Return New MinMaxValue(_AirChangeRate.Value, _AirChangeRate)
            End Get
        End Property

        Public ReadOnly Property AirDischargeType As Integer
            Get
                Return _AirDischargeType
            End Get
        End Property

        Public ReadOnly Property AirVelocityTargetValue As MinMaxValue
            Get
                Return New MinMaxValue(_AirVelocityTargetValue.Value, _AirVelocityTargetValue)
            End Get
        End Property

        Public ReadOnly Property AllProductsSelected As Boolean
            Get
                Return _AllProductsSelected
            End Get
        End Property

        Public ReadOnly Property ArrangementActiveL As MinMaxValue
            Get
                ' Unlike most range getters, this returns the stored field directly.
                Return _ArrangementActiveL
            End Get
        End Property

        Public ReadOnly Property ArrangementAutomatic As Boolean
            Get
                Return _ArrangementAutomatic
            End Get
        End Property

        Public ReadOnly Property ArrangementElementsInLength As MinMaxValue
            Get
                ' Returned directly, as set up in InitData from nL and nLmin.
                Return _ArrangementElementsInLength
            End Get
        End Property

        Public ReadOnly Property ArrangementElementsInWidth As MinMaxValue
            Get
                Return _ArrangementElementsInWidth
            End Get
        End Property

        Public ReadOnly Property ArrangementDistanceA As MinMaxValue
            Get
                Return New MinMaxValue(_ArrangementDistanceA.Value, _ArrangementDistanceA)
            End Get
        End Property

        Public ReadOnly Property ArrangementDistanceB As MinMaxValue
            Get
                Return New MinMaxValue(_ArrangementDistanceB.Value, _ArrangementDistanceB)
            End Get
        End Property

        Public ReadOnly Property ArrangementDistanceX1 As MinMaxValue
            Get
                Return New MinMaxValue(_ArrangementDistanceX1.Value, _ArrangementDistanceX1)
            End Get
        End Property

        Public ReadOnly Property ArrangementDistanceY1 As MinMaxValue
            Get
                Return New MinMaxValue(_ArrangementDistanceY1.Value, _ArrangementDistanceY1)
            End Get
        End Property

        Public ReadOnly Property ArrangementOrientation As eOrientation
            Get
                Return _ArrangementOrientation
            End Get
        End Property

        Public ReadOnly Property ArrangementSlotType As eSlotType
            Get
                Return _ArrangementSlotType
            End Get
        End Property

        Public ReadOnly Property ArrangementSymmetrical As Boolean
            Get
                Return _ArrangementSymmetrical
            End Get
        End Property

        ''' <summary>
        ''' Default property, so callers can write settings(i). The getter returns -1 for an index
        ''' that is negative or past the end, or when no array exists yet.
        ''' </summary>
        Default Public Property ColumnDisplayIndex(ByVal index As Integer) As Integer
            Get
                If _ColumnsDisplayIndex Is Nothing OrElse index < 0 OrElse index >= _ColumnsDisplayIndex.Length Then
                    Return -1
                End If
                Return _ColumnsDisplayIndex(index)
            End Get
            Set(ByVal value As Integer)
                ' Growing to index + 1 entries keeps existing values, and any gap is filled with
                ' 0: setting index 3 on an empty array gives four entries, 0, 0, 0, then the
                ' value.
                If _ColumnsDisplayIndex Is Nothing OrElse index >= _ColumnsDisplayIndex.Length Then
                    ReDim Preserve _ColumnsDisplayIndex(index)
                End If
                _ColumnsDisplayIndex(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Works like ColumnDisplayIndex but is not the default property. The getter returns -1
        ''' only when the array is Nothing or the index is past the end.
        ''' </summary>
        Public Property ColumnWidth(ByVal index As Integer) As Integer
            Get
                If _ColumnsWidth Is Nothing OrElse index >= _ColumnsWidth.Length Then
                    Return -1
                End If
                Return _ColumnsWidth(index)
            End Get
            Set(ByVal value As Integer)
                If _ColumnsWidth Is Nothing OrElse index >= _ColumnsWidth.Length Then
                    ReDim Preserve _ColumnsWidth(index)
                End If
                _ColumnsWidth(index) = value
            End Set
        End Property

        Public Property ColumnSorted As Integer
            Get
                Return _ColumnSorted
            End Get
            Set(value As Integer)
                _ColumnSorted = value
            End Set
        End Property

        Public Property ColumnSortOrder As Integer
            Get
                Return _ColumnSortOrder
            End Get
            Set(value As Integer)
                _ColumnSortOrder = value
            End Set
        End Property

        Public ReadOnly Property CoolAirTemperature As MinMaxValue
            Get
                Return New MinMaxValue(_CoolAirTemperature.Value, _CoolAirTemperature)
            End Get
        End Property

        Public ReadOnly Property CoolRoomTemperature As MinMaxValue
            Get
                Return New MinMaxValue(_CoolRoomTemperature.Value, _CoolRoomTemperature)
            End Get
        End Property

        Public ReadOnly Property CoolSpecificThermalCapacity As MinMaxValue
            Get
                Return New MinMaxValue(_CoolSpecificThermalCapacity.Value, _CoolSpecificThermalCapacity)
            End Get
        End Property

        Public ReadOnly Property CoolWaterFlowTemperature As MinMaxValue
            Get
                Return New MinMaxValue(_CoolWaterFlowTemperature.Value, _CoolWaterFlowTemperature)
            End Get
        End Property

        Public ReadOnly Property EN15251 As Boolean
            Get
                Return _EN15251
            End Get
        End Property

        Public ReadOnly Property EN15251_Category As String
            Get
                Return _EN15251_Category
            End Get
        End Property

        Public ReadOnly Property HeatAirTemperature As MinMaxValue
            Get
                Return New MinMaxValue(_HeatAirTemperature.Value, _HeatAirTemperature)
            End Get
        End Property

        Public ReadOnly Property HeatRoomTemperature As MinMaxValue
            Get
                Return New MinMaxValue(_HeatRoomTemperature.Value, _HeatRoomTemperature)
            End Get
        End Property

        Public ReadOnly Property HeatSpecificThermalCapacity As MinMaxValue
            Get
                Return New MinMaxValue(_HeatSpecificThermalCapacity.Value, _HeatSpecificThermalCapacity)
            End Get
        End Property

        Public ReadOnly Property HeatWaterFlowTemperature As MinMaxValue
            Get
                Return New MinMaxValue(_HeatWaterFlowTemperature.Value, _HeatWaterFlowTemperature)
            End Get
        End Property

        Public ReadOnly Property Height As MinMaxValue
            Get
                Return New MinMaxValue(_Height.Value, _Height)
            End Get
        End Property

        Public ReadOnly Property Humidity As MinMaxValue
            Get
                Return New MinMaxValue(_Humidity.Value, _Humidity)
            End Get
        End Property

        Public ReadOnly Property InstallationHeight As MinMaxValue
            Get
                ' The range is recomputed from Height on each call, and only Value and
                ' DefaultValue come from the stored field. With the defaults this gives 2.6 - 0.3
                ' = 2.3 and 2.8 - 0.3 = 2.5. The Decimal round trip rounds away the tiny binary
                ' error of the Double subtraction, so 2.3 comes out exactly.
                Return New MinMaxValue(_InstallationHeight.Value, CDbl(CDec(_Height.MinValue - cProductHeight)), CDbl(CDec(_Height.Value - cProductHeight)), _InstallationHeight.DefaultValue)
            End Get
        End Property

        Public ReadOnly Property IsAirChangeRateSelected As Boolean
            Get
                Return _IsAirChangeRateSelected
            End Get
        End Property

        Public ReadOnly Property IsFlushMounted As Boolean
            Get
                Return _IsFlushMounted
            End Get
        End Property

        Public ReadOnly Property IsManualOffset As Boolean
            Get
                Return _IsManualOffset
            End Get
        End Property

        Public ReadOnly Property Length As MinMaxValue
            Get
                Return New MinMaxValue(_Length.Value, _Length)
            End Get
        End Property

        Public ReadOnly Property NumberOfSelections As String
            Get
                Return _NumberOfSelections
            End Get
        End Property

        Public ReadOnly Property Operation As eOperation
            Get
                Return _Operation
            End Get
        End Property

        Public ReadOnly Property RasterOffsetX As MinMaxValue
            Get
                Return New MinMaxValue(_RasterOffsetX.Value, _RasterOffsetX)
            End Get
        End Property

        Public ReadOnly Property RasterOffsetY As MinMaxValue
            Get
                Return New MinMaxValue(_RasterOffsetY.Value, _RasterOffsetY)
            End Get
        End Property

        Public ReadOnly Property RasterSizeX As MinMaxValue
            Get
                ' This getter writes to the stored field: raster type 1 sets the value to 0, type
                ' 2 to 0.6, and type 3 to 0.625. Any other type keeps the value already stored.
                Select Case _RasterType
                    Case 1
                        _RasterSizeX.Value = 0
                    Case 2
                        _RasterSizeX.Value = 0.6
                    Case 3
                        _RasterSizeX.Value = 0.625
                End Select
                Return New MinMaxValue(_RasterSizeX.Value, _RasterSizeX)
            End Get
        End Property

        Public ReadOnly Property RasterSizeY As MinMaxValue
            Get
                ' Same mapping as RasterSizeX, applied to the Y range so both sizes always agree
                ' for types 1 to 3.
                Select Case _RasterType
                    Case 1
                        _RasterSizeY.Value = 0
                    Case 2
                        _RasterSizeY.Value = 0.6
                    Case 3
                        _RasterSizeY.Value = 0.625
                End Select
                Return New MinMaxValue(_RasterSizeY.Value, _RasterSizeY)
            End Get
        End Property

        Public ReadOnly Property RasterType As eRaster
            Get
                Return _RasterType
            End Get
        End Property

        ''' <summary>
        ''' The raster types in the order of RasterTypeNames.
        ''' </summary>
        Public ReadOnly Property RasterTypes As eRaster()
            Get
                ' A new array is built on each call.
                Return {eRaster.NoRaster, eRaster.Raster600, eRaster.Raster625, eRaster.FreeRaster}
            End Get
        End Property

        Public ReadOnly Property RasterTypeNames As String()
            Get
                ' Entry i is the label for RasterTypes(i); both arrays hold four entries, so a new
                ' type must be added to both at the same position.
                Return New String() {"No Raster", "with 600 mm grid", "with 625 mm grid", "with user defined grid"}
            End Get
        End Property

        Public ReadOnly Property RoomAbsorption As MinMaxValue
            Get
                ' The allowed range is fixed here through the three-argument constructor, so with
                ' the default of 6 the result is built from 6, 2 and 10.
                Return New MinMaxValue(_RoomAbsorption, 2, 10)
            End Get
        End Property

        Public ReadOnly Property SoundPressureLevelTargetValue As MinMaxValue
            Get
                Return New MinMaxValue(_SoundPressureLevelTargetValue.Value, _SoundPressureLevelTargetValue)
            End Get
        End Property

        Public ReadOnly Property TypeOfSpace As String
            Get
                Return _TypeOfSpace
            End Get
        End Property

        Public ReadOnly Property Width As MinMaxValue
            Get
                ' The stored width's third argument was fixed from the length at initialization
                ' and is not updated here.
                Return New MinMaxValue(_Width.Value, _Width)
            End Get
        End Property

#End Region

    End Class

End Class
