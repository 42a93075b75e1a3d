Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Projects
Imports NLog

Namespace Model.Projects

  ''' <summary>
  ''' Children of one node. They are kept both in collection order and as a chain through
  ''' PreviousSibling and NextSibling. AddExisting and InsertProduct update both; the hidden Add
  ''' updates only the collection.
  ''' </summary>
  <Serializable()>
  <CollectionDataContract()>
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ProjectItems
    Inherits Collection(Of AbstractItem)


#Region "Members"

    Private _Parent As AbstractItem

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' This parent is assigned to every item added through AddExisting or InsertProduct.
    ''' </summary>
    Public Sub New(parent As AbstractItem)
      _Parent = parent
    End Sub

#End Region

#Region "Properties"

    <DataMember()> _
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Property Parent As AbstractItem
      Get
        Return _Parent
      End Get
      Set(value As AbstractItem)
        _Parent = value
      End Set
    End Property

    ''' <summary>
    ''' Gibt das erste Projektelement der Liste zurück.
    ''' </summary>
    ''' <remarks>
    ''' Der Wert NULL wird zurückgegeben, wenn kein Element vorhanden ist.
    ''' </remarks>
    <IgnoreDataMember()> _
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public ReadOnly Property First As AbstractItem
      Get

        ' Returns Nothing unless exactly one item has no PreviousSibling. An empty list and a
        ' chain with several heads both give Nothing.
        Dim cnt = (From i In Me
                         Where i.PreviousSibling Is Nothing).ToList

        If cnt.Count = 1 Then
          Return cnt.First
        Else
          Return Nothing
        End If

      End Get
    End Property

    ''' <summary>
    ''' Gibt das letzte Projektelement der Liste zurück.
    ''' </summary>
    ''' <remarks>
    ''' Der Wert NULL wird zurückgegeben, wenn kein Element vorhanden ist.
    ''' </remarks>
    <IgnoreDataMember()> _
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public ReadOnly Property Last As AbstractItem
      Get

        ' Same rule as First: exactly one item without a NextSibling, otherwise Nothing.
        Dim cnt = (From i In Me
                         Where i.NextSibling Is Nothing).ToList

        If cnt.Count = 1 Then
          Return cnt.First
        Else
          Return Nothing
        End If

      End Get
    End Property

      ''' <summary>
    ''' Gibt die Projektelemente der Liste zurück, die das Interface IPersistableItem implementieren.
    ''' </summary>
    <IgnoreDataMember()> _
    <TypeConverter(GetType(CollectionConverter))> _
    Public ReadOnly Property PersistableItems() As ReadOnlyCollection(Of IPersistableItem)
      Get

        ' Depth first, each node before its descendants. Recursion also descends into items that
        ' are not persistable themselves.
        Dim res As New List(Of IPersistableItem)

        For Each item As AbstractItem In Me

          If TypeOf item Is IPersistableItem Then
            res.Add(DirectCast(item, IPersistableItem))
          End If

          res.AddRange(item.Items.PersistableItems)

        Next

        Return New ReadOnlyCollection(Of IPersistableItem)(res)

      End Get
    End Property

    ''' <summary>
    ''' Gibt die Projektelemente der Liste zurück, die das Interface IProductItem implementieren.
    ''' </summary>
    <IgnoreDataMember()> _
    <TypeConverter(GetType(CollectionConverter))> _
    Public ReadOnly Property ProductItems As ReadOnlyCollection(Of IProductItem)
      Get

        Dim res As New List(Of IProductItem)

        For Each item As AbstractItem In Me

          If TypeOf item Is IProductItem Then
            res.Add(DirectCast(item, IProductItem))
          End If

          ' Children are searched even when the item itself is not a product, so products under
          ' groupings and wizard nodes are included.
          res.AddRange(item.Items.ProductItems)

        Next

        Return New ReadOnlyCollection(Of IProductItem)(res)

      End Get
    End Property

    ''' <summary>
    ''' Every descendant in pre-order. The order follows the collection, not the sibling chain.
    ''' </summary>
    Public ReadOnly Property AllSubItems As ReadOnlyCollection(Of AbstractItem)
      Get

        Dim res As New List(Of AbstractItem)

        For Each item As AbstractItem In Me

          res.Add(item)
          res.AddRange(item.Items.AllSubItems)

        Next

        Return New ReadOnlyCollection(Of AbstractItem)(res)

      End Get
    End Property

    ''' <summary>
    ''' Gibt die Projektelemente der Liste zurück, die das Interface IProductItem implementieren.
    ''' </summary>
    <IgnoreDataMember()> _
    <TypeConverter(GetType(CollectionConverter))> _
    Public ReadOnly Property ItemBaseItems As ReadOnlyCollection(Of AbstractItem)
      Get

        Dim res As New List(Of AbstractItem)

        For Each item As AbstractItem In Me

          ' Only IProductItem nodes are returned, as AbstractItem. The walk still passes through
          ' all other nodes.
          If TypeOf item Is IProductItem Then
            res.Add(item)
          End If
          res.AddRange(item.Items.ItemBaseItems)

        Next

        Return New ReadOnlyCollection(Of AbstractItem)(res)

      End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Erstellt ein neues Klassifizierungselement, fügt es diesem Projekt zugleich hinzu und gibt eine Verweis auf die
    ''' erzeugte Instanz zurück.
    ''' </summary>
    ''' <param name="title">Gibt die Bezeichnung des neuen Projektknotens an.</param>
    Public Function AddClassification(title As String) As ClassificationItem
      Dim item As New ClassificationItem With {.Title = title}
      ' Going through AddExisting sets Parent and links the item after the current tail.
      AddExisting(item)

      Return item
    End Function


    ''' <summary>
    ''' Erstellt ein neues WizardItem, fügt es diesem Projekt zugleich hinzu und gibt eine Verweis auf die
    ''' erzeugte Instanz zurück.
    ''' </summary>
    ''' <param name="title">Gibt die Bezeichnung des neuen Produktknotens an.</param>
    Public Function AddWizard(title As String) As WizardItem
      Dim item As New WizardItem With {.Title = title}
      AddExisting(item)

      Return item
    End Function

    ''' <summary>
    ''' Erstellt ein neues ProductItem, fügt es diesem Projekt zugleich hinzu und gibt eine Verweis auf die
    ''' erzeugte Instanz zurück.
    ''' </summary>
    ''' <param name="orderCode">Gibt die Bezeichnung des neuen Produktknotens an.</param>
    ''' <param name="quantity">Gibt die benötigte Menge an.</param>
    Public Function AddProduct(title As String, orderCode As String, quantity As Integer) As ProductItem
      Dim item As New ProductItem With {.Title = title, .OrderCode = orderCode, .Quantity = quantity}

      AddExisting(item)
      Return item
    End Function


    Public Function InsertProduct(title As String, orderCode As String, quantity As Integer, itemToReplace As AbstractItem) As ProductItem
      Dim item As New ProductItem With {.Title = title, .OrderCode = orderCode, .Quantity = quantity}
      ' itemToReplace stays in the list. The new item is inserted in front of it, both in the
      ' collection and in the chain.
      If itemToReplace Is Nothing Then Throw New ArgumentNullException("itemToReplace")
      Dim idx = MyBase.IndexOf(itemToReplace)
      With itemToReplace
        ' The old predecessor is kept so the new item can sit between it and itemToReplace.
        ' Example: A <-> B, inserting X before B gives A <-> X <-> B.
        Dim crashPrevious = .PreviousSibling
        .PreviousSibling = item
        item.NextSibling = itemToReplace
        item.PreviousSibling = crashPrevious
        item.Parent = Parent

        ' If itemToReplace was the head, the new item becomes the head and no predecessor is
        ' changed.
        If crashPrevious IsNot Nothing Then
          crashPrevious.NextSibling = item
        End If

        MyBase.Insert(idx, item)
      End With

      Return item
    End Function

    ''' <summary>
    ''' Erstellt ein neues ProductItem, fügt es diesem Projekt zugleich hinzu und gibt eine Verweis auf die
    ''' erzeugte Instanz zurück.
    ''' </summary>
    ''' <param name="title">Gibt die Bezeichnung des neuen Produktknotens an.</param>
    ''' <param name="orderCode">Gibt die Versandart an.</param>
    Public Function AddSubProduct(title As String, orderCode As String, quantity As Integer, Optional factor As Integer = 1) As ProductSubItem
      ' Factor defaults to 1, matching the constructor default, so Quantity equals quantity unless
      ' a factor is given.
      Dim item As New ProductSubItem With {.Title = title, .OrderCode = orderCode, .ProductQuantity = quantity, .Factor = factor}

      AddExisting(item)
      Return item
    End Function


    Public Sub AddExisting(item As AbstractItem)
      ' The new item goes after the current tail. If no unique tail exists, Last is Nothing: the
      ' item gets no PreviousSibling and nothing links to it.
      If Count > 0 Then
        Dim lastItem = Last
        If lastItem IsNot Nothing Then
          lastItem.NextSibling = item
        End If
        item.PreviousSibling = lastItem
      End If

      ' Parent comes from this collection's owner, whatever the item had before.
      item.Parent = Parent
      MyBase.Add(item)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overloads Sub Add(item As AbstractItem)
      MyBase.Add(item)
    End Sub

    ''' <summary>
    ''' Durchläuft und überprüft alle Elemente des Projektomponentenknoten und gibt die auftretenden Fehler als read-only Sammlung zurück.
    ''' </summary>
    Public Function Validate() As ReadOnlyCollection(Of Exceptions.ValidationException)

      Dim result As New List(Of Exceptions.ValidationException)

      ' Only direct children are called here. Deeper checks depend on each item's own Validate.
      For Each item As AbstractItem In Me

        result.AddRange(item.Validate())

      Next

      Return New ReadOnlyCollection(Of Exceptions.ValidationException)(result)
    End Function


    ''' <summary>
    ''' Returns a ReadOnlyCollection containing items in linked-list order
    ''' </summary>
    ''' <returns>List of AbstractItem</returns>
    ''' <remarks>use <c>First</c> Property for Root element</remarks>
    Public Function GetSortedItems() As ReadOnlyCollection(Of AbstractItem)
      ' Follows NextSibling from First. The result is empty when First is Nothing. Items not
      ' reachable along the chain are left out. The chain must not loop, or this never ends.
      Dim res As New List(Of AbstractItem)

      Dim current As AbstractItem = First
      While current IsNot Nothing
        res.Add(current)
        current = current.NextSibling
      End While
      Return New ReadOnlyCollection(Of AbstractItem)(res)

    End Function

#End Region

  End Class
End Namespace
