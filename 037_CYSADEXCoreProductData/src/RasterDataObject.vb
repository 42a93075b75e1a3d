' Describes a rectangular raster: cell size (SizeX/SizeY), overall Width and Length, wall offsets,
' and optional arrangement-grid channels. Most setters call CalculateRasterOffsets, which
' recomputes OffsetX and OffsetY from the current type, sizes and flags. CellsInX and CellsInY
' derive counts from those offsets. Type and IsArrangementRaster also rewrite sizes or flags, so
' the order of assignments affects the result.
Imports System.Runtime.Serialization
Imports Tools.Zalnero
Imports CYSADEX.Core.Extensions

<Serializable()>
<DataContract>
Public Class RasterDataObject
	Implements IDeserializationCallback

	''' <summary>
	''' Becomes the lower limit of SizeX and SizeY when Type is SquareVariable.
	''' </summary>
	Public Const MINIMUM_RASTER_SIZE_IN_METER As Double = 0.3

	''' <summary>
	''' Several names share a value: Round, Quadratic, RECT_DIFFUSER and quadratisch equal Square
	''' (1), and rechteckig and Rectangle equal Slot (3). Converting one of these values to text may
	''' therefore yield any of its aliases.
	''' </summary>
	Public Enum DeviceShape
		Unkown = 0
		Square = 1
		NarrowSlot = 2
		Slot = 3
		Round = Square
		Quadratic = Square
		RECT_DIFFUSER = Square
		quadratisch = Square
		rechteckig = Slot
		Rectangle = Slot
	End Enum

	<DataMember>
	Private _IsManualOffset As Boolean
	<DataMember>
	Private _Height As MinMaxValue
	<DataMember>
	Private _Length As MinMaxValue
	<DataMember>
	Private _OffsetX As MinMaxValue
	<DataMember>
	Private _OffsetY As MinMaxValue
	<DataMember>
	Private _MinimumDistanceToWallInX As MinMaxValue
	<DataMember>
	Private _MinimumDistanceToWallInY As MinMaxValue
	<DataMember>
	Private _TypeNames As String()
	''' <summary>
	''' Stored as Integer values; the Types property converts them to and from eRaster.
	''' </summary>
	<DataMember>
	Private _Types As Integer()
	<DataMember>
	Private _Type As Tools.Zalnero.eRaster
	<DataMember>
	Private _SizeX As MinMaxValue
	<DataMember>
	Private _SizeY As MinMaxValue
	<DataMember>
	Private _Width As MinMaxValue
	<DataMember>
	Private _IsArrangementRaster As Boolean
	<DataMember>
	Private _AllowArrangementRaster As Boolean
	<DataMember>
	Private _AllowManualOffset As Boolean
	<DataMember>
	Private _ChannelsInX As Double
	<DataMember>
	Private _ChannelsInY As Double
	<DataMember>
	Private _ChannelWidthInX As Double
	<DataMember>
	Private _ChannelWidthInY As Double
	<DataMember>
	Private _ChannelSpacingInX As Double
	<DataMember>
	Private _ChannelSpacingInY As Double
	<DataMember>
	Private _ShapeOfDevices As DeviceShape

	Public Sub New()
		InitData()
	End Sub

	''' <summary>
	''' Also runs before deserialization, so members missing from the stored data get these
	''' defaults; MinMaxValue objects are created only when they are missing.
	''' </summary>
	Private Sub InitData()
		If _Height Is Nothing Then _Height = New MinMaxValue
		If _Length Is Nothing Then _Length = New MinMaxValue
		If _OffsetX Is Nothing Then _OffsetX = New MinMaxValue
		If _OffsetY Is Nothing Then _OffsetY = New MinMaxValue
		If _SizeX Is Nothing Then _SizeX = New MinMaxValue
		If _SizeY Is Nothing Then _SizeY = New MinMaxValue
		If _Width Is Nothing Then _Width = New MinMaxValue
		If _MinimumDistanceToWallInX Is Nothing Then _MinimumDistanceToWallInX = New MinMaxValue(0, 0, 0, 0)
		If _MinimumDistanceToWallInY Is Nothing Then _MinimumDistanceToWallInY = New MinMaxValue(0, 0, 0, 0)
		_IsArrangementRaster = False
		_AllowManualOffset = True
		_AllowArrangementRaster = True
		_IsManualOffset = False
		_ChannelsInX = 0
		_ChannelsInY = 0
		_ChannelWidthInX = 0
		_ChannelWidthInY = 0
		' Channel spacing starts at the current cell size.
		_ChannelSpacingInX = _SizeX.Value
		_ChannelSpacingInY = _SizeY.Value
	End Sub

	<OnDeserializing()>
	Private Sub OnDeserializing(context As StreamingContext)
		InitData()
	End Sub

	''' <summary>
	''' Does nothing, so stored offsets are kept as loaded and are not recalculated.
	''' </summary>
	Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
	End Sub

	''' <summary>
	''' In grid mode the offset is subtracted on both sides. Example: Width 5.0, OffsetX 0.2, SizeX
	''' 0.6 gives 8.0 before GetFloor, or about 7.67 in grid mode. With SizeX 0, as set by type None
	''' or Rectangle, the quotient is infinite or NaN.
	''' </summary>
	Public ReadOnly Property CellsInX As Integer
		Get
			If _IsArrangementRaster Then
				Return GenericExtensions.GetFloor((_Width.Value - 2 * ValueOf(_OffsetX)) / _SizeX.Value)
			Else
				Return GenericExtensions.GetFloor((_Width.Value - ValueOf(_OffsetX)) / _SizeX.Value)
			End If
		End Get
	End Property

	Public ReadOnly Property CellsInY As Integer
		Get
			If _IsArrangementRaster Then
				Return GenericExtensions.GetFloor((_Length.Value - 2 * ValueOf(_OffsetY)) / _SizeY.Value)
			Else
				Return GenericExtensions.GetFloor((_Length.Value - ValueOf(_OffsetY)) / _SizeY.Value)
			End If
		End Get
	End Property

	Public Property Height As MinMaxValue
		Get
			Return _Height
		End Get
		Set(value As MinMaxValue)
			_Height = value
		End Set
	End Property

	Public Property AllowArrangementRaster As Boolean
		Get
			Return _AllowArrangementRaster
		End Get
		Set(value As Boolean)
			_AllowArrangementRaster = value
			' Disallowing the grid leaves grid mode through the IsArrangementRaster setter, which
			' re-enables manual offset and recalculates.
			If Not _AllowArrangementRaster And IsArrangementRaster Then IsArrangementRaster = False
		End Set
	End Property

	Public Property AllowManualOffset As Boolean
		Get
			Return _AllowManualOffset
		End Get
		Private Set(value As Boolean)
			_AllowManualOffset = value
		End Set
	End Property

	Public Property IsManualOffset As Boolean
		Get
			Return _IsManualOffset
		End Get
		Set(value As Boolean)
			_IsManualOffset = value

			' While manual offset is on, recalculation outside grid mode leaves OffsetX and
			' OffsetY untouched. Turning it off recomputes them immediately.
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property Length As MinMaxValue
		Get
			Return _Length
		End Get
		Set(value As MinMaxValue)
			_Length = value
			' The new length also becomes Width's upper limit. The value must not be Nothing.
			_Width.MaxValue = value.Value

			CalculateRasterOffsets()
		End Set
	End Property

	Public Property OffsetX As MinMaxValue
		Get
			Return _OffsetX
		End Get
		Set(value As MinMaxValue)
			' Does not recalculate. The next recalculation overwrites this offset unless manual
			' offset is on and grid mode is off.
			_OffsetX = value
		End Set
	End Property

	Public Property OffsetY As MinMaxValue
		Get
			Return _OffsetY
		End Get
		Set(value As MinMaxValue)
			_OffsetY = value
		End Set
	End Property

	Public Property MinimumDistanceToWallInX As MinMaxValue
		Get
			Return _MinimumDistanceToWallInX
		End Get
		Set(value As MinMaxValue)
			_MinimumDistanceToWallInX = value

			CalculateRasterOffsets()
		End Set
	End Property

	Public Property MinimumDistanceToWallInY As MinMaxValue
		Get
			Return _MinimumDistanceToWallInY
		End Get
		Set(value As MinMaxValue)
			_MinimumDistanceToWallInY = value

			CalculateRasterOffsets()
		End Set
	End Property

	Public Property SizeX As MinMaxValue
		Get
			Return _SizeX
		End Get
		Set(value As MinMaxValue)
			_SizeX = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property SizeY As MinMaxValue
		Get
			Return _SizeY
		End Get
		Set(value As MinMaxValue)
			_SizeY = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property Type As Tools.Zalnero.eRaster
		Get
			Return _Type
		End Get
		Set(value As Tools.Zalnero.eRaster)
			_Type = value
			' eRaster values not listed here leave the sizes unchanged.
			Select Case _Type
				Case eRaster.None, eRaster.Rectangle
					_SizeX.Value = 0
					_SizeY.Value = 0
					' The field is set directly, bypassing the IsArrangementRaster setter, so
					' AllowManualOffset is not touched here.
					_IsArrangementRaster = False
				Case eRaster.Square
					_SizeX.Value = 0.6
					_SizeY.Value = 0.6
				Case eRaster.Slot
					_SizeX.Value = 0.625
					_SizeY.Value = 0.625
				Case eRaster.SquareVariable
					' Existing positive sizes are kept. Otherwise both sizes become 0.625.
					If Not (_SizeX.Value > 0 AndAlso _SizeY.Value > 0) Then
						_SizeX.Value = 0.625
						_SizeY.Value = 0.625
					End If
					_SizeX.MinValue = MINIMUM_RASTER_SIZE_IN_METER
					_SizeY.MinValue = MINIMUM_RASTER_SIZE_IN_METER
			End Select
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property TypeNames As String()
		Get
			Return _TypeNames
		End Get
		Set(value As String())
			_TypeNames = value
		End Set
	End Property

	Public Property Types As Tools.Zalnero.eRaster()
		Get
			' Each read builds a new array, so editing the result does not change the stored
			' types. Nothing stays Nothing.
			Return _Types?.Select(Function(t) CType(t, Tools.Zalnero.eRaster)).ToArray()
		End Get
		Set(value As Tools.Zalnero.eRaster())
			_Types = value?.Select(Function(t) CInt(t)).ToArray()
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property Width As MinMaxValue
		Get
			Return _Width
		End Get
		Set(value As MinMaxValue)
			_Width = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property IsArrangementRaster As Boolean
		Get
			Return _IsArrangementRaster
		End Get
		Set(value As Boolean)
			' Turning the grid on disables manual offset and replaces type None with Square. The
			' Type setter is used, so the 0.6 Square size is applied. The
			' recalculation below runs even when the value has not changed.
			If _IsArrangementRaster = value Then
				'No change, so do nothing
			Else
				_IsArrangementRaster = value
				If _IsArrangementRaster Then
					AllowManualOffset = False
					If _Type = eRaster.None Then
						Type = eRaster.Square
					End If
				Else
					AllowManualOffset = True
				End If
			End If
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ChannelsInX As Double
		Get
			Return _ChannelsInX
		End Get
		Set(value As Double)
			_ChannelsInX = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ChannelsInY As Double
		Get
			Return _ChannelsInY
		End Get
		Set(value As Double)
			_ChannelsInY = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ChannelWidthInX As Double
		Get
			Return _ChannelWidthInX
		End Get
		Set(value As Double)
			_ChannelWidthInX = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ChannelWidthInY As Double
		Get
			Return _ChannelWidthInY
		End Get
		Set(value As Double)
			_ChannelWidthInY = value
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ChannelSpacingInX As Double
		Get
			Return _ChannelSpacingInX
		End Get
		Set(value As Double)
			' NaN is stored as 0. Because 0 is not NaN, the user-defined grid path can still run,
			' with zero spacing.
			If Double.IsNaN(value) Then
				_ChannelSpacingInX = 0
			Else
				_ChannelSpacingInX = value
			End If
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ChannelSpacingInY As Double
		Get
			Return _ChannelSpacingInY
		End Get
		Set(value As Double)
			If Double.IsNaN(value) Then
				_ChannelSpacingInY = 0
			Else
				_ChannelSpacingInY = value
			End If
			CalculateRasterOffsets()
		End Set
	End Property

	Public Property ShapeOfDevices As DeviceShape
		Get
			Return _ShapeOfDevices
		End Get
		Set(value As DeviceShape)
			_ShapeOfDevices = value
		End Set
	End Property

	Public Sub Recalculate()
		CalculateRasterOffsets()
	End Sub

	''' <summary>
	''' Does nothing for types None and Undefined. Each axis is handled independently: a grid path
	''' (default or user-defined channels) or a plain path that centres whole cells, which is
	''' skipped when the offset is manual.
	''' </summary>
	Private Sub CalculateRasterOffsets()
		If _Type <> eRaster.None AndAlso _Type <> eRaster.Undefined Then
			If _IsArrangementRaster Then
				' Default grid layout is used when the channel count or width is NaN or not
				' positive, or the spacing is NaN.
				If (double.IsNaN(_ChannelsInX) OrElse _ChannelsInX <= 0) Or (double.IsNaN(_ChannelWidthInX) OrElse _ChannelWidthInX <= 0) Or double.IsNaN(_ChannelSpacingInX) Then
          'default rastering
          Dim availableWidth As Double = _Width.Value - 2 * ValueOf(_MinimumDistanceToWallInX)
          ' Centres whole cells in the space left after both wall distances. Example: Width 5.0,
          ' wall 0.5, SizeX 0.6 leaves 4.0. If GetFloor yields 6, the 0.4 leftover is halved,
          ' giving OffsetX 0.7.
          _OffsetX.Value = ValueOf(_MinimumDistanceToWallInX) + (availableWidth - GenericExtensions.GetFloor(availableWidth / _SizeX.Value) * _SizeX.Value) / 2
        Else
          'user defined rastering
          Dim arrangementRasterWidth As Double = _ChannelWidthInX + (_ChannelsInX - 1) * _ChannelSpacingInX
          Dim arrangementOffsetX As Double = (Width.Value - arrangementRasterWidth) / 2
          ' Compares the raw wall value, so a NaN wall distance fails this test and the else
          ' branch treats it as 0.
          If arrangementOffsetX < _MinimumDistanceToWallInX.Value Then
            _OffsetX.Value = arrangementOffsetX
          Else
            ' Pulls the centred offset back toward the wall by whole cells while staying beyond
            ' the wall distance. Continuing the example with wall 0.5 and SizeX 0.6: (1.2 - 0.5) /
            ' 0.6 is about 1.17. If GetFloor yields 1, OffsetX becomes 0.6.
            _OffsetX.Value = arrangementOffsetX - GenericExtensions.GetFloor((arrangementOffsetX - ValueOf(_MinimumDistanceToWallInX)) / _SizeX.Value) * _SizeX.Value
          End If
        End If
      Else
				' Example: Width 5.0 and SizeX 0.6 give 8.33. If GetFloor yields 8, 4.8 is covered
				' and OffsetX is 0.1.
				If Not _IsManualOffset Then _OffsetX.Value = (_Width.Value - GenericExtensions.GetFloor(_Width.Value / _SizeX.Value) * _SizeX.Value) / 2
			End If
			' Same rules as the X axis, applied with Length, SizeY and the Y wall distance.
			If _IsArrangementRaster Then
        If (double.IsNaN(_ChannelsInY) OrElse _ChannelsInY <= 0) Or (double.IsNaN(_ChannelWidthInY) OrElse _ChannelWidthInY <= 0) Or double.IsNaN(_ChannelSpacingInY) Then
          'default rastering
          Dim availableLength As Double = _Length.Value - 2 * ValueOf(_MinimumDistanceToWallInY)
          _OffsetY.Value = ValueOf(_MinimumDistanceToWallInY) + (availableLength - GenericExtensions.GetFloor(availableLength / _SizeY.Value) * _SizeY.Value) / 2
        Else
          'user defined rastering
          Dim arrangementRasterLength As Double = _ChannelWidthInY + (_ChannelsInY - 1) * _ChannelSpacingInY
          Dim arrangementOffsetY As Double = (Length.Value - arrangementRasterLength) / 2
          If arrangementOffsetY < _MinimumDistanceToWallInY.Value Then
            _OffsetY.Value = arrangementOffsetY
          Else
            _OffsetY.Value = arrangementOffsetY - GenericExtensions.GetFloor((arrangementOffsetY - ValueOf(_MinimumDistanceToWallInY)) / _SizeY.Value) * _SizeY.Value
          End If
        End If
      Else
				If Not _IsManualOffset Then _OffsetY.Value = (_Length.Value - GenericExtensions.GetFloor(_Length.Value / _SizeY.Value) * _SizeY.Value) / 2
			End If
		End If
	End Sub


	''' <summary>
	''' Maps a NaN value to 0. A Nothing argument throws.
	''' </summary>
	Private Function ValueOf(anyMinMaxValue As MinMaxValue) As Double
		If Double.IsNaN(anyMinMaxValue.Value) Then
			Return 0
		Else
			Return anyMinMaxValue.Value
		End If
	End Function
End Class
