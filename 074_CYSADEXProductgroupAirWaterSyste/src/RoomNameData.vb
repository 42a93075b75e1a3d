' Holds a room's name and description as data-contract serializable data and reports changes
' through INotifyPropertyChanged. Each value is kept in a ChangeNotifier that is given a callback
' raising PropertyChanged with a property name. The notifiers are built by the constructor and
' rebuilt after deserialization, so that callback belongs to the restored instance.
Imports System.ComponentModel
Imports System.Runtime.Serialization

<Serializable, DataContract>
Public Class RoomNameData
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(obj As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

#Region "private member variables"


    ''' <summary>
    ''' This is the serialized field; the RoomName property reads and writes it only through Value.
    ''' </summary>
    <DataMember>
    Private _roomName As ChangeNotifier(Of String)


    <DataMember>
    Private _description As ChangeNotifier(Of String)

#End Region ' private member variables

#Region "Properties"

    Public Property RoomName As String
        Get
            Return _roomName.Value
        End Get
        Set(value As String)
            ' The assignment goes through the notifier, which holds the callback that can raise
            ' PropertyChanged.
            _roomName.Value = value
        End Set
    End Property

    Public Property RoomDescription As String
        Get
            Return _description.Value
        End Get
        Set(value As String)
            _description.Value = value
        End Set
    End Property

#End Region ' Properties

#Region "Ctor"

    Public Sub New()
        ' This must run before any property is used, because both properties dereference the
        ' notifier fields.
        InitData()
    End Sub

#End Region ' Ctor

#Region "Serialization"

    <OnDeserializing>
    Private Sub OnDeserializing(context As StreamingContext)

    End Sub

    Private Sub InitData()
        ' The callback raises PropertyChanged for whatever property name the notifier passes in,
        ' with this instance as the sender.
        Dim setter As Action(Of String) = Sub(propertyName As String)
                                              RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                          End Sub

        ' The Nothing checks keep any notifier that already exists, so calling InitData again does
        ' not replace it.
        If _roomName Is Nothing Then
            _roomName = New ChangeNotifier(Of String)(Function() RoomName, setter)
        End If

        If _description Is Nothing Then
            _description = New ChangeNotifier(Of String)(Function() RoomDescription, setter)
        End If

    End Sub


    <OnDeserialized>
    Private Sub OnDeserialized(context As StreamingContext)
        Dim setter As Action(Of String) = Sub(propertyName As String)
                                              RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
                                          End Sub

        ' Data-contract deserialization does not run the constructor, so the notifiers are
        ' recreated here. Passing the value that was read from the stream keeps the restored data,
        ' while the new callback raises this instance's event.
        _roomName = New ChangeNotifier(Of String)(Function() RoomName, setter, _roomName.Value)
        _description = New ChangeNotifier(Of String)(Function() RoomDescription, setter, _description.Value)
    End Sub

#End Region ' Serialization

End Class
