' A serializable holder for three room dimensions, each kept in a ChangeNotifier that raises this
' object's PropertyChanged through one shared callback. The property names match those of
' RoomMeasurementsControl, so the two can be bound by name. The constructor wires each notifier to
' its property and the callback. Deserialization does not run the constructor, so the
' OnDeserialized hook rebuilds the notifiers and carries the restored values over.
Imports System.ComponentModel, System.Runtime.Serialization

''' <summary>
''' Room measurement data.
''' </summary>
<Serializable, DataContract>
Public Class RoomMeasurementsData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' The notifiers are the DataMember fields, so each dimension is stored through its notifier's
    ''' Value.
    ''' </summary>
    <DataMember> Private _height As ChangeNotifier(Of Double)
    <DataMember> Private _width As ChangeNotifier(Of Double)
    <DataMember> Private _length As ChangeNotifier(Of Double)

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        ' One callback serves all three notifiers and raises PropertyChanged with this instance as
        ' the sender.
        Dim propertyChangedEvent As Action(Of String) = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        ' Each notifier receives an expression for the property it backs, along with the callback.
        _height = New ChangeNotifier(Of Double)(Function() RoomHeight, propertyChangedEvent)
        _width = New ChangeNotifier(Of Double)(Function() RoomWidth, propertyChangedEvent)
        _length = New ChangeNotifier(Of Double)(Function() RoomLength, propertyChangedEvent)
    End Sub

    ''' <summary>
    ''' Gets/Sets the room height.
    ''' </summary>
    Public Property RoomHeight As Double
        Get
            Return _height.Value
        End Get
        Set(value As Double)
            _height.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the room width.
    ''' </summary>
    Public Property RoomWidth As Double
        Get
            Return _width.Value
        End Get
        Set(value As Double)
            _width.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the room length.
    ''' </summary>
    Public Property RoomLength As Double
        Get
            Return _length.Value
        End Get
        Set(value As Double)
            _length.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The event wiring is not part of the serialized data, so each notifier is replaced with one
    ''' that has the callback attached.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(context As StreamingContext)
        Dim propertyChangedEvent As Action(Of String) = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        ' The old notifier's Value is read before the field is reassigned, so the deserialized
        ' height moves into the new notifier.
        _height = New ChangeNotifier(Of Double)(Function() RoomHeight, propertyChangedEvent, _height.Value)
        _width = New ChangeNotifier(Of Double)(Function() RoomWidth, propertyChangedEvent, _width.Value)
        _length = New ChangeNotifier(Of Double)(Function() RoomLength, propertyChangedEvent, _length.Value)
    End Sub
End Class
