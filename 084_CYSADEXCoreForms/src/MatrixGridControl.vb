' Shows a matrix of objects, given as a list of row lists, in a DevExpress grid. Each object
' supplies its own column header, row header, cell value, error list and, optionally, background
' color and selectability through public properties named by the binding properties. Setting
' DataSource checks the bindings, copies the outer list, rebuilds the header lists and one unbound
' column per column header, then tries to restore the previous selection. Grid events read cell
' content back from the row lists by row index and column visible index, so columns must stay in
' header order. Focus changes pass through ChangedFocus, which bounces focus off unselectable
' cells and raises SelectedValueChanged; _FocusChecksEnabled and _SuppressEvents switch this off
' around programmatic moves.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Public Class MatrixGridControl
    Inherits GridControl

#Region "Constructor & Fields"

    ''' <summary>
    ''' Filled by InitializeHeaders from the first object seen at each column index, so each
    ''' position matches a column's visible index.
    ''' </summary>
    Private _ColumnHeaders As New List(Of String)
    ''' <summary>
    ''' Holds one entry per row in data order; the row indicator draws these texts by row handle.
    ''' </summary>
    Private _RowHeaders As New List(Of String)
    ''' <summary>
    ''' Row-major: each inner list is one row, and a row may be shorter than the number of columns,
    ''' which is why cell lookups check the row's count.
    ''' </summary>
    Private _DataSource As IList(Of IList)
    ''' <summary>
    ''' Holds the row the user last tried to enter when its cell was unselectable; -1 means none is
    ''' pending.
    ''' </summary>
    Private _LastUnselectableRowHandle As Integer = -1
    ''' <summary>
    ''' When False, the focus handlers skip ChangedFocus, so programmatic moves are neither bounced
    ''' nor reported.
    ''' </summary>
    Private _FocusChecksEnabled As Boolean = True
    Private _SuppressEvents As Boolean = False

#End Region

#Region "Events"

    Public Event SelectedValueChanged(sender As Object, e As SelectedValueChangedEventArgs)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Assigned DefaultView in InitializeHeaders, and WithEvents wires the Handles clauses below
    ''' from then on; before the first DataSource it is Nothing.
    ''' </summary>
    Private WithEvents _View As GridView

    <Category("Headers"), Description("Gibt den Text an der in der linken oberen Header Zelle steht."), DefaultValue("")>
    Public Property CrossHeader As String

    <Category("Headers"), Description("Gibt an welches Property die Spaltenüberschriften bestimmt."), DefaultValue("")>
    Public Property ColumnHeaderBinding As String

    <Category("Headers"), Description("Gibt an welches Property die Zeilenüberschriften bestimmt."), DefaultValue("")>
    Public Property RowHeaderBinding As String

    <Category("Values"), Description("Gibt an welches Property die Zellinhalte bestimmt."), DefaultValue("")>
    Public Property CellValueBinding As String

    <Category("Values"), Description("Gibt an welches Property die Zellfehler bestimmt."), DefaultValue("")>
    Public Property CellErrorBinding As String

    <Category("Values"), Description("Gibt an welches Property die Sonderfarbe der Zelle bestimmt."), DefaultValue("")>
    Public Property CellSpecialBackgroundBinding As String

    ''' <summary>
    ''' Optional: when empty, every cell counts as selectable; otherwise the named property is
    ''' converted with CBool.
    ''' </summary>
    <Category("Values"), Description("Gibt an ob die Zelle selektierbar ist."), DefaultValue("")>
    Public Property CellSelectableBinding As String

    <Category("Appearance"), Description("Gibt die Breite der Spalten an."), DefaultValue(0)>
    Public Property ColumnWidth As Integer

    <Category("Appearance"), Description("Gibt die minimale Breite der Spalten an."), DefaultValue(0)>
    Public Property ColumnMinWidth As Integer

    <Category("Appearance"), Description("Gibt die maximale Breite der Spalten an."), DefaultValue(0)>
    Public Property ColumnMaxWidth As Integer

    <Category("Appearance"), Description("Gibt das Warnicon an."), DefaultValue(0)>
    Public Property WarningIcon As Image

    <Category("Appearance"), Description("Gibt das Aussehen einer Zelle an."), DefaultValue(0)>
    Public Property AppearanceCell As New AppearanceObject

    <Category("Appearance"), Description("Gibt das Aussehen eines Headers an."), DefaultValue(0)>
    Public Property AppearanceHeader As New AppearanceObject

    Public Overrides Property DataSource As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(value As Object)
            ' Throws before any state changes if the value is not IList(Of IList) or a required
            ' binding is empty.
            CheckData(value)

            ' Read from the old data so the same object can be reselected by its headers after the
            ' rebuild.
            Dim val = SelectedValue
            _DataSource = CopyList(value)
            ' If the old focus lies outside the new data, it is clamped into range, and the value
            ' at the clamped cell, now read from the new data, is used instead.
            If Not OldSelectionIsOk(_DataSource) Then
                val = SelectedValue
            End If

            MyBase.DataSource = _DataSource
            InitializeHeaders()
            ' The setter ignores Nothing and unselectable objects and finds the cell by header
            ' text, so reselection works across a rebuild as long as the headers still exist.
            Me.SelectedValue = val
        End Set
    End Property

    ''' <summary>
    ''' Returns True when there is no view, no data or no focused column. Otherwise it clamps the
    ''' row first, then the column into that row's length, and returns False if either moved.
    ''' Example: focus on row 5 with 3 new rows moves the row to 2 and returns False.
    ''' </summary>
    Private Function OldSelectionIsOk(newDataSource As IList(Of IList)) As Boolean
        Dim ret As Boolean = True
        If _View Is Nothing Then Return ret
        If newDataSource.Count = 0 OrElse _View.FocusedColumn Is Nothing Then Return ret

        If _View.FocusedRowHandle > newDataSource.Count - 1 Then
            _View.FocusedRowHandle = newDataSource.Count - 1
            ret = False
        End If

        If _View.FocusedColumn.VisibleIndex > newDataSource(_View.FocusedRowHandle).Count - 1 Then
            _View.FocusedColumn = _View.Columns(newDataSource(_View.FocusedRowHandle).Count - 1)
            ret = False
        End If

        Return ret
    End Function

    Public Property SelectedValue As Object
        Get
            If _DataSource Is Nothing OrElse _View.FocusedColumn Is Nothing Then
                Return Nothing
            Else
                ' The column's visible index is the position within the row list, so a short row
                ' with fewer items than the focused column yields Nothing.
                If _View.FocusedColumn.VisibleIndex <= _DataSource(_View.GetFocusedDataSourceRowIndex()).Count - 1 Then
                    Dim ds = _DataSource(_View.GetFocusedDataSourceRowIndex())
                    Return ds(_View.FocusedColumn.VisibleIndex)
                Else
                    Return Nothing
                End If
            End If

        End Get
        Set(value As Object)
            If value Is Nothing Then Return

            ' Focus checks are off during the move so the handlers neither bounce it nor raise a
            ' second event; the previous setting is restored afterwards.
            If IsSelectable(value) Then
                Dim checksBefore = _FocusChecksEnabled
                _FocusChecksEnabled = False
                SelectCellByHeaders(GetColumnHeader(value), GetRowHeader(value))
                _FocusChecksEnabled = checksBefore
            End If
        End Set
    End Property

    Private Function VisibleColumnIndexExists(index As Integer) As Boolean
        Return _DataSource(_View.GetFocusedDataSourceRowIndex()).Count > index AndAlso
            _DataSource(_View.GetFocusedDataSourceRowIndex()).Count > 0 AndAlso
            index >= 0
    End Function

    ''' <summary>
    ''' True turns off both the focus checks and the events raised from ChangedFocus;
    ''' SelectCellByHeaders still raises its own event.
    ''' </summary>
    Public WriteOnly Property SilentMode As Boolean
        Set(value As Boolean)
            _FocusChecksEnabled = Not value
            _SuppressEvents = value
        End Set
    End Property

    Private Sub CheckData(value As Object)
        If Not TypeOf value Is IList(Of IList) Then
            Throw New NotSupportedException("MatrixGridControl only supports IList(Of IList) as datasource.")
        End If

        ' The special background and selectable bindings are optional and are not checked here.
        If String.IsNullOrEmpty(ColumnHeaderBinding) OrElse
            String.IsNullOrEmpty(RowHeaderBinding) OrElse
            String.IsNullOrEmpty(CellValueBinding) OrElse
            String.IsNullOrEmpty(CellErrorBinding) Then
            Throw New Exception("All header and cell bindings must be set before datasource!")
        End If
    End Sub

    Private Sub InitializeHeaders()
        _ColumnHeaders.Clear()
        _RowHeaders.Clear()
        _View = DefaultView

        ' Every object in a column must report the same column header text, and every object in a
        ' row the same row header text. Example: rows [[a,b],[c]] with a and c on column X and b
        ' on Y give column headers X, Y and two row headers, with the second row one item short.
        For row = 0 To _DataSource.Count - 1
            For col = 0 To _DataSource(row).Count - 1
                Dim v = _DataSource(row)(col)
                Dim colHd = GetColumnHeader(v)
                Dim rowHd = GetRowHeader(v)

                If colHd Is Nothing OrElse rowHd Is Nothing Then
                    Throw New Exception("Column and row header properties must be set on all data objects!")
                Else
                    If _ColumnHeaders.Count <= col Then
                        _ColumnHeaders.Add(colHd.ToString)
                    ElseIf _ColumnHeaders(col) <> colHd.ToString Then
                        Throw New Exception("All column header properties must be the same for one column!")
                    End If

                    If _RowHeaders.Count <= row Then
                        _RowHeaders.Add(rowHd.ToString)
                    ElseIf _RowHeaders(row) <> rowHd.ToString Then
                        Throw New Exception("All row header properties must be the same for one row!")
                    End If
                End If
            Next
        Next

        ' Columns are rebuilt from scratch each time, in header order, so a column's visible index
        ' equals its position in each row list.
        _View.IndicatorWidth = 40
        _View.Columns.Clear()

        For Each nm In _ColumnHeaders
            CreateGridColumn(nm)
        Next
    End Sub

#End Region

#Region "View Events"

    Private Sub View_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles _View.CustomDrawRowIndicator
        ' The indicator cell outside the rows, at the top left, shows CrossHeader instead of a row
        ' header.
        If e.Info.IsRowIndicator Then
            e.Info.DisplayText = _RowHeaders(e.RowHandle)
        Else
            e.Info.DisplayText = CrossHeader
        End If

        e.Info.Appearance.Combine(AppearanceHeader)
        e.Info.ImageIndex = -1
    End Sub

    Private Sub View_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles _View.CustomUnboundColumnData
        If e.IsGetData Then
            ' Clamps the column into the row's range, so a column past the end of a short row
            ' reads the row's last object. Example: a row with 2 items and column 4 give Min(1, 4)
            ' = 1.
            Dim colIdx = Math.Max(Math.Min(_DataSource(e.ListSourceRowIndex).Count - 1, e.Column.VisibleIndex), 0)
            e.Value = GetValue(_DataSource(e.ListSourceRowIndex)(colIdx))
        End If
    End Sub

    Private Sub View_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs) Handles _View.CustomColumnDisplayText
        ' Only cells within the data get their text replaced, using CStr of the bound value.
        If e.ListSourceRowIndex >= 0 AndAlso
            _DataSource.Count - 1 >= e.ListSourceRowIndex AndAlso
            e.Column.VisibleIndex >= 0 AndAlso
            _DataSource(e.ListSourceRowIndex).Count - 1 >= e.Column.VisibleIndex Then

            e.DisplayText = CStr(GetValue(_DataSource(e.ListSourceRowIndex)(e.Column.VisibleIndex)))
        End If
    End Sub

    Private Sub View_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles _View.CustomDrawCell
        ' Computed first because the special background is skipped for the focused cell, which
        ' keeps the focus highlight visible.
        Dim isFocused = _View.FocusedRowHandle = e.RowHandle AndAlso _View.FocusedColumn.VisibleIndex = e.Column.VisibleIndex

        ' Cells past the end of a short row get no custom drawing.
        If e.Column.VisibleIndex > _DataSource(e.RowHandle).Count - 1 Then Return

        If Not String.IsNullOrEmpty(CellSpecialBackgroundBinding) AndAlso Not isFocused Then
            Dim col = GetSpecialBackground(_DataSource(e.RowHandle)(e.Column.VisibleIndex))
            ' Nothing for a Color is Color.Empty, so a missing or empty color leaves the default
            ' background.
            If col <> Nothing Then
                e.Appearance.BackColor = col
            End If
        End If

        If Not String.IsNullOrEmpty(CellErrorBinding) AndAlso WarningIcon IsNot Nothing Then
            Dim errs = GetCellErrors(_DataSource(e.RowHandle)(e.Column.VisibleIndex))
            If errs.Count > 0 Then
                ' Turns on the cell editor's error icon with the joined error texts, then
                ' recalculates the cell's view info so the icon is laid out before drawing.
                With DirectCast(e.Cell, GridCellInfo).ViewInfo
                    .ErrorIconText = BuildErrorText(errs)
                    .ShowErrorIcon = True
                    .FillBackground = True
                    .ErrorIcon = WarningIcon
                    .CalcViewInfo(e.Graphics)
                End With
            End If
        End If
    End Sub

    Private Sub View_FocusedColumnChanged(sender As Object, e As FocusedColumnChangedEventArgs) Handles _View.FocusedColumnChanged
        If Not _FocusChecksEnabled Then Return

        ChangedFocus(e.PrevFocusedColumn, _View.FocusedRowHandle)
    End Sub

    Private Sub View_FocusedRowChangedChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles _View.FocusedRowChanged
        If Not _FocusChecksEnabled Then Return

        ' False means focus was bounced back, so the row the user tried to enter is remembered and
        ' a later column change can retry it.
        If Not ChangedFocus(_View.FocusedColumn, e.PrevFocusedRowHandle) Then
            _LastUnselectableRowHandle = e.FocusedRowHandle
        End If
    End Sub

    ''' <summary>
    ''' If the new cell is unselectable, focus goes back to the previous cell through SelectedValue
    ''' and the result is False. Otherwise, when a bounced row is pending, it tries the same column
    ''' in that row. If focus moves, SelectCellByHeaders has already raised the event, so it returns
    ''' True without raising again. In every other case the pending row is cleared and the event is
    ''' raised unless suppressed.
    ''' </summary>
    Private Function ChangedFocus(prevCol As GridColumn, prevRowHandle As Integer) As Boolean
        If _View.FocusedColumn IsNot Nothing Then
            If Not IsSelectable(SelectedValue()) AndAlso prevCol IsNot Nothing Then
                SelectedValue = _DataSource(prevRowHandle)(prevCol.VisibleIndex)
                Return False
            ElseIf _LastUnselectableRowHandle > -1 Then
                Dim rowBefore = _View.FocusedRowHandle
                Dim colBefore = _View.FocusedColumn.VisibleIndex
                SelectedValue = _DataSource(_LastUnselectableRowHandle)(_View.FocusedColumn.VisibleIndex)
                If rowBefore <> _View.FocusedRowHandle OrElse colBefore <> _View.FocusedColumn.VisibleIndex Then
                    _LastUnselectableRowHandle = -1
                    Return True
                End If
            End If
        End If

        _LastUnselectableRowHandle = -1

        If Not _SuppressEvents Then
            RaiseEvent SelectedValueChanged(Me, New SelectedValueChangedEventArgs(Me.SelectedValue))
        End If
        Return True
    End Function


#End Region

#Region "Public"

    ''' <summary>
    ''' Finds the cell by header text and moves focus there; does nothing if either header is
    ''' unknown or no column is focused yet.
    ''' </summary>
    Public Sub SelectCellByHeaders(colHeader As Object, rowHeader As Object)
        Dim rowIdx = _RowHeaders.IndexOf(rowHeader.ToString)
        Dim colIdx = _ColumnHeaders.IndexOf(colHeader.ToString)

        If rowIdx > -1 AndAlso colIdx > -1 AndAlso _View.FocusedColumn IsNot Nothing Then
            Dim oldRow = _View.FocusedRowHandle
            Dim oldCol = _View.FocusedColumn.VisibleIndex

            _View.FocusedRowHandle = rowIdx
            _View.FocusedColumn = _View.Columns(colIdx)

            ' Set again because focus handlers fired by the first assignments may have moved focus
            ' elsewhere.
            If _View.FocusedRowHandle <> rowIdx Then _View.FocusedRowHandle = rowIdx

            If _View.FocusedColumn.VisibleIndex <> colIdx Then _View.FocusedColumn = _View.Columns(colIdx)

            ' Raised whenever the cell actually changed, regardless of SilentMode.
            If oldRow <> _View.FocusedRowHandle OrElse oldCol <> _View.FocusedColumn.VisibleIndex Then
                RaiseEvent SelectedValueChanged(Me, New SelectedValueChangedEventArgs(Me.SelectedValue))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the focused row handle and restores it after reparenting, with focus checks off so the
    ''' restore is neither bounced nor reported.
    ''' </summary>
    Public Sub SetParentAndKeepFocusedRow(newParent As Control)
        If _View Is Nothing Then Return
        Dim checksBefore = _FocusChecksEnabled
        _FocusChecksEnabled = False
        Dim row = _View.FocusedRowHandle
        Parent = newParent
        _View.FocusedRowHandle = row
        _FocusChecksEnabled = checksBefore
    End Sub

#End Region

#Region "Private"

    Private Sub CreateGridColumn(name As String)
        ' The header text doubles as the field name; the column is unbound, so its values come
        ' from CustomUnboundColumnData.
        Dim col As GridColumn = _View.Columns.AddField(name)
        ' Count already includes the new column, which places it after the existing ones.
        col.VisibleIndex = _View.Columns.Count
        col.UnboundType = UnboundColumnType.Object
        col.OptionsColumn.AllowEdit = False
        col.DisplayFormat.FormatType = FormatType.None

        col.AppearanceCell.Combine(AppearanceCell)
        col.AppearanceHeader.Combine(AppearanceHeader)

        ' Zero or negative widths leave the grid defaults.
        If ColumnMinWidth > 0 Then col.MinWidth = ColumnMinWidth
        If ColumnMaxWidth > 0 Then col.MaxWidth = ColumnMaxWidth
        If ColumnWidth > 0 Then col.Width = ColumnWidth
    End Sub

    Private Function IsSelectable(value As Object) As Boolean
        Return String.IsNullOrEmpty(CellSelectableBinding) OrElse CBool(GetPropertyByName(value, CellSelectableBinding))
    End Function

    Private Function GetColumnHeader(value As Object) As Object
        Return GetPropertyByName(value, ColumnHeaderBinding)
    End Function

    Private Function GetRowHeader(value As Object) As Object
        Return GetPropertyByName(value, RowHeaderBinding)
    End Function

    Private Function GetValue(value As Object) As Object
        Return GetPropertyByName(value, CellValueBinding)
    End Function

    Private Function GetCellErrors(value As Object) As IEnumerable(Of String)
        Return DirectCast(GetPropertyByName(value, CellErrorBinding), IEnumerable(Of String))
    End Function

    Private Function GetSpecialBackground(value As Object) As System.Drawing.Color
        Dim ret = GetPropertyByName(value, CellSpecialBackgroundBinding)
        If ret Is Nothing Then Return Nothing
        Return CType(ret, Color)
    End Function

    Private Function GetPropertyByName(obj As Object, name As String) As Object
        ' Looks up a public instance property by name through reflection; for an unknown name
        ' GetProperty returns Nothing and the call throws a NullReferenceException.
        Return obj.GetType().GetProperty(name).GetValue(obj, BindingFlags.GetProperty, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Joins the texts with CR LF and no trailing separator. Example: {"A","B"} gives "A", CR LF,
    ''' "B".
    ''' </summary>
    Private Function BuildErrorText(errors As IEnumerable(Of String)) As String
        Dim sb As New StringBuilder
        For i = 0 To errors.Count - 1
            sb.Append(errors.ElementAtOrDefault(i))
            If i < errors.Count - 1 Then sb.Append(vbCrLf)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds a new outer list that holds the same row objects.
    ''' </summary>
    Private Function CopyList(value As IList(Of IList)) As IList(Of IList)
        Dim ret As New List(Of IList)
        For Each row In value
            Dim listCopy As New List(Of Object)
            For Each item In row
                Dim val = item
                listCopy.Add(val)
            Next
            ret.Add(row)
        Next
        Return ret
    End Function

    Private Sub MatrixGridControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick

    End Sub
#End Region

End Class
