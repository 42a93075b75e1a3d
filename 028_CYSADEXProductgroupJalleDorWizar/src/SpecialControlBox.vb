' Wraps an inner list of items and adds a box name, a reserve-space amount and a not-enough-space
' flag. Every IList(Of T) member forwards straight to that inner list, so its ordering, bounds
' checks and exceptions are what callers see. The inner list is created by the constructor and
' again before data contract deserialization, because that path does not run constructors. After
' deserialization a read-only list is swapped for a writable copy.
#Region " Imports "

Imports System.Runtime.Serialization

#End Region 'Imports

<DataContract(), Serializable()> _
Public Class SpecialControlBox(Of T As SpecialControlBoxItem)
    Implements IList(Of T)

#Region " Properties "

    ''' <summary>
    ''' Field initializers such as this empty name and the reserve of 20 run only through New;
    ''' during data contract deserialization the values come from the serialized data instead.
    ''' </summary>
    <DataMember()> Private _SpecialControlBoxName As String = ""
    <DataMember()> Private _ReserveModulesSpace As Decimal = 20
    ''' <summary>
    ''' Single backing store for all list members, and the Items property exposes the same
    ''' reference.
    ''' </summary>
    <DataMember()> Private ControlBoxItems As IList(Of T)
    <DataMember()> Private _NotEnoughSpace As Boolean = False

#End Region 'Properties

    Public Property NotEnoughSpace() As Boolean
        Get
            Return _NotEnoughSpace
        End Get
        Set(ByVal value As Boolean)
            _NotEnoughSpace = value
        End Set
    End Property

    Public Property SpecialControlBoxName() As String
        Get
            Return _SpecialControlBoxName
        End Get
        Set(ByVal value As String)
            _SpecialControlBoxName = value
        End Set
    End Property

    Public Property ReserveModulesSpace() As Decimal
        Get
            Return _ReserveModulesSpace
        End Get
        Set(ByVal value As Decimal)
            _ReserveModulesSpace = value
        End Set
    End Property

#Region " Constructor "

    Public Sub New()
        InitData()
    End Sub

    <OnDeserializing()> _
    Private Sub OnDeserializing(ByVal context As StreamingContext)
        ' Creates the list before members are read, so the object still has a list when the
        ' serialized data holds no items member.
        InitData()
    End Sub

    <OnDeserialized()> _
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        ' A restored collection can arrive read-only, for example as an array. Copying it into a
        ' List keeps Add, Insert and Remove from throwing.
        If ControlBoxItems IsNot Nothing AndAlso ControlBoxItems.IsReadOnly = True Then
            ControlBoxItems = ControlBoxItems.ToList
        End If
    End Sub

    Private Sub InitData()
        ' The guard keeps an existing list, so calling this after items are set does not discard
        ' them.
        If ControlBoxItems Is Nothing Then
            ControlBoxItems = New List(Of T)
        End If
    End Sub
#End Region 'Constructor
    Public Sub Add(ByVal item As T) Implements ICollection(Of T).Add
        ControlBoxItems.Add(item)
    End Sub

    Public Sub Clear() Implements ICollection(Of T).Clear
        ControlBoxItems.Clear()
    End Sub

    Public Function Contains(ByVal item As T) As Boolean Implements ICollection(Of T).Contains
        Return ControlBoxItems.Contains(item)
    End Function


    Public Sub CopyTo(ByVal array() As T, ByVal arrayIndex As Integer) Implements ICollection(Of T).CopyTo
        ControlBoxItems.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection(Of T).Count
        Get
            Return ControlBoxItems.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            ' Reports the inner list's flag. It is False after the OnDeserialized copy unless
            ' Items was later set to a read-only list.
            Return ControlBoxItems.IsReadOnly
        End Get
    End Property

    Public Function Remove(ByVal item As T) As Boolean Implements ICollection(Of T).Remove
        Return ControlBoxItems.Remove(item)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return ControlBoxItems.GetEnumerator()
    End Function


    Public Function IndexOf(ByVal item As T) As Integer Implements IList(Of T).IndexOf
        Return ControlBoxItems.IndexOf(item)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal item As T) Implements IList(Of T).Insert
        ControlBoxItems.Insert(index, item)
    End Sub

    Default Public Property Item(ByVal index As Integer) As T Implements IList(Of T).Item
        Get
            Return ControlBoxItems(index)
        End Get
        Set(ByVal value As T)
            ControlBoxItems(index) = value
        End Set
    End Property


    Public Sub RemoveAt(ByVal index As Integer) Implements IList(Of T).RemoveAt
        ControlBoxItems.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' The non-generic enumeration path hands out the same enumerator as the generic one.
    ''' </summary>
    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return ControlBoxItems.GetEnumerator()
    End Function

    ''' <summary>
    ''' The setter stores the caller's list without copying, so later changes made through either
    ''' reference show in both. Setting Nothing makes every forwarding member throw.
    ''' </summary>
    Public Property Items() As IList(Of T)
        Get
            Return ControlBoxItems
        End Get
        Set(ByVal value As IList(Of T))
            ControlBoxItems = value
        End Set
    End Property

End Class
