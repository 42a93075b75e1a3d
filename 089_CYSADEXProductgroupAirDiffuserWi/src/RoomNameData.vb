' Stores a room's name and description with change notification, using the same pattern as the
' measurement data. Each property forwards to the Value of a ChangeNotifier field. InitData
' creates those fields, or recreates them from their deserialized values, and gives each one a
' callback that raises PropertyChanged with the name it is given.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.ProductData.ValueCheck
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.AirDiffuser.Company.InsideDiameter.Data
Imports CYSADEX.RequiredFields

<Serializable(), DataContract>
Public Class RoomNameData
	Implements INotifyPropertyChanged

	<NonSerialized>
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

       <DataMember> Private _Name As ChangeNotifier(Of String)
       <DataMember> Private _Description As ChangeNotifier(Of String)

       Public Property Name As String
		Get
			Return _Name.Value
		End Get
		Set
               _Name.Value = Value
           End Set
       End Property
	Public Property Description As String
		Get
			Return _Description.Value
		End Get
		Set
               _Description.Value = Value
           End Set
       End Property

	Public Sub New()

		'default constructor
		InitData()

	End Sub

	Private Sub InitData()

		' The lambda captures Me, so every notifier raises the event of this instance.
		Dim OnPropertyChanged As Action(Of String) =
				Sub (propertyName As String)
					RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
				End Sub

		' Recreating the notifier while passing _Name.value keeps a deserialized name and ties the
		' field to this object's callback.
		If _Name is nothing Then
               _Name = new ChangeNotifier(Of String)(Function() Name, OnPropertyChanged)
           else 
               _Name = new ChangeNotifier(Of String)(Function() Name, OnPropertyChanged, _Name.value)
           end if
		If _Description is nothing Then
               _Description = new ChangeNotifier(Of String)(Function() Description, OnPropertyChanged)
           else 
               _Description = new ChangeNotifier(Of String)(Function() Description, OnPropertyChanged, _Description.value)
           end if

       End Sub

	''' <summary>
	''' Without this call, deserialized fields would keep no callback from this instance.
	''' </summary>
	<OnDeserialized>
	Private Sub OnDeserialized(ByVal context As StreamingContext)

		InitData()

	End Sub

  End Class
