Imports System.Windows.Forms

<HideModuleName>
Public Module PropertyGridExtensions
    ''' <summary>
    ''' Scroll to and collapse specific category.
    ''' </summary>
    ''' <param name="self">Parent PropertyGrid</param>
    ''' <param name="name">Category name to collapse</param>
    <Runtime.CompilerServices.Extension> Public Sub CollapseCategories(self As PropertyGrid, ParamArray name As String())
        SetCategoriesExpansionState(self, False, name)
    End Sub

    ''' <summary>
    ''' Scroll to and expand specific category.
    ''' </summary>
    ''' <param name="self">Parent PropertyGrid</param>
    ''' <param name="name">Category name to expand</param>
    <Runtime.CompilerServices.Extension> Public Sub ExpandCategories(self As PropertyGrid, ParamArray name As String())
        SetCategoriesExpansionState(self, True, name)
    End Sub

    Private Sub SetCategoriesExpansionState(self As PropertyGrid, expanded As Boolean, ParamArray name As String())
        ' SelectedGridItem must not be Nothing. The code climbs to the root, so the outcome does
        ' not depend on which row is selected.
        Dim item As GridItem = self.SelectedGridItem
        While item.Parent IsNot Nothing
            item = item.Parent
        End While

        ' Only the root's direct children are checked. Categories are recognised by the internal
        ' type name "CategoryGridEntry". Labels must match a given name exactly, and an empty name
        ' list changes nothing.
        For Each g As GridItem In item.GridItems
            If g.GetType().Name.Equals("CategoryGridEntry") AndAlso name.Contains(g.Label) Then
                g.Expanded = expanded
            End If
        Next
    End Sub
End Module
