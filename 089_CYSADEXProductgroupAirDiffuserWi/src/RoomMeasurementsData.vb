' Stores a room's height, width and length as serializable values. Each property reads and writes
' the Value of a ChangeNotifier field, and InitData builds those notifiers on construction and
' again after deserialization, handing each one a callback that raises this object's
' PropertyChanged.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.ProductData.ValueCheck
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirDiffuser.Company.InsideDiameter.Data
Imports CYSADEX.RequiredFields

<Serializable(), DataContract>
Public Class RoomMeasurementsData
	Implements INotifyPropertyChanged

	<NonSerialized>
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

       ''' <summary>
       ''' Only these notifier fields are serialized; the properties rely on them being non-Nothing,
       ''' otherwise their getters throw NullReferenceException.
       ''' </summary>
       <DataMember> Private _Height As ChangeNotifier(Of Double)
       <DataMember> Private _Width As ChangeNotifier(Of Double)
	<DataMember> Private _Length As ChangeNotifier(Of Double)

       Public Property Height As Double
		Get
			Return _Height.Value
		End Get
		Set
               _Height.Value = Value
           End Set
       End Property
	Public Property Width As Double
		Get
			Return _Width.Value
		End Get
		Set
               _Width.Value = Value
           End Set
       End Property
	Public Property Length As Double
		Get
			Return _Length.Value
		End Get
		Set
               _Length.Value = Value
           End Set
       End Property

	Public Sub New()

		'default constructor
		InitData()

	End Sub

	Private Sub InitData()

		Dim OnPropertyChanged As Action(Of String) =
				Sub (propertyName As String)
					RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
				End Sub

		' A Nothing field means a new object; a non-Nothing field was deserialized, so it is
		' rebuilt with its stored value and the current callback.
		If _Height is nothing Then
               _Height = new ChangeNotifier(Of Double)(Function() Height, OnPropertyChanged)
           else 
               _Height = new ChangeNotifier(Of Double)(Function() Height, OnPropertyChanged, _Height.value)
           end if
		If _Width is nothing Then
               _Width = new ChangeNotifier(Of Double)(Function() Width, OnPropertyChanged)
           else 
               _Width = new ChangeNotifier(Of Double)(Function() Width, OnPropertyChanged, _Width.value)
           end if
		If _Length is nothing Then
               _Length = new ChangeNotifier(Of Double)(Function() Length, OnPropertyChanged)
           else 
               _Length = new ChangeNotifier(Of Double)(Function() Length, OnPropertyChanged, _Length.value)
           end if

       End Sub

	''' <summary>
	''' The constructor is not run during deserialization, so the notifiers are rebuilt here.
	''' </summary>
	<OnDeserialized>
	Private Sub OnDeserialized(ByVal context As StreamingContext)

		InitData()

	End Sub

  End Class
