' Builds a DataTable from a sequence by reflecting over the item type's properties, and adds
' helpers for testing emptiness and unioning extra items.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module IEnumerableExtensions
    <Extension>
    Public Function ToTable(Of T)(self As IEnumerable(Of T)) As DataTable
        Dim itemType = GetType(T)
        Dim table = New DataTable(itemType.Name)
        ' Only properties declared on T itself become columns; inherited ones are skipped. The
        ' query is re-run each time it is enumerated.
        Dim properties = From p In itemType.GetProperties
                         Where p.DeclaringType.FullName = itemType.FullName

        For Each p In properties
            table.Columns.Add(GetColumn(p))
        Next

        For Each e In self
            Dim rowE = table.NewRow

            For Each p In properties
                ' Null property values are stored as DBNull.
                If IsNothing(p.GetValue(e, Nothing)) Then
                    rowE(p.Name) = DBNull.Value
                Else
                    rowE(p.Name) = p.GetValue(e, Nothing)
                End If
            Next

            table.Rows.Add(rowE)
        Next

        ' AcceptChanges marks every row Unchanged, so the new table starts with no pending
        ' changes.
        table.AcceptChanges()
        Return table
    End Function

    Private Function GetColumn(p As PropertyInfo) As DataColumn
        ' Without a DisplayNameAttribute, the caption stays the column name.
        Dim col = New DataColumn(p.Name, p.PropertyType.GetNonNullable)
        Dim all = p.GetCustomAttributes(False).OfType(Of ComponentModel.DisplayNameAttribute)()

        If all.Count > 0 Then col.Caption = all.First().DisplayName

        all = Nothing
        Return col
    End Function

    <Extension()>
    Public Function IsEmpty(Of T)(self As IEnumerable(Of T)) As Boolean
        ' A null sequence counts as empty.
        Return self Is Nothing OrElse Not self.Any
    End Function

    <Extension>
    Public Function Union(Of T)(self As IEnumerable(Of T), ParamArray items As T()) As IEnumerable(Of T)
        ' Union also drops duplicates already in self, so {1,1,2}.Union(3) gives {1,2,3}. Passing
        ' Nothing as the ParamArray adds one default value.
        Return Enumerable.Union(self, If(items Is Nothing, New T() {Nothing}, items))
    End Function

End Module
