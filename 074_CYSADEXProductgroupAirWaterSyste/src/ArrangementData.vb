' Holds arrangement settings: an orientation, a spreading, four on/off flags and two nested
' grid-related data objects. Each scalar setting lives in a ChangeNotifier field whose Value backs
' the public property. Each notifier gets a lambda referring to its property and a shared callback
' that raises PropertyChanged with a given name. New wires the notifiers for fresh instances, and
' OnDeserialized rewires them after deserialization, which skips the constructor.
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Runtime.Serialization


<Serializable>
<DataContract>
Public Class ArrangementData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Marked NonSerialized so subscribers held by the event's backing delegate are not written out
    ''' with the settings.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The notifier fields are the serialized members; the matching public properties carry no
    ''' DataMember attribute.
    ''' </summary>
    <DataMember>
    Private _orientation As ChangeNotifier(Of Orientation)
    <DataMember>
    Private _spreading As ChangeNotifier(Of Spreading)


    <DataMember>
    Private _isAutoArrangement As ChangeNotifier(Of Boolean)
    <DataMember>
    Private _withOrientation As ChangeNotifier(Of Boolean)
    <DataMember>
    Private _withSpreading As ChangeNotifier(Of Boolean)

    <DataMember>
    Private _withGrid As ChangeNotifier(Of Boolean)

    Private _ArrangementWithGridData As ArrangementWithGridData

    ''' <summary>
    ''' Unlike the scalar settings, this object is serialized through the property, and setting it
    ''' raises no PropertyChanged.
    ''' </summary>
    <DataMember>
    Public Property ArrangementWithGridData() As ArrangementWithGridData
        Get
            Return _ArrangementWithGridData
        End Get
        Set
            _ArrangementWithGridData = Value
        End Set
    End Property
    Private _ArrangementWithoutGridData As ArrangementWithoutGridData
    <DataMember>
    Public Property ArrangementWithoutGridData() As ArrangementWithoutGridData
        Get
            Return _ArrangementWithoutGridData
        End Get
        Set
            _ArrangementWithoutGridData = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes go straight to the notifier's Value, so any change event comes from the
    ''' notifier, not from this setter.
    ''' </summary>
    Public Property Orientation() As Orientation
        Get
            Return _orientation.Value
        End Get
        Set
            _orientation.Value = Value
        End Set
    End Property

    Public Property Spreading() As Spreading
        Get
            Return _spreading.Value
        End Get
        Set
            _spreading.Value = Value
        End Set
    End Property


    Public Property IsAutoArrangement() As Boolean
        Get
            Return _isAutoArrangement.Value
        End Get
        Set
            _isAutoArrangement.Value = Value
        End Set
    End Property

    Public Property WithOrientation() As Boolean
        Get
            Return _withOrientation.Value
        End Get
        Set
            _withOrientation.Value = Value
        End Set
    End Property

    Public Property WithSpreading() As Boolean
        Get
            Return _withSpreading.Value
        End Get
        Set
            _withSpreading.Value = Value
        End Set
    End Property

    Public Property WithGrid() As Boolean
        Get
            Return _withGrid.Value
        End Get
        Set
            _withGrid.Value = Value
        End Set
    End Property


    Public Sub New()


        ' One callback is shared by all six notifiers; it always reports Me as sender and passes
        ' on only the name it is handed.
        Dim triggerBase As Action(Of String) = Sub(propertyName) RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))

        ' The lambda names the property, not the field, so the notifier is tied to the public
        ' member.
        _orientation = New ChangeNotifier(Of Orientation)(Function() Orientation, triggerBase)
        _spreading = New ChangeNotifier(Of Spreading)(Function() Spreading, triggerBase)
        _isAutoArrangement = New ChangeNotifier(Of Boolean)(Function() IsAutoArrangement, triggerBase)
        _withOrientation = New ChangeNotifier(Of Boolean)(Function() WithOrientation, triggerBase)
        _withSpreading = New ChangeNotifier(Of Boolean)(Function() WithSpreading, triggerBase)
        _withGrid = New ChangeNotifier(Of Boolean)(Function() WithGrid, triggerBase)

    End Sub

    <OnDeserialized>
    Private Sub OnDeserialized(context As StreamingContext)
        Dim triggerBase As Action(Of String) = Sub(propertyName) RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))


        ' The right side reads the deserialized Value first, then the field is replaced by a
        ' notifier that starts from that value and raises through this instance's event.
        _orientation = New ChangeNotifier(Of Orientation)(Function() Orientation, triggerBase, _orientation.Value)
        _spreading = New ChangeNotifier(Of Spreading)(Function() Spreading, triggerBase, _spreading.Value)

        _isAutoArrangement = New ChangeNotifier(Of Boolean)(Function() IsAutoArrangement, triggerBase, _isAutoArrangement.Value)
        _withOrientation = New ChangeNotifier(Of Boolean)(Function() WithOrientation, triggerBase, _withOrientation.Value)
        _withSpreading = New ChangeNotifier(Of Boolean)(Function() WithSpreading, triggerBase, _withSpreading.Value)
        _withGrid = New ChangeNotifier(Of Boolean)(Function() WithGrid, triggerBase, _withGrid.Value)
        

    End Sub

End Class
