' List wrapper for special control boxes that forwards IList members to an inner list. It raises
' ValuesChanged after Add, Insert, Clear, RemoveAt and a successful Remove. The inner list is
' created by the constructor or the deserialization hook, and the Data property lets callers read
' or replace it wholesale. As a CollectionDataContract, it is serialized as a collection of its
' items.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.JalleDor.Common


<Serializable>
<CollectionDataContract>
Public Class SpecialControlBoxCollection(Of T As SpecialControlBox(Of SpecialControlBoxItem))
    Implements IList(Of T)

#Region "Fields"

    <DataMember>
    Private SpecialControlBox As IList(Of T)

#End Region

#Region "Constructors"

    Public Sub New()
        InitData()
    End Sub

#End Region

#Region "Serialization"

    ''' <summary>
    ''' DataContractSerializer skips constructors, so this hook creates the inner list before items
    ''' are added back through Add during deserialization.
    ''' </summary>
    <OnDeserializing>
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

        If SpecialControlBox Is Nothing Then
            SpecialControlBox = New List(Of T)

        Else

            ' A read-only list is replaced by a LINQ ToList copy, so the adding and removing
            ' members can work on it.
            If SpecialControlBox.IsReadOnly Then
                SpecialControlBox = SpecialControlBox.ToList
            End If

        End If

    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' The event carries no arguments, so handlers must read the collection again to learn what
    ''' changed.
    ''' </summary>
    Public Event ValuesChanged()
#End Region

#Region "IList(of T)"

    Public Sub Add(item As T) Implements ICollection(Of T).Add

        SpecialControlBox.Add(item)

        ' Raised after the change, so handlers already see the new item.
        RaiseEvent ValuesChanged()

    End Sub

    Public Sub Clear() Implements ICollection(Of T).Clear

        SpecialControlBox.Clear()

        RaiseEvent ValuesChanged()

    End Sub

    Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
        Return SpecialControlBox.Contains(item)
    End Function

    Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements ICollection(Of T).CopyTo
        SpecialControlBox.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
        Get
            Return SpecialControlBox.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            Return SpecialControlBox.IsReadOnly
        End Get
    End Property

    Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove

        Dim removed As Boolean = SpecialControlBox.Remove(item)

        ' No event is raised when the item was not found.
        If removed Then
            RaiseEvent ValuesChanged()
        End If

        Return removed

    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return SpecialControlBox.GetEnumerator()
    End Function

    Public Function IndexOf(item As T) As Integer Implements IList(Of T).IndexOf
        Return SpecialControlBox.IndexOf(item)
    End Function

    Public Sub Insert(index As Integer, item As T) Implements IList(Of T).Insert

        SpecialControlBox.Insert(index, item)

        RaiseEvent ValuesChanged()

    End Sub

    ''' <summary>
    ''' Replacing an item through the indexer raises no ValuesChanged.
    ''' </summary>
    Default Public Property Item(index As Integer) As T Implements IList(Of T).Item
        Get
            Return SpecialControlBox(index)
        End Get
        Set(value As T)
            SpecialControlBox(index) = value
        End Set
    End Property

    Public Sub RemoveAt(index As Integer) Implements IList(Of T).RemoveAt

        SpecialControlBox.RemoveAt(index)

        RaiseEvent ValuesChanged()

    End Sub

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return SpecialControlBox.GetEnumerator
    End Function

    ''' <summary>
    ''' Setting Data swaps the inner list without raising ValuesChanged and without running
    ''' InitData, so a Nothing or read-only list is kept as given. The getter returns the live inner
    ''' list, and changes made through it raise no event.
    ''' </summary>
    Public Property Data As IList(Of T)
        Set(value As IList(Of T))
            SpecialControlBox = value
        End Set
        Get
            Return SpecialControlBox
        End Get
    End Property

#End Region

End Class
