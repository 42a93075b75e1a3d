''' <summary>
''' Draws a grid cell's text in bold when its column caption begins with "100".
''' </summary>
Public Class ucFilterResultGridResult

    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        ' This is a prefix match, so captions such as "1000" or "100 mm" are also drawn bold.
        If e.Column.Caption.StartsWith("100") Then
            ' The bold font is built from the cell's current font, so its family and size stay the
            ' same.
            e.Appearance.Font = New Font(e.Appearance.Font, FontStyle.Bold)
        End If
    End Sub

End Class
