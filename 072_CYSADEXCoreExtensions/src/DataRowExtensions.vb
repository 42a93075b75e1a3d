' Accumulates error text on a DataRow column instead of replacing it: an existing message gets the
' new one appended after a CRLF. The index and name overloads resolve the column from the row's
' table and delegate to the DataColumn version.
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module DataRowExtensions
    <Extension>
    Public Sub AppendColumnError(self As DataRow, column As DataColumn, [error] As String)
        Dim msg = self.GetColumnError(column)
        If Not String.IsNullOrEmpty(msg) Then
            self.SetColumnError(column, msg & vbCrLf & [error])
        Else
            self.SetColumnError(column, [error])
        End If
    End Sub

    <Extension>
    Public Sub AppendColumnError(self As DataRow, columnIndex As Integer, [error] As String)
        self.AppendColumnError(self.Table.Columns.Item(columnIndex), [error])
    End Sub

    <Extension>
    Public Sub AppendColumnError(self As DataRow, columnName As String, [error] As String)
        self.AppendColumnError(self.Table.Columns.Item(columnName), [error])
    End Sub
End Module
