' Shows the warnings for the selected system in a grid backed by a DataTable with Order, Info,
' Type and ErrorID columns, and keeps the icon, label and info memo in step with that table's row
' count. RefreshTabPage rebuilds the table from _BindingData.WarningList, while addErrors and
' clearErrors add or remove single rows; OnLanguageChanged retranslates the texts and then reruns
' the check and the rebuild. The product-info button opens a modal form with a second grid holding
' one ELNOLORProductInfo per dictionary entry, and that grid can be exported to xlsx or xls. The
' export folder is read from and saved to the application settings, and every text comes from
' ITranslatingService.
Imports System.IO
Imports System.Collections.Generic
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Forms
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports System.ComponentModel
Imports System.Linq
Imports DevExpress.XtraEditors.Repository

Public Class ResultsPanel
	Inherits AbstractSubPanel

	''' <summary>
	''' The label is first picked from the current row count; when binding data exists,
	''' Check_Warnings and RefreshTabPage then rebuild the table, so the final texts reflect the new
	''' WarningList.
	''' </summary>
	Public Sub OnLanguageChanged(ByVal message As LanguageChangedMessage, ByVal service As ITranslatingService)
		lcgResults.Text = service.Translate("TNClgResults")
		lblWarningText.Text = service.Translate("TNClgResults")
		If _warningTable.Rows.Count > 0 Then
			lblWarningText.Text = String.Format(Translate("ELNOLORResultWarningtext"), _warningTable.Rows.Count)
			mmeInfoText.Text = Translate("ELNOLORResultInfoText")
		Else
			lblWarningText.Text = Translate("ELNOLORResultNoWarningtext")
			mmeInfoText.Text = Translate("ELNOLORResultNoInfoText")
		End If
		If Not _BindingData Is Nothing Then
			_BindingData.Check_Warnings()
			RefreshTabPage()
		End If
	End Sub

	'Liste der gefundenen Warnings
	Private _warningTable As DataTable
	''' <summary>
	''' Columns.Add with only a name creates String columns, so values such as Order are stored and
	''' sorted as text.
	''' </summary>
	Public Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		' Gridview initialisieren
		_warningTable = New DataTable
		_warningTable.TableName = "warnings"
		_warningTable.Columns.Add("Order")
		_warningTable.Columns.Add("Info")
		_warningTable.Columns.Add("Type")
		_warningTable.Columns.Add("ErrorID")
		gridWarnings.DataSource = _warningTable
	End Sub

	''' <summary>
	''' The icon and texts are reset to the no-warning state first, and they are switched back only
	''' if rows remain after removal; an empty table returns early in that reset state.
	''' </summary>
	Public Sub clearErrors(ByVal _eid As String)
		If Not _warningTable Is Nothing Then
			' Löschen der gesetzten Warnings
			picWarningIcon.Image = My.Resources.Ok18
			lblWarningText.Text = Translate("ELNOLORResultNoWarningtext")
			mmeInfoText.Text = Translate("ELNOLORResultNoInfoText")
			If _warningTable.Rows.Count = 0 Then Return
			' Rows added through Rows.Add are removed at once by Delete, so the loop walks
			' backward to keep later indices valid. For ErrorIDs [X, Y, X] and _eid X, index 2 and
			' then index 0 go, leaving one row, and the label shows 1.
			For i = _warningTable.Rows.Count - 1 To 0 Step -1
				If _warningTable.Rows(i)("ErrorID").ToString = _eid.ToString Then _warningTable.Rows(i).Delete()
			Next
			If _warningTable.Rows.Count > 0 Then
				picWarningIcon.Image = My.Resources.Warning24
				lblWarningText.Text = String.Format(Translate("ELNOLORResultWarningtext"), _warningTable.Rows.Count)
				mmeInfoText.Text = Translate("ELNOLORResultInfoText")
			End If
		End If
	End Sub

	Public Function CountErrors() As Integer
		Dim _a = 0
		If Not _warningTable Is Nothing Then
			_a = _warningTable.Rows.Count
		End If
		Return _a
	End Function

	''' <summary>
	''' Appends one row with Order 0, then hands the same table instance to _BindingData.Warnings
	''' and shows the warning state with the new count.
	''' </summary>
	Public Sub addErrors(ByVal _im As Image, ByVal _message As String, _type As String, ByVal _errorid As String)
		If Not _warningTable Is Nothing Then
			Dim _r As DataRow = _warningTable.NewRow()
			_r("Order") = 0
			_r("Info") = _message
			_r("Type") = _type
			_r("ErrorID") = _errorid
			_warningTable.Rows.Add(_r)
			_BindingData.Warnings = _warningTable
			picWarningIcon.Image = My.Resources.Warning24
			lblWarningText.Text = String.Format(Translate("ELNOLORResultWarningtext"), _warningTable.Rows.Count)
			mmeInfoText.Text = Translate("ELNOLORResultInfoText")
		End If
	End Sub

	''' <summary>
	''' Walks the item tree depth-first, writing a node before its children and appending one line
	''' per category, container or product to _dummyString. Other item types add no line, but their
	''' children are still visited.
	''' </summary>
	Private Sub PrintRecursive(ByVal _ProjectItem As AbstractItem)
		Select Case _ProjectItem.TypeCode
			Case AbstractItem.ItemType.TYPE_CATEGORY
				' Nothing formats as an empty string, so category and container lines end in an
				' empty third field.
				_dummyString &= String.Format("{0}, {1}, {2}" & vbLf, _ProjectItem.TypeCode.ToString, _ProjectItem.Title.ToString, Nothing)
			Case AbstractItem.ItemType.TYPE_CONTAINER
				_dummyString &= String.Format("{0}, {1}, {2}" & vbLf, _ProjectItem.TypeCode.ToString, _ProjectItem.Title.ToString, Nothing)
			Case AbstractItem.ItemType.TYPE_PRODUCT
				' This conversion assumes that an item with the product type code is a ProductItem
				' instance; any other instance would throw InvalidCastException.
				Dim _pi As ProductItem = _ProjectItem
				_dummyString &= String.Format("{0}, {1}, {2}" & vbLf, _pi.TypeCode.ToString, _pi.OrderCode, _pi.Quantity)
		End Select
		For Each _item As AbstractItem In _ProjectItem.Items
			PrintRecursive(_item)
		Next
	End Sub


	Private Sub btnProductInfos_Click(sender As System.Object, e As System.EventArgs) Handles btnProductInfos.Click
		Dim mediaservice As IMediaService = ServiceLocator.Current.GetInstance(Of IMediaService)
		Me.Cursor = Cursors.WaitCursor
		Dim _formsize As New Size(256, 256)
		Dim PView As New XtraForm

		PView.Padding = New System.Windows.Forms.Padding(32)
		' With the 256 by 256 base size, the form opens at 1024 by 768.
		PView.Size = New Size(_formsize.Width * 4, _formsize.Height * 3)
		PView.AutoScroll = True

		PView.StartPosition = FormStartPosition.CenterScreen
		Dim _tbutton As New Panel
		_tbutton.Size = New Size(100, 32)
		_tbutton.Dock = DockStyle.Top


		Dim _space2 As New Panel
		_space2.Size = New Size(100, 16)
		_space2.Dock = DockStyle.Top

		Dim _ox As New DevExpress.XtraEditors.SimpleButton()
		_ox.Dock = DockStyle.Left
		_ox.Text = "Excel export"
		_ox.Image = My.Resources.excel
		_ox.Size = New Size(128, 24)
		AddHandler _ox.Click, AddressOf _btnxls_Click

		_tbutton.Controls.Add(_ox)
		' The spacer and button panels are docked to the top; the Fill grid is brought to front
		' later, so it takes only the space left below them.
		PView.Controls.Add(_space2)

		PView.Controls.Add(_tbutton)
		#Region "Excelexport"
		' _gv and _exdg are fields, so the export handler works on the grid of the form opened by
		' the most recent click. Each click creates a new view and attaches its handlers again.
		_gv = New GridView
		_gv.OptionsView.ShowGroupPanel = False
		_gv.OptionsBehavior.Editable = False
		_gv.OptionsBehavior.EditingMode = GridEditingMode.EditFormInplace
		_gv.OptionsCustomization.AllowFilter = False
		_gv.OptionsCustomization.AllowSort = False
		_gv.OptionsSelection.MultiSelect = False
		_gv.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
		_gv.FocusRectStyle = DrawFocusRectStyle.RowFullFocus
		_gv.OptionsSelection.EnableAppearanceFocusedCell = False
		_gv.OptionsView.RowAutoHeight = True
		AddHandler _gv.RowClick, AddressOf _gv_RowClick
		AddHandler _gv.RowCellClick, AddressOf _gv_RowCellClick
		AddHandler _gv.CalcRowHeight, AddressOf _gv_CalcRowHeight
		AddHandler _gv.CustomUnboundColumnData, AddressOf _gv_CustomUnboundColumnData
		AddHandler _gv.MouseMove, AddressOf _gv_MouseMove
		AddHandler _gv.MouseLeave, AddressOf _gv_MouseLeave
		AddHandler _gv.RowCellStyle, AddressOf _gv_RowCellStyle
		_exdg = New DevExpress.XtraGrid.GridControl()

		_exdg.MainView = _gv
		_exdg.Dock = DockStyle.Fill

		_exdg.Size = New Size(500, 500)
		_exdg.Visible = True
		Dim _df = New List(Of ELNOLORProductInfo)
		' The dictionary key becomes Signatur and also serves as the photo key, while the value
		' becomes Serie.
		For Each _dic As KeyValuePair(Of String, String) In BindingData.ELNOLORDictionary
			Dim _di = New ELNOLORProductInfo
			_di.Serie = _dic.Value
			_di.Signatur = _dic.Key
			' Only the first media item's small image is converted to a bitmap; entries without
			' media keep Image as Nothing.
			If mediaservice.GetMediaCollectionByPhotoKey(_dic.Key).Count > 0 Then
				_di.Image = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb)().ConvertToBitmap(mediaservice.GetMediaCollectionByPhotoKey(_dic.Key)(0).GetSmallImage)
			End If
			' Translation keys are built from the dictionary key, so key A1 reads _Infotext_A1 and
			' _Orderdetails_A1.
			_di.Infotext = Translate("_Infotext_" & _dic.Key)
			_di.Orderdetails = Translate("_Orderdetails_" & _dic.Key)
			_df.Add(_di)
		Next
		Me.Cursor = Cursors.Default

		PView.Controls.Add(_exdg)
		_exdg.BringToFront()
		_exdg.DataSource = Nothing
		_exdg.DataSource = _df
		' One memo editor is shared by both text columns, and together with RowAutoHeight the rows
		' grow to fit the wrapped text.
		Dim _memo As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
		_memo.WordWrap = True
		' Columns are generated from the ELNOLORProductInfo properties when the list is bound, so this
		' loop must run after the DataSource assignment.
		For Each _col As GridColumn In _gv.Columns
			If _col.FieldName = "Infotext" Then
				_col.ColumnEdit = _memo
			End If
			If _col.FieldName = "Orderdetails" Then
				_col.ColumnEdit = _memo
			End If
		Next

		#End Region
		' ShowDialog blocks until the form is closed; only then is the form disposed.
		PView.ShowDialog()
		PView.Dispose()
		PView = Nothing
	End Sub

	Protected Overrides Sub AddDataBindings()
	End Sub

	''' <summary>
	''' The cast requires that Parent be an XtraTabPage, and it throws otherwise. The table is
	''' cleared before it is refilled.
	''' </summary>
	Public Sub RefreshTabPage()
		'Tab header clean
		CType(Me.Parent, DevExpress.XtraTab.XtraTabPage).Image = My.Resources.empty
		'Warning symbol clean
		picWarningIcon.Image = My.Resources.empty
		lblWarningText.Text = Translate("ELNOLORResultNoWarningtext")
		'Clearing grid view with warnings
		_warningTable.Clear()
		gridWarnings.DataSource = _warningTable

		If Not _BindingData.WarningList.Count = 0 Then
			If Not _BindingData.WarningList.Count = 0 Then
				CType(Me.Parent, DevExpress.XtraTab.XtraTabPage).Image = My.Resources.Warning
			End If
			picWarningIcon.Image = My.Resources.Warning24
			' The count shown here covers the whole WarningList, while the rows added below are
			' only those whose Type matches the selected system.
			lblWarningText.Text = String.Format(Translate("ELNOLORResultWarningtext"), _BindingData.WarningList.Count)
			Dim _nextid As Integer = 0
			Dim _type As String = ""
			For Each w As ITNCWarning In From i As ITNCWarning In _BindingData.WarningList Where i.Type = _BindingData.SelectedELNOLORSystem.ToString Order By i.Order, i.Type
				' The number increases whenever the Id differs from the previous row's Id. Ids A,
				' A, B, A are numbered 1, 1, 2, 3.
				If Not _type = w.Id Then
					_nextid = _nextid + 1
					_type = w.Id.ToString
				End If
				Dim _errorrow As DataRow = _warningTable.NewRow()
				_errorrow("Order") = w.Order
				_errorrow("Info") = w.Message
				' The number is already a string, so N2 does not apply to it and the text reads
				' like 2 - B.
				_errorrow("Type") = String.Format("{0:N2} - {1}", _nextid.ToString, w.Id)
				' ErrorID holds the warning's Type, and clearErrors matches against this value.
				_errorrow("ErrorID") = w.Type
				_warningTable.Rows.Add(_errorrow)
			Next
			gridWarnings.DataSource = _warningTable
		End If
	End Sub

#Region "Excel export"
	''' <summary>
	''' The extension chosen in the dialog selects the exporter; any other extension skips the
	''' export. Process.Start then opens the file in its associated application, and any exception
	''' is shown in a translated error box.
	''' </summary>
	Private Sub _btnxls_Click(sender As System.Object, e As System.EventArgs)
		Me.Cursor = Cursors.WaitCursor
		Try
			Dim fileInfo As FileInfo = ExcelExportFile()
			If fileInfo IsNot Nothing Then
				_gv.OptionsPrint.AutoWidth = False
				Select Case fileInfo.Extension.ToLowerInvariant()
					Case ".xlsx"
						_exdg.ExportToXlsx(fileInfo.FullName)
					Case ".xls"
						_exdg.ExportToXls(fileInfo.FullName)
				End Select
				Me.Cursor = Cursors.Default
				Process.Start(fileInfo.FullName)
			End If
			Me.Cursor = Cursors.Default
		Catch ex As Exception
			Me.Cursor = Cursors.Default
			Dim trans = ServiceLocator.Current.GetInstance(Of ITranslatingService)
			XtraMessageBox.Show(ex.Message, trans.Translate("File IO Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Private WithEvents _gv As DevExpress.XtraGrid.Views.Grid.GridView
	Private WithEvents _btnxls As New DevExpress.XtraEditors.SimpleButton
	Private _exdg As DevExpress.XtraGrid.GridControl
	Private _dgv As New System.Windows.Forms.DataGridView
#End Region


	Private Sub _gv_CalcRowHeight(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs)

	End Sub

	Private Sub _gv_RowClick(sender As Object, _a As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
	End Sub
	Private Sub _gv_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs)

	End Sub
	''' <summary>
	''' A click in the Image column opens a modal MediaViewer with the full media collection for
	''' that row's Signatur.
	''' </summary>
	Private Sub _gv_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
		If e.Column.FieldName = "Image" Then
			Dim _frmPic = New XtraForm
			_frmPic.StartPosition = FormStartPosition.CenterScreen
			Dim mediaservice As IMediaService = ServiceLocator.Current.GetInstance(Of IMediaService)
			Dim _myViewer As New Core.Forms.Controls.MediaViewer.MediaViewer
			_myViewer.Media = mediaservice.GetMediaCollectionByPhotoKey(TryCast(sender, GridView).GetRowCellValue(e.RowHandle, "Signatur").ToString)
			_myViewer.Dock = DockStyle.Fill
			_frmPic.Controls.Add(_myViewer)
			_frmPic.ShowDialog()
			_frmPic.Dispose()
		End If
	End Sub
	Private Sub _gv_MouseLeave(sender As Object, e As System.EventArgs)

	End Sub
	Private Sub _gv_RowCellStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs)
	End Sub
	Private Sub _gv_MouseMove(sender As Object, e As MouseEventArgs)

	End Sub
#Region "Dataclass"

	''' <summary>
	''' When a list of these objects is bound, the grid generates one column per public property.
	''' Infotext and Orderdetails get memo editors, and Signatur is read back on image clicks.
	''' </summary>
	Public Class ELNOLORProductInfo
		Public Sub New()

		End Sub
		Public Property Serie As String
		Public Property Signatur As String
		Public Property Image As Image
		Public Property Infotext As String
		Public Property Orderdetails As String
	End Class
#End Region


	''' <summary>
	''' The translating service is resolved from the locator on every call.
	''' </summary>
	Private Function Translate(_s As String) As String
		Dim _t = ServiceLocator.Current.GetInstance(Of ITranslatingService)
		Return _t.Translate(_s)
	End Function

	Private _dummyString As String = ""
	''' <summary>
	''' Returns Nothing when the dialog is cancelled. On OK, the chosen directory is saved as
	''' DefaultFolder so that the next dialog starts there.
	''' </summary>
	Private Function ExcelExportFile() As FileInfo
		Dim fileInfo As FileInfo = Nothing
		Using saveFileDialog = New SaveFileDialog()
			With saveFileDialog
				.AutoUpgradeEnabled = True
				.Filter = ExcelFilter
				.RestoreDirectory = True
				.InitialDirectory = DataFolder().FullName
				If .ShowDialog() = DialogResult.OK Then
					fileInfo = New FileInfo(.FileNames.First())
					DefaultFolder = fileInfo.DirectoryName
				End If
			End With
		End Using
		Return fileInfo
	End Function
	''' <summary>
	''' Falls back to the common documents folder when the setting is empty, when DirectoryInfo
	''' rejects the path (that exception is swallowed) or when the folder does not exist.
	''' </summary>
	Private Function DataFolder() As DirectoryInfo
		Dim folder As DirectoryInfo = Nothing
		If Not String.IsNullOrEmpty(DefaultFolder) Then
			Try
				folder = New DirectoryInfo(DefaultFolder)
			Catch
			End Try
			If folder IsNot Nothing AndAlso Not folder.Exists Then
				folder = Nothing
			End If
		End If
		If folder Is Nothing Then
			Return New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments))
		Else
			Return folder
		End If
	End Function

	''' <summary>
	''' The getter reads the saved settings; the setter changes the unsaved settings object and then
	''' saves it, which persists the value.
	''' </summary>
	Private Property DefaultFolder() As String
		Get
			Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
			Dim settings As CYSADEX.Core.Settings.Data.SettingsApplicationData = settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsApplicationData)(Nothing)
			Return settings.DataFolder
		End Get
		Set(ByVal value As String)
			Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
			Dim settings As CYSADEX.Core.Settings.Data.SettingsApplicationData = settingsService.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsApplicationData)(Nothing)
			settings.DataFolder = value
			settingsService.Save(Of CYSADEX.Core.Settings.Data.SettingsApplicationData)(Nothing)
		End Set
	End Property

	Private ReadOnly Property ExcelFilter() As String
		Get
			' The Static locals live across calls, and the list is cleared in Finally so that each
			' call builds the filter afresh rather than accumulating entries. A typical result is
			' Excel Workbook (*.xlsx)|*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls, with the names
			' translated.
			Static TYPES As New Dictionary(Of String, String) From {{"xlsx", "Excel Workbook"}, {"xls", "Excel 97-2003 Workbook"}}
			Static FILTER_List As New List(Of String)
			Try
				Dim _instance = ServiceLocator.Current.GetInstance(Of ITranslatingService)
				FILTER_List.AddRange(From i In TYPES Select String.Format("{0} (*.{1})|*.{1}", _instance.Translate(i.Value), i.Key))
				Return String.Join("|", FILTER_List)
			Finally
				FILTER_List.Clear()
			End Try
		End Get
	End Property

End Class
