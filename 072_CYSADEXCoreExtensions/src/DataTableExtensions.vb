' Formats a DataTable as an HTML table or as space-aligned plain text, splits a string across two
' new rows, and transposes a table. Every cell is read through ToString, so column types do not
' matter for output.
Imports System.Runtime.CompilerServices
Imports System.Text

<HideModuleName>
Public Module DataTableExtensions
    <Extension()>
    Public Function AsTextTable(self As DataTable, html As Boolean, Optional firstrowisheader As Boolean = False) As String
        If self.Columns.Count = 0 Then Return String.Empty

        Dim result As New StringBuilder
        Dim line = String.Empty

        If html Then
            ' Each cell is preceded by a newline. With firstrowisheader set, only row 0 uses th
            ' cells.
            For i = 0 To self.Rows.Count - 1
                line = String.Empty

                For c = 0 To self.Columns.Count - 1
                    If i = 0 AndAlso firstrowisheader Then
                        line = String.Format("{0}{1}<th> {2} </th>", line, Environment.NewLine, self.Rows(i)(c))
                    Else
                        line = String.Format("{0}{1}<td> {2} </td>", line, Environment.NewLine, self.Rows(i)(c))
                    End If
                Next

                line = String.Format("<tr> {0} </tr>", line)
                result.AppendLine(line)
            Next

            Return String.Format("<table border=""1""> {0} </table>", result.ToString)
        Else
            ' diffs(c + 1) holds the widest text in column c, so diffs(c) is the width of the
            ' column before c. Column 0 never gets leading padding, which is why diffs(0) is not
            ' used for spacing.
            Dim diffs(self.Columns.Count) As Integer : diffs(0) = 0

            For c = 0 To self.Columns.Count - 1
                Dim len = 0

                For i = 0 To self.Rows.Count - 1
                    If len < self.Rows(i)(c).ToString.Length Then
                        len = self.Rows(i)(c).ToString.Length
                    End If
                Next

                diffs(c + 1) = len
            Next

            For i = 0 To self.Rows.Count - 1
                line = String.Empty

                For c = 0 To self.Columns.Count - 1
                    If c > 0 Then
                        ' Padding is the previous column's width minus the previous cell's length,
                        ' plus three. For example, width 5 and a 2-character previous cell give 6
                        ' spaces, so column c starts at the same offset on every line.
                        Dim spaces = New String(" "c, diffs(c) - self.Rows(i)(c - 1).ToString.Length + 3)
                        Dim field = self.Rows(i)(c).ToString
                        ' For a table named OCOptionsTable, a "0" in the last column prints as
                        ' blank.
                        If self.TableName = "OCOptionsTable" AndAlso c = self.Columns.Count - 1 Then
                            field = If(field = "0", String.Empty, field)
                        End If

                        line = String.Format("{0}{1}{2}", line, spaces, field)
                    Else
                        line = self.Rows(i)(c).ToString
                    End If
                Next

                result.AppendLine(line)
            Next

            Return result.ToString
        End If
    End Function

    <Extension()>
    Public Sub WrapTextLine(Line2Wrap As String, charNbr As Integer, ByRef dt As DataTable, ByRef row As DataRow)
        Dim wrapText As List(Of String)

        ' Only the first two pieces are used, so Wrap must return at least two or wrapText(1)
        ' throws.
        wrapText = Line2Wrap.Wrap(charNbr, False)

        row(1) = wrapText(0)
        dt.Rows.Add(row)
        ' Through ByRef, the caller's row variable now points to this second row, which is already
        ' added to dt.
        row = dt.NewRow
        row(1) = wrapText(1)
        dt.Rows.Add(row)
    End Sub


    <Extension()>
    Public Function GenerateTransposedTable(self As DataTable) As DataTable
        Dim outputTable = New DataTable()

        ' Add columns by looping rows

        ' Header row's first column is same as in inputTable
        For Each drRow In self.Rows
            ' Each input row's first cell becomes an output column name, so repeated first cells
            ' make Add throw.
            Dim sHeader As String = DirectCast(drRow, DataRow)(0).ToString()
            outputTable.Columns.Add(sHeader)
        Next

        ' For each column
        For c = 0 To self.Columns.Count - 1
            ' Create a new row
            Dim dRow As DataRow = outputTable.NewRow()

            ' For each row, copy the value of this column
            For r = 0 To self.Rows.Count - 1
                Dim columnValue As String = self.Rows(r)(c).ToString()
                dRow(r) = columnValue
            Next

            outputTable.Rows.Add(dRow)
        Next

        Return outputTable
    End Function
End Module
