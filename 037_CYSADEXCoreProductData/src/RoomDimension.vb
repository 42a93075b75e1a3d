' Holds room height, length and width as MinMaxValue objects with default limits: height 2.6 to
' 3.8 (2.8), length 3 to 50 (12), width 1.2 to 50 (7). The defaults are applied by InitData, in
' the constructor and after deserialization. The clone property builds a new instance from the
' current dimensions.
Imports System.Runtime.Serialization

<Serializable()>
<DataContract>
Public Class RoomDimension
	Implements IDeserializationCallback

	<DataMember()>
	Private _Height As MinMaxValue
	<DataMember()>
	Private _Length As MinMaxValue
	<DataMember()>
	Private _Width As MinMaxValue

	''' <summary>
	''' Limits and values are overwritten on all three dimensions, even ones that already exist. A
	''' single missing dimension therefore resets all of them.
	''' </summary>
	Private Sub InitData()
		If _Height Is Nothing Then _Height = New MinMaxValue
		If _Length Is Nothing Then _Length = New MinMaxValue
		If _Width Is Nothing Then _Width = New MinMaxValue

		_Height.MinValue = 2.6
		_Height.MaxValue = 3.8
		_Height.Value = 2.8
		_Length.MinValue = 3
		_Length.MaxValue = 50
		_Length.Value = 12
		_Width.MinValue = 1.2
		_Width.MaxValue = 50
		_Width.Value = 7
	End Sub

	Public Sub New()
		InitData()
	End Sub

	''' <summary>
	''' InitData runs again only when a dimension is missing, so deserialized limits and values
	''' are otherwise kept.
	''' </summary>
	Private Sub OnDeserializing(context As StreamingContext)
		If _Height Is Nothing OrElse _Length Is Nothing OrElse _Width Is Nothing Then InitData()
	End Sub

	''' <summary>
	''' Invokes OnDeserializing, which has no attribute of its own, after the object's data has been
	''' read.
	''' </summary>
	Public Sub OnDeserialization(sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
		OnDeserializing(Nothing)
	End Sub

	Public Property Height As MinMaxValue
		Get
			Return _Height
		End Get
		Set(value As MinMaxValue)
			_Height = value
		End Set
	End Property

	Public Property Length As MinMaxValue
		Get
			Return _Length
		End Get
		Set(value As MinMaxValue)
			_Length = value
		End Set
	End Property

	Public Property Width As MinMaxValue
		Get
			Return _Width
		End Get
		Set(value As MinMaxValue)
			_Width = value
		End Set
	End Property


	''' <summary>
	''' Each read returns a new RoomDimension. Its default MinMaxValue objects are replaced with new
	''' ones built from this object's dimensions.
	''' </summary>
	Public ReadOnly Property clone As RoomDimension
		Get
			Dim cloned As New RoomDimension
			cloned._Height = New MinMaxValue(_Height)
			cloned.Width = New MinMaxValue(_Width)
			cloned._Length = New MinMaxValue(_Length)
			Return cloned
		End Get
	End Property
End Class
