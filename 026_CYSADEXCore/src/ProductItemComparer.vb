''' <summary>
''' Orders product items by their position in a project tree. The constructor numbers the tree once,
''' and Compare subtracts the two stored numbers. TraverseTree starts each level at the first
''' AbstractItem or ClassificationItem whose PreviousSibling is Nothing, then follows NextSibling
''' links. It gives each item the running position and recurses into child collections at position +
''' 1. Each recursion returns one past its last number, so a parent's number is below its
''' descendants' numbers, and a later sibling's number is above the numbers in an earlier sibling's
''' subtree. An Id seen twice makes Add throw, and comparing an item whose Id was never numbered
''' throws KeyNotFoundException.
''' </summary>
Public Class ProductItemComparer : Implements IComparer(Of IProductItem)

    Dim _IdPositions As SortedDictionary(Of Guid, Integer)

    Public Sub New(items As Model.Projects.ProjectItems)
        _IdPositions = New SortedDictionary(Of Guid, Integer)
        TraverseTree(items)
    End Sub

    Public Function Compare(item1 As IProductItem, item2 As IProductItem) As Integer Implements IComparer(Of IProductItem).Compare
        Return _IdPositions.Item(item1.Id) - _IdPositions.Item(item2.Id)
    End Function

    Private Function TraverseTree(items As Model.Projects.ProjectItems, Optional position As Integer = 0) As Integer
        Dim firstChild As IItem = Nothing
        For Each item As IItem In items
            If TypeOf item Is Model.Projects.AbstractItem AndAlso CType(item, Model.Projects.AbstractItem).PreviousSibling Is Nothing OrElse
                TypeOf item Is Model.Projects.ClassificationItem AndAlso CType(item, Model.Projects.ClassificationItem).PreviousSibling Is Nothing Then
                firstChild = item
                Exit For
            End If
        Next
        Dim childItem As IItem = firstChild
        Do While childItem IsNot Nothing
            _IdPositions.Add(childItem.Id, position)
            Dim itemItems As Model.Projects.ProjectItems = Nothing
            If TypeOf childItem Is Model.Projects.AbstractItem Then
                itemItems = CType(childItem, Model.Projects.AbstractItem).Items
            ElseIf TypeOf childItem Is Model.Projects.ClassificationItem Then
                itemItems = CType(childItem, Model.Projects.ClassificationItem).Items
            End If
            If itemItems IsNot Nothing Then
                position = TraverseTree(itemItems, position + 1)
            End If
            If TypeOf childItem Is Model.Projects.AbstractItem Then
                childItem = CType(childItem, Model.Projects.AbstractItem).NextSibling
            ElseIf TypeOf childItem Is Model.Projects.ClassificationItem Then
                childItem = CType(childItem, Model.Projects.ClassificationItem).NextSibling
            Else
                childItem = Nothing
            End If
        Loop
        Return position + 1
    End Function

End Class
