' Sizes the lookup popup to its rows when the data source is an ICollection: height is a per-row
' height from the grid view info times the item count, held between 1 and MAX_ROWS, plus 2 pixels,
' and width is at least the editor's own. Other data sources keep the base size.
Imports DevExpress.XtraGrid.Views.Grid

Public Class AutoSizeGridLookupEdit
    Inherits DevExpress.XtraEditors.GridLookUpEdit

    Private Const MAX_ROWS As Integer = 20
    Protected Overrides Function CalcPopupFormSize() As System.Drawing.Size
        Dim size = MyBase.CalcPopupFormSize()
        If TypeOf (Properties.DataSource) Is ICollection Then
            ' Calculate the row height from the view
            Dim m As Reflection.MethodInfo = GetType(DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo).GetMethod("CalcMinRowHeight", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim vi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo = CType(Properties.View.GetViewInfo(), DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo)

            ' Averages the rows already laid out (60 px over 3 rows gives 20), else falls back to
            ' the view's non-public minimum row height through reflection.
            Dim cyrow As Integer = If(CType(vi.RowsLoadInfo, Object) Is Nothing, CInt(m.Invoke(vi, Nothing)), If(vi.RowsLoadInfo.ResultRowCount = 0, CInt(m.Invoke(vi, Nothing)), CInt(vi.RowsLoadInfo.ResultRowsHeight / vi.RowsLoadInfo.ResultRowCount)))
            Dim resultrowcount As Integer = DirectCast(Properties.DataSource, ICollection).Count
            If resultrowcount > MAX_ROWS Then
                resultrowcount = MAX_ROWS
            End If
            If resultrowcount = 0 Then
                resultrowcount = 1
            End If

            If size.Width < Width Then size.Width = Width
            size.Height = (cyrow * resultrowcount) + 2
        End If
        Return size
    End Function
End Class
