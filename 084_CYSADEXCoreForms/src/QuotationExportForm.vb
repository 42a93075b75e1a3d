' Shows one quotation's lines in a grid with translated captions and lets the user export the
' quotation through the price service. The caller must set Quote before the form loads. Load
' builds the grid rows and enables the export button. The export click then refreshes the grid and
' disables the button.
Imports System.ComponentModel
Imports System.Net.Mime.MediaTypeNames
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core.Services.Prices

Public Class QuotationExportForm
	Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(QuotationExportForm).FullName)
	Private Shared ReadOnly LogType As String = "QuotationExportForm"

	Private Property TranslationService As ITranslatingService

	Public Property Quote As Quotation

	Public Sub New()

		InitializeComponent()

		' Resolved once here so that Load and the export handler share the same translation
		' service.
		TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

	End Sub


	Private Sub SimpleButtonExport_Click(sender As Object, e As EventArgs) Handles SimpleButtonExport.Click
		Me.Cursor = Cursors.WaitCursor
		Try
			Dim priceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

			' Failure comes back as False and the user is told. Exceptions are logged and
			' the user is told as well.
			If Not priceService.TryGenerateQuote(Me.Quote) Then
				MessageBox.Show(TranslationService.Translate("Export to LN failed!"))
			End If

			' Each row reads through to the same quotation line, so refreshing shows whatever the
			' export changed on those lines.
			Me.GridControlQuoteLines.RefreshDataSource()
		Catch ex As Exception
			Log.Error(ex)
			MessageBox.Show(TranslationService.Translate("Export to LN failed!"))
		Finally
			' This runs after success, failure or an exception, so each opening of the form allows
			' at most one export attempt.
			Me.SimpleButtonExport.Enabled = False
			Me.Cursor = Cursors.Default
		End Try
	End Sub

	Private Sub SimpleButtonCancel_Click(sender As Object, e As EventArgs) Handles SimpleButtonCancel.Click

	End Sub

	Private Sub QuotationExportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		With TranslationService
			' Quote must already be set here. The title is the translated label followed directly
			' by the quote number.
			Me.Text = .Translate("Export...") & Quote.QuoteNumber.ToString()
			Me.colPositionTitle.Caption = .Translate("Position Name")
			Me.colOrdercodePresentation.Caption = .Translate("Order code")
			Me.colUnitPrice.Caption = .Translate("Total Unit Price")
			Me.colQuantity.Caption = .Translate("Quantity")
			Me.colPriceGroup.Caption = .Translate("Price group")
			Me.SimpleButtonExport.Text = .Translate("Export...")
			Me.SimpleButtonCancel.Text = .Translate("Cancel")
		End With
		' Each row wraps one quote line. The grid binds to the wrapper's read-only properties and
		' asks the wrapper for messages on each cell.
		Me.GridControlQuoteLines.DataSource = (From q In Quote.QuoteLines
											   Select New QuotationLineViewModel(q, Me.TranslationService)).ToList()

		' A quote with no lines has nothing to export, so the button starts disabled.
		Me.SimpleButtonExport.Enabled = Quote.QuoteLines.Any()

	End Sub

End Class
