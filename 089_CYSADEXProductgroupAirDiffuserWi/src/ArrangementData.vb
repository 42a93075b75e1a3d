' Holds the layout settings for an arrangement: an orientation, a spreading and three switches,
' plus two nested data objects. Each setting sits in a ChangeNotifier that raises PropertyChanged
' only on a real change. A second class adds grid counts in length and width on top of
' ArrangementWithoutGridData, using the action returned by the inherited CreateAction. Both
' classes rebuild their notifiers in a private InitData, once at construction and again after
' deserialization, since only the stored values are serialized.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Resources.Strings
Imports Tools.Extensions

<Serializable(), DataContract()> _
Public Class ArrangementData
    Implements INotifyPropertyChanged

    <NonSerialized()> _
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) _
        Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Orientation and Spreading start at their types' zero values, and the three switches start at
    ''' False.
    ''' </summary>
    <DataMember()> Private _Orientation As ChangeNotifier(Of Orientation)
    <DataMember()> Private _Spreading As ChangeNotifier(Of Spreading)
    <DataMember()> Private _IsAutoArrangement As ChangeNotifier(Of Boolean)
    <DataMember()> Private _WithSlotDiffuserOptions As ChangeNotifier(Of Boolean)
    <DataMember()> Private _WithGrid As ChangeNotifier(Of Boolean)

    ''' <summary>
    ''' These are plain fields, not notifiers. Assigning either nested object raises no
    ''' PropertyChanged here, and both stay Nothing until a caller sets them.
    ''' </summary>
    Private _ArrangementWithGridData As ArrangementWithGridData
    Private _ArrangementWithoutGridData As ArrangementWithoutGridData
    ''' <summary>
    ''' The data member is the property rather than the field, so the nested object is written and
    ''' read along with this one.
    ''' </summary>
    <DataMember()> _
    Public Property ArrangementWithGridData As ArrangementWithGridData
        Get
            Return _ArrangementWithGridData
        End Get
        Set(value As ArrangementWithGridData)
            _ArrangementWithGridData = value
        End Set
    End Property
    <DataMember()> _
    Public Property ArrangementWithoutGridData As ArrangementWithoutGridData
        Get
            Return _ArrangementWithoutGridData
        End Get
        Set(value As ArrangementWithoutGridData)
            _ArrangementWithoutGridData = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a value equal to the current one does nothing. A different value raises
    ''' PropertyChanged with "Orientation".
    ''' </summary>
    Public Property Orientation As Orientation
        Get
            Return _Orientation.Value
        End Get
        Set(value As Orientation)
            _Orientation.Value = value
        End Set
    End Property

    Public Property Spreading As Spreading
        Get
            Return _Spreading.Value
        End Get
        Set(value As Spreading)
            _Spreading.Value = value
        End Set
    End Property

    Public Property IsAutoArrangement As Boolean
        Get
            Return _IsAutoArrangement.Value
        End Get
        Set(value As Boolean)
            _IsAutoArrangement.Value = value
        End Set
    End Property

    Public Property WithSlotDiffuserOptions As Boolean
        Get
            Return _WithSlotDiffuserOptions.Value
        End Get
        Set(value As Boolean)
            _WithSlotDiffuserOptions.Value = value
        End Set
    End Property

    Public Property WithGrid As Boolean
        Get
            Return _WithGrid.Value
        End Get
        Set(value As Boolean)
            _WithGrid.Value = value
        End Set
    End Property

    Public Sub New()
        InitData()
    End Sub

    Private Sub InitData()
        ' This action is shared by all five notifiers. None of them fires during InitData, because
        ' initial and carried-over values are assigned without notification.
        Dim NotifyAction As Action(Of String) = _
            Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        ' The same pattern repeats for each field. Nothing means fresh construction; otherwise the
        ' field holds a deserialized notifier whose value must survive the rebuild.
        If _Orientation Is Nothing Then
            _Orientation = New ChangeNotifier(Of Orientation)(Function() Orientation, NotifyAction)
        Else
            _Orientation = New ChangeNotifier(Of Orientation)(Function() Orientation, NotifyAction, _Orientation.Value)
        End If

        If _Spreading Is Nothing Then
            _Spreading = New ChangeNotifier(Of Spreading)(Function() Spreading, NotifyAction)
        Else
            _Spreading = New ChangeNotifier(Of Spreading)(Function() Spreading, NotifyAction, _Spreading.Value)
        End If

        If _IsAutoArrangement Is Nothing Then
            _IsAutoArrangement = New ChangeNotifier(Of Boolean)(Function() IsAutoArrangement, NotifyAction)
        Else
            _IsAutoArrangement = New ChangeNotifier(Of Boolean)(Function() IsAutoArrangement, NotifyAction, _
                                                                _IsAutoArrangement.Value)
        End If

        ' The order of these blocks has no effect, since no notifier reads another.
        If _WithGrid Is Nothing Then
            _WithGrid = New ChangeNotifier(Of Boolean)(Function() WithGrid, NotifyAction)
        Else
            _WithGrid = New ChangeNotifier(Of Boolean)(Function() WithGrid, NotifyAction, _WithGrid.Value)
        End If

        If _WithSlotDiffuserOptions Is Nothing Then
            _WithSlotDiffuserOptions = New ChangeNotifier(Of Boolean)(Function() WithSlotDiffuserOptions, NotifyAction)
        Else
            _WithSlotDiffuserOptions = _
                New ChangeNotifier(Of Boolean)(Function() WithSlotDiffuserOptions, NotifyAction, _
                                               _WithSlotDiffuserOptions.Value)
        End If
    End Sub

    <OnDeserialized()> _
    Private Sub OnDeserialized(context As StreamingContext)
        'Init method for ChangeNotifer after deserialization
        InitData()
    End Sub
End Class

''' <summary>
''' The base constructor runs before this class's own InitData, which sets up only the two grid
''' counts declared here.
''' </summary>
<Serializable(), DataContract()>
Public Class ArrangementWithGridData
    Inherits ArrangementWithoutGridData
    
    ''' <summary>
    ''' Both counts start at 0 on a new instance.
    ''' </summary>
    <DataMember()> Private _NumberOfGridsInWidth As ChangeNotifier(Of Integer)
    <DataMember()> Private _NumberOfGridsInLength As ChangeNotifier(Of Integer)

    Public Property NumberOfGridsInLength As Integer
        Get
            Return _NumberOfGridsInLength.Value
        End Get
        Set(value As Integer)
            _NumberOfGridsInLength.Value = value
        End Set
    End Property

    Public Property NumberOfGridsInWidth As Integer
        Get
            Return _NumberOfGridsInWidth.Value
        End Get
        Set(value As Integer)
            _NumberOfGridsInWidth.Value = value
        End Set
    End Property

    Public Sub New()
        InitData()
    End Sub

    Private Sub InitData()
        ' Taking the action from the inherited CreateAction routes grid-count changes through
        ' whatever the base class returns.
        Dim NotifyAction As Action(Of String) = CreateAction()

        If _NumberOfGridsInLength Is Nothing Then
            _NumberOfGridsInLength = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInLength, NotifyAction)
        Else
            _NumberOfGridsInLength = _
                New ChangeNotifier(Of Integer)(Function() NumberOfGridsInLength, NotifyAction, _
                                               _NumberOfGridsInLength.Value)
        End If

        If _NumberOfGridsInWidth Is Nothing Then
            _NumberOfGridsInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInWidth, NotifyAction)
        Else
            _NumberOfGridsInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInWidth, NotifyAction, _
                                                                   _NumberOfGridsInWidth.Value)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds only the two grid-count notifiers declared in this class.
    ''' </summary>
    <OnDeserialized()> _
    Private Sub OnDeserialized(context As StreamingContext)
        'Init method for ChangeNotifer after deserialization
        InitData()
    End Sub
End Class
