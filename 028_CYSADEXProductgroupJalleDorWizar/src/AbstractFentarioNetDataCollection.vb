' Generic list wrapper that keeps its items in an IList(Of T) field and forwards every IList
' member to it unchanged, so the collection can be a DataContract with its storage as a data
' member. The constructor and the deserialization hook both run InitData, which makes sure the
' storage exists before any member is used. No member adds checks, events or ordering of its own.
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.JalleDor.Common

<Serializable>
<DataContract>
Public Class AbstractFentarioNetDataCollection(Of T As IFentarioNetData)
    Implements IList(Of T)

#Region "Fields"

    <DataMember>
    Private listData As IList(Of T)

#End Region

#Region "Constructors"

    Public Sub New()
        InitData()
    End Sub

#End Region

#Region "Serialization"

    ''' <summary>
    ''' DataContractSerializer does not run the constructor, so this hook creates the list before
    ''' the serializer sets members. Without it, a stream lacking listData would leave the field
    ''' Nothing, and every forwarded call would throw NullReferenceException.
    ''' </summary>
    <OnDeserializingAttribute()>
    Private Sub OnDeserializing(ByVal context As StreamingContext)
        InitData()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Initialize the Data.
    ''' During serialize: List(of) is not well serialized , with XmlSerializer.     
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitData()
        ' The field is filled only when it is Nothing, so calling this again never discards
        ' existing items.
        If listData Is Nothing Then
            listData = New List(Of T)
        End If
    End Sub

#End Region

#Region "Overrides"

    Public Sub Add(item As T) Implements ICollection(Of T).Add
        listData.Add(item)
    End Sub

    Public Sub Clear() Implements ICollection(Of T).Clear
        listData.Clear()
    End Sub

    ''' <summary>
    ''' Contains, IndexOf and Remove rely on the items' Equals. For ControlBoxData, two boxes with
    ''' the same order code therefore count as the same item.
    ''' </summary>
    Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
        Return listData.Contains(item)
    End Function

    Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements ICollection(Of T).CopyTo
        listData.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
        Get
            Return listData.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            Return listData.IsReadOnly
        End Get
    End Property

    Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove
        Return listData.Remove(item)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return listData.GetEnumerator
    End Function

    Public Function IndexOf(item As T) As Integer Implements IList(Of T).IndexOf
        Return listData.IndexOf(item)
    End Function

    Public Sub Insert(index As Integer, item As T) Implements IList(Of T).Insert
        listData.Insert(index, item)
    End Sub

    Default Public Property Item(index As Integer) As T Implements IList(Of T).Item
        Get
            Return listData.Item(index)
        End Get
        Set(value As T)
            listData.Item(index) = value
        End Set
    End Property

    Public Sub RemoveAt(index As Integer) Implements IList(Of T).RemoveAt
        listData.RemoveAt(index)
    End Sub

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return listData.GetEnumerator
    End Function

#End Region

End Class
