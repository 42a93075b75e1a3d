' Shows a grid of item prices for export so the user can edit unit price, order code and price
' group, and captures the export project and file names through the embedded header control. Each
' row's DataModified column holds a bit mask: 1 for unit price, 2 for order code and 4 for price
' group. ValidatingEditor sets these bits, and RowCellStyle reads them to colour cells against a
' snapshot of the rows taken in Load. Colours are loaded from the ERP settings at Load and written
' back whenever the header control reports a colour change.
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Namespace ErpConnect

Friend Class PricesDialog


    ''' <summary>
    ''' Wraps the designer's dtBaanPrices table, so it sees the user's grid edits directly, and also
    ''' carries the project and file names that are set here when the dialog closes.
    ''' </summary>
    Friend ReadOnly Property PricesDialogData As PricesDialogDataObject

    Private _ErpParameter As ErpParameterBase
    ''' <summary>
    ''' Copy of the rows as they were at Load. RowCellStyle compares each flagged cell to this copy
    ''' to choose between the saved and the changed colour.
    ''' </summary>
    Private _ReferenceDataTable As DataTable
    Private _Selected As Boolean


    ''' <summary>
    ''' Private so that callers must go through the parameterised constructor. That constructor
    ''' chains here first, so the designer components, including dtBaanPrices, exist before they are
    ''' used.
    ''' </summary>
    Private Sub New()

        'Dieser Aufruf ist erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Friend Sub New(ByVal parameter As ErpParameterBase)
        'Dieser Aufruf ist erforderlich.
        Me.New()

        _PricesDialogData = New PricesDialogDataObject(dtBaanPrices)
        _ErpParameter = parameter
    End Sub

#Region "Eingabeprüfung"


    ''' <summary>
    ''' Runs before the edited value is committed. FocusedValue is therefore still the old cell
    ''' value and e.Value is the new one, and returning with e.Valid False keeps the editor open
    ''' showing ErrorText.
    ''' </summary>
    Private Sub GridView1_ValidatingEditor(ByVal sender As Object,
                                           ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles GridView1.ValidatingEditor

        Dim GridView As GridView = DirectCast(sender, GridView)
        If GridView.FocusedColumn.FieldName = "UnitPrice" Then
            Dim unitPrice As Double = 0
            Double.TryParse(e.Value.ToString(), unitPrice)

            ' A value that does not parse leaves unitPrice at 0, so text is rejected the same way as a
            ' zero or negative price.
            If unitPrice <= 0 Then
                e.Valid = False
                e.ErrorText = "The price must be greater than 0."
                Return
            End If

            If CDbl(GridView.FocusedValue) <> CDbl(e.Value) Then
                btnRejectChanges.Enabled = True
                ' The bit is added only when it is not already set, so repeated edits keep the
                ' value a clean mask. For example, a price edit on a row with 0 gives 1, and a
                ' later order code edit gives 3.
                If (CInt(GridView.GetFocusedDataRow.Item("DataModified")) And 1) = 0 Then
                    GridView.GetFocusedDataRow.Item("DataModified") = CInt(GridView.GetFocusedDataRow.Item("DataModified")) + 1
                End If
            End If
            Return
        End If
        If GridView.FocusedColumn.FieldName = "PriceGroup" Then
            ' Accepts one or two digits, or exactly NETTO. For example, "7" and "12" pass, while
            ' "123" and "netto" fail.
            Dim isPriceGroup As Boolean = Regex.IsMatch(CStr(e.Value), "(^[0-9]{1,2}$)|(^NETTO$)")
            If Not isPriceGroup Then
                e.Valid = False
                e.ErrorText = "Please enter the price group or 'NETTO'."
                Return
            End If
            If GridView.FocusedValue.ToString() <> e.Value.ToString().Replace(" ", "") Then
                btnRejectChanges.Enabled = True
                If (CInt(GridView.GetFocusedDataRow.Item("DataModified")) And 4) = 0 Then
                    GridView.GetFocusedDataRow.Item("DataModified") = CInt(GridView.GetFocusedDataRow.Item("DataModified")) + 4
                End If
            End If
            Return
        End If
        If GridView.FocusedColumn.FieldName = "OrderCode" Then

            ' Spaces are removed from the new value before comparing. "AB 12" typed over a stored
            ' "AB12" is therefore not flagged, which matches the stripping done in
            ' CellValueChanged.
            If GridView.FocusedValue.ToString() <> e.Value.ToString.Replace(" ", "") Then
                btnRejectChanges.Enabled = True
                If (CInt(GridView.GetFocusedDataRow.Item("DataModified")) And 2) = 0 Then
                    GridView.GetFocusedDataRow.Item("DataModified") = CInt(GridView.GetFocusedDataRow.Item("DataModified")) + 2
                End If
            End If

        End If
    End Sub
#End Region


#Region "Anzeige der Controls"


    Private Sub GridView1_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView1.CellValueChanged

        Dim GridView As GridView = DirectCast(sender, GridView)

        ' Runs after the value is committed. For example, Amount 3 and a new UnitPrice of 12.5
        ' give a TotalPrice of 37.5.
        If GridView.FocusedColumn.FieldName = "UnitPrice" Then
            'Gesamtpreis neu berechnen
            GridView.GetFocusedDataRow.Item("TotalPrice") = CInt(GridView.GetFocusedDataRow.Item("Amount")) * CDbl(GridView.GetFocusedDataRow.Item("UnitPrice"))
        ElseIf GridView.FocusedColumn.FieldName = "OrderCode" Then
            'Bestellnummer von Leerzeichen befreien
            GridView.GetFocusedDataRow.Item("OrderCode") = GridView.GetFocusedDataRow.Item("OrderCode").ToString.Replace(" ", "")
        End If
    End Sub


    Private Sub GridView1_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        Try

            Dim GridView As GridView = DirectCast(sender, GridView)

            Dim Modified As Integer = CInt(GridView.GetRowCellValue(e.RowHandle, "DataModified"))
            Dim id As String = GridView.GetRowCellValue(e.RowHandle, "PositionsID").ToString
            ' Single quotes are doubled so the ID stays inside the filter's string literal. The
            ' first matching reference row is taken.
            Dim rowToCheck As DataRow = _ReferenceDataTable.Select("PositionsID Like '" & id.Replace("'", "''") & "'")(0)

            ' A cell is coloured only if its column's bit is set in DataModified. It gets
            ' SavedColor when the value equals the Load snapshot again, and ChangedColor
            ' otherwise.
            If (e.Column.FieldName = "UnitPrice" AndAlso (Modified And 1) = 1) OrElse (e.Column.FieldName = "OrderCode" AndAlso (Modified And 2) = 2) OrElse (e.Column.FieldName = "PriceGroup" AndAlso (Modified And 4) = 4) Then
                If rowToCheck(e.Column.FieldName).Equals(GridView.GetRowCellValue(e.RowHandle, e.Column.FieldName)) Then
                    e.Appearance.BackColor = ErpExportHeaderControl1.SavedColor
                Else
                    e.Appearance.BackColor = ErpExportHeaderControl1.ChangedColor
                End If
                ' The text colour is derived from the background with Invert so the text stays
                ' readable on either user-chosen colour.
                e.Appearance.ForeColor = e.Appearance.BackColor.Invert()
            End If

            ' A unit price of zero or less selects the cell, so unpriced items stand out in the
            ' grid.
            If e.Column.FieldName = "UnitPrice" Then
                If CDbl(GridView.GetRowCellValue(e.RowHandle, e.Column.FieldName)) <= 0 Then
                    Try
                        GridView.SelectCell(e.RowHandle, e.Column)
                    Catch ex As Exception
                        Throw
                    End Try
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Event handler ErpExportHeaderControl"

    Private Sub ErpExportHeaderControl1_ColorsChanged() Handles ErpExportHeaderControl1.ColorsChanged
        'Save user defined colors
        Dim sdata As SettingsERPData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsERPData)(Nothing)
        ' Colours are converted to SkiaSharp values for storage. Load converts them back with
        ' Color.FromArgb.
        sdata.SavedColor = ToSKColor(ErpExportHeaderControl1.SavedColor)
        sdata.NewColor = ToSKColor(ErpExportHeaderControl1.ChangedColor)
        ' Repaints the grid so RowCellStyle runs again with the new colours.
        GridControl1.Refresh()
    End Sub

    Private Sub ErpExportHeaderControl1_ExportFileChanged() Handles ErpExportHeaderControl1.ExportFileChanged
        _PricesDialogData.BaanFile = ErpExportHeaderControl1.ExportFile
    End Sub

    Private Sub ErpExportHeaderControl1_ProjectNameChanged() Handles ErpExportHeaderControl1.ProjectNameChanged
        _PricesDialogData.BaanProject = ErpExportHeaderControl1.ProjectName
    End Sub
#End Region

    Private Sub btnRejectChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRejectChanges.Click
        ' Reverts every column to its last accepted value, including DataModified, which clears
        ' the colour flags along with the edits.
        dtBaanPrices.RejectChanges()
        btnRejectChanges.Enabled = False
        'Zeilenfarbe zurücksetzen!
        GridControl1.DataMember = dtBaanPrices.TableName
    End Sub

    Private Sub PricesDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult = DialogResult.OK Then
            ' Each check runs even when an earlier one has already failed, and any failure keeps
            ' the dialog open.
            If Not ErpExportHeaderControl1.EnsureValidProjectName() Then e.Cancel = True
            If Not ErpExportHeaderControl1.EnsureValidExportFile() Then e.Cancel = True
            If Not _PricesDialogData.EnsureAllItemsPriced() Then e.Cancel = True

            If Not e.Cancel Then
                ' Names are stored trimmed only when every check passes.
                _PricesDialogData.BaanFile = ErpExportHeaderControl1.ExportFile.Trim()
                _PricesDialogData.BaanProject = ErpExportHeaderControl1.ProjectName.Trim()
            End If
        End If
    End Sub

    Private Sub PricesDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        CenterToParent()

        'Restore color settings in the PricesDialog
        Dim sdata As SettingsERPData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsERPData)(Nothing)

        With ErpExportHeaderControl1
            .ErpParameter = _ErpParameter
            .ProjectName = _PricesDialogData.BaanProject
            .ExportFile = _PricesDialogData.BaanFile
            ' Rebuilds the stored SkiaSharp colours component by component into System.Drawing
            ' colours for the header control.
            .SavedColor = Color.FromArgb(sdata.SavedColor.Alpha, sdata.SavedColor.Red, sdata.SavedColor.Green, sdata.SavedColor.Blue)
            .ChangedColor = Color.FromArgb(sdata.NewColor.Alpha, sdata.NewColor.Red, sdata.NewColor.Green, sdata.NewColor.Blue)
        End With

        'Save reference values for all unmodified entries.
        _ReferenceDataTable = dtBaanPrices.Clone()
        ' Clone copies only the schema, so the rows are imported one by one to fill the snapshot.
        For Each r As DataRow In dtBaanPrices.Rows()
            _ReferenceDataTable.ImportRow(r)
        Next


        'Translate
        Translate()
    End Sub

    Private Sub btn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.TextChanged, btnWriteToBaaN.TextChanged, btnRejectChanges.TextChanged
        Dim btn As DevExpress.XtraEditors.SimpleButton = DirectCast(sender, DevExpress.XtraEditors.SimpleButton)
        ' Fits each button to its text, which changes when Translate sets the localized captions.
        btn.Size = btn.CalcBestSize()
    End Sub

    Private Sub Translate()

        Dim Translation As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        With Translation
            ' The ERP name from the parameter is inserted into the translated format string.
            btnWriteToBaaN.Text = String.Format(.Translate("Write to the {0} file"), _ErpParameter.ErpName)
            btnClose.Text = .Translate("Close")
            btnRejectChanges.Text = .Translate("Reject current changes")
            GridColumn1.Caption = .Translate("Position Name")
            GridColumn2.Caption = .Translate("Order code")
            GridColumn3.Caption = .Translate("Air velocity")
            GridColumn4.Caption = .Translate("Unit price")
            GridColumn5.Caption = .Translate("Amount")
            GridColumn6.Caption = .Translate("Total price")
            GridColumn7.Caption = .Translate("Price group")
        End With
    End Sub

    Private Shared Function ToSKColor(value As Color) As SkiaSharp.SKColor
        ' SKColor takes red, green, blue and then alpha, unlike FromArgb, which puts alpha first.
        Return New SkiaSharp.SKColor(value.R, value.G, value.B, value.A)
    End Function
End Class
End Namespace
