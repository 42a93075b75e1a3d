' Holds grid ceiling settings for data-contract serialization with change notification: a grid
' ceiling flag, a manual offset flag, X and Y with their offsets, and a grid type with its own
' flag. Each public property reads and writes the Value of a private ChangeNotifier field, and
' that field is what gets serialized. The constructor builds the wrappers through InitData, giving
' each the property accessor and an action that raises PropertyChanged. After deserialization,
' when the constructor is not run, OnDeserialized rebuilds every wrapper against this instance and
' keeps the restored value.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.AirWaterSystems.Data

''' <remarks>No change calls in properties. Use datamember instead of property with backing field</remarks>
<Serializable, DataContract()> _
Public Class GridCeilingSystemData
	Implements INotifyPropertyChanged

	Public Sub New()
		InitData()
	End Sub

	''' <summary>
	''' NonSerialized keeps the event's handler list out of runtime serialization, so subscribers
	''' are neither written out nor required to be serializable.
	''' </summary>
	<NonSerialized()>
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler _
		Implements INotifyPropertyChanged.PropertyChanged

	Private Sub InitData()
		' The action closes over Me, so the wrappers raise the event with this instance as sender
		' and reach the handlers attached at the time it runs.
		Dim action = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

		' A wrapper is created only when its field is Nothing, so a wrapper that already exists is
		' left untouched.
		If _withGridCeilingSystem Is Nothing Then
			_withGridCeilingSystem = New ChangeNotifier(Of Boolean)(Function() Me.WithGridCeilingSystem, action)
		End If
		If _withManualOffset Is Nothing Then
			_withManualOffset = New ChangeNotifier(Of Boolean)(Function() Me.WithManualOffset, action)
		End If

		If _x Is Nothing Then
			_x = New ChangeNotifier(Of Double)(Function() Me.X, action)
		End If
		If _y Is Nothing Then
			_y = New ChangeNotifier(Of Double)(Function() Me.Y, action)
		End If
		If _offsetX Is Nothing Then
			_offsetX = New ChangeNotifier(Of Double)(Function() Me.OffsetX, action)
		End If
		If _offsetY Is Nothing Then
			_offsetY = New ChangeNotifier(Of Double)(Function() Me.OffsetY, action)
		End If

		If _withGridType Is Nothing Then
			_withGridType = New ChangeNotifier(Of Boolean)(Function() Me.WithGridType, action)
		End If
		If _gridType Is Nothing Then
			_gridType = New ChangeNotifier(Of GridType)(Function() Me.GridType, action)
		End If
	End Sub

	<OnDeserialized()>
	Private Sub OnDeserialized(context As StreamingContext)
		Dim action = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

		' Every field must be non-Nothing here, because a member missing from the stream stays
		' Nothing and reading .Value would throw. Each new wrapper takes the restored value as its
		' third argument, unlike the two-argument form InitData uses.
		_withGridCeilingSystem = New ChangeNotifier(Of Boolean)(Function() Me.WithGridCeilingSystem, action, _withGridCeilingSystem.Value)
		_withManualOffset = New ChangeNotifier(Of Boolean)(Function() Me.WithManualOffset, action, _withManualOffset.Value)

		_x = New ChangeNotifier(Of Double)(Function() Me.X, action, _x.Value)
		_y = New ChangeNotifier(Of Double)(Function() Me.Y, action, _y.Value)
		_offsetX = New ChangeNotifier(Of Double)(Function() Me.OffsetX, action, _offsetX.Value)
		_offsetY = New ChangeNotifier(Of Double)(Function() Me.OffsetY, action, _offsetY.Value)

		_withGridType = New ChangeNotifier(Of Boolean)(Function() Me.WithGridType, action, _withGridType.Value)
		_gridType = New ChangeNotifier(Of GridType)(Function() Me.GridType, action, _gridType.Value)
	End Sub

	<OnDeserializing()>
	Private Sub OnDeserializing(context As StreamingContext)
	End Sub

	''' <summary>
	''' DataMember is on the private fields rather than the public properties, so each
	''' ChangeNotifier is stored in the shape its own contract defines.
	''' </summary>
	<DataMember()>
	Private _withGridCeilingSystem As ChangeNotifier(Of Boolean)

	''' <summary>
	''' The setter raises nothing itself; any PropertyChanged comes from the wrapper's action.
	''' </summary>
	Public Property WithGridCeilingSystem As Boolean
		Get
			Return _withGridCeilingSystem.Value
		End Get
		Set(value As Boolean)
			_withGridCeilingSystem.Value = value
		End Set
	End Property

	<DataMember()>
	Private _withManualOffset As ChangeNotifier(Of Boolean)

	Public Property WithManualOffset As Boolean
		Get
			Return _withManualOffset.Value
		End Get
		Set(value As Boolean)
			_withManualOffset.Value = value
		End Set
	End Property

	<DataMember()>
	Private _x As ChangeNotifier(Of Double)

	Public Property X As Double
		Get
			Return _x.Value
		End Get
		Set(value As Double)
			_x.Value = value
		End Set
	End Property

	<DataMember()>
	Private _y As ChangeNotifier(Of Double)

	Public Property Y As Double
		Get
			Return _y.Value
		End Get
		Set(value As Double)
			_y.Value = value
		End Set
	End Property

	<DataMember()>
	Private _offsetX As ChangeNotifier(Of Double)

	Public Property OffsetX As Double
		Get
			Return _offsetX.Value
		End Get
		Set(value As Double)
			_offsetX.Value = value
		End Set
	End Property

	<DataMember()>
	Private _offsetY As ChangeNotifier(Of Double)

	Public Property OffsetY As Double
		Get
			Return _offsetY.Value
		End Get
		Set(value As Double)
			_offsetY.Value = value
		End Set
	End Property

	''' <summary>
	''' Declaration order does not set the stored order, because members without an Order are
	''' written alphabetically by name.
	''' </summary>
	<DataMember()>
	Private _gridType As ChangeNotifier(Of GridType)

	<DataMember()>
	Private _withGridType As ChangeNotifier(Of Boolean)

	Public Property WithGridType As Boolean
		Get
			Return _withGridType.Value
		End Get
		Set(value As Boolean)
			_withGridType.Value = value
		End Set
	End Property


	Public Property GridType As GridType
		Get
			Return _gridType.Value
		End Get
		Set(value As GridType)
			_gridType.Value = value
		End Set
	End Property

End Class
