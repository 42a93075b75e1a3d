<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotationExportForm
	Inherits System.Windows.Forms.Form

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.PanelControlButtons = New DevExpress.XtraEditors.PanelControl()
		Me.SimpleButtonCancel = New DevExpress.XtraEditors.SimpleButton()
		Me.SimpleButtonExport = New DevExpress.XtraEditors.SimpleButton()
		Me.GridControlQuoteLines = New DevExpress.XtraGrid.GridControl()
		Me.GridViewQuoteLines = New DevExpress.XtraGrid.Views.Grid.GridView()
		Me.colPositionTitle = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.colOrdercodePresentation = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.colUnitPrice = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.colQuantity = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.colPriceGroup = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.colState = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
		Me.MemoEditTechnicalDataText = New DevExpress.XtraEditors.MemoEdit()
		Me.BehaviorManager1 = New DevExpress.Utils.Behaviors.BehaviorManager(Me.components)
		CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PanelControlButtons.SuspendLayout()
		CType(Me.GridControlQuoteLines, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GridViewQuoteLines, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainerControl1.SuspendLayout()
		CType(Me.MemoEditTechnicalDataText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PanelControlButtons
		'
		Me.PanelControlButtons.Controls.Add(Me.SimpleButtonCancel)
		Me.PanelControlButtons.Controls.Add(Me.SimpleButtonExport)
		Me.PanelControlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.PanelControlButtons.Location = New System.Drawing.Point(0, 415)
		Me.PanelControlButtons.Name = "PanelControlButtons"
		Me.PanelControlButtons.Size = New System.Drawing.Size(642, 46)
		Me.PanelControlButtons.TabIndex = 0
		'
		'SimpleButtonCancel
		'
		Me.SimpleButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SimpleButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.SimpleButtonCancel.Location = New System.Drawing.Point(555, 11)
		Me.SimpleButtonCancel.Name = "SimpleButtonCancel"
		Me.SimpleButtonCancel.Size = New System.Drawing.Size(75, 23)
		Me.SimpleButtonCancel.TabIndex = 1
		Me.SimpleButtonCancel.Text = "Cancel"
		'
		'SimpleButtonExport
		'
		Me.SimpleButtonExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SimpleButtonExport.Enabled = False
		Me.SimpleButtonExport.Location = New System.Drawing.Point(474, 11)
		Me.SimpleButtonExport.Name = "SimpleButtonExport"
		Me.SimpleButtonExport.Size = New System.Drawing.Size(75, 23)
		Me.SimpleButtonExport.TabIndex = 0
		Me.SimpleButtonExport.Text = "Export"
		'
		'GridControlQuoteLines
		'
		Me.GridControlQuoteLines.DataSource = GetType(CYSADEX.Core.Services.Prices.QuotationLine)
		Me.GridControlQuoteLines.Dock = System.Windows.Forms.DockStyle.Fill
		Me.GridControlQuoteLines.Location = New System.Drawing.Point(6, 6)
		Me.GridControlQuoteLines.MainView = Me.GridViewQuoteLines
		Me.GridControlQuoteLines.Name = "GridControlQuoteLines"
		Me.GridControlQuoteLines.Size = New System.Drawing.Size(630, 393)
		Me.GridControlQuoteLines.TabIndex = 1
		Me.GridControlQuoteLines.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewQuoteLines})
		'
		'GridViewQuoteLines
		'
		Me.GridViewQuoteLines.ActiveFilterEnabled = False
		Me.GridViewQuoteLines.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colPositionTitle, Me.colOrdercodePresentation, Me.colUnitPrice, Me.colQuantity, Me.colPriceGroup, Me.colState})
		Me.GridViewQuoteLines.GridControl = Me.GridControlQuoteLines
		Me.GridViewQuoteLines.Name = "GridViewQuoteLines"
		Me.GridViewQuoteLines.OptionsBehavior.Editable = False
		Me.GridViewQuoteLines.OptionsMenu.EnableColumnMenu = False
		Me.GridViewQuoteLines.OptionsMenu.EnableFooterMenu = False
		Me.GridViewQuoteLines.OptionsMenu.EnableGroupPanelMenu = False
		Me.GridViewQuoteLines.OptionsMenu.ShowAutoFilterRowItem = False
		Me.GridViewQuoteLines.OptionsMenu.ShowDateTimeGroupIntervalItems = False
		Me.GridViewQuoteLines.OptionsMenu.ShowGroupSortSummaryItems = False
		Me.GridViewQuoteLines.OptionsView.ShowDetailButtons = False
		Me.GridViewQuoteLines.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
		Me.GridViewQuoteLines.OptionsView.ShowGroupExpandCollapseButtons = False
		Me.GridViewQuoteLines.OptionsView.ShowGroupPanel = False
		'
		'colPositionTitle
		'
		Me.colPositionTitle.FieldName = "PositionTitle"
		Me.colPositionTitle.Name = "colPositionTitle"
		Me.colPositionTitle.OptionsColumn.ReadOnly = True
		Me.colPositionTitle.Visible = True
		Me.colPositionTitle.VisibleIndex = 0
		'
		'colOrdercodePresentation
		'
		Me.colOrdercodePresentation.FieldName = "OrdercodePresentation"
		Me.colOrdercodePresentation.Name = "colOrdercodePresentation"
		Me.colOrdercodePresentation.OptionsColumn.ReadOnly = True
		Me.colOrdercodePresentation.Visible = True
		Me.colOrdercodePresentation.VisibleIndex = 1
		'
		'colUnitPrice
		'
		Me.colUnitPrice.DisplayFormat.FormatString = "D2"
		Me.colUnitPrice.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
		Me.colUnitPrice.FieldName = "UnitPrice"
		Me.colUnitPrice.Name = "colUnitPrice"
		Me.colUnitPrice.OptionsColumn.ReadOnly = True
		Me.colUnitPrice.Visible = True
		Me.colUnitPrice.VisibleIndex = 2
		'
		'colQuantity
		'
		Me.colQuantity.FieldName = "Quantity"
		Me.colQuantity.Name = "colQuantity"
		Me.colQuantity.OptionsColumn.ReadOnly = True
		Me.colQuantity.Visible = True
		Me.colQuantity.VisibleIndex = 3
		'
		'colPriceGroup
		'
		Me.colPriceGroup.FieldName = "PriceGroup"
		Me.colPriceGroup.Name = "colPriceGroup"
		Me.colPriceGroup.OptionsColumn.ReadOnly = True
		Me.colPriceGroup.Visible = True
		Me.colPriceGroup.VisibleIndex = 4
		'
		'colState
		'
		Me.colState.FieldName = "State"
		Me.colState.Name = "colState"
		Me.colState.OptionsColumn.ReadOnly = True
		Me.colState.Visible = True
		Me.colState.VisibleIndex = 5
		'
		'SplitContainerControl1
		'
		Me.SplitContainerControl1.Collapsed = True
		Me.SplitContainerControl1.CollapsePanel = DevExpress.XtraEditors.SplitCollapsePanel.Panel2
		Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainerControl1.Horizontal = False
		Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainerControl1.Name = "SplitContainerControl1"
		Me.SplitContainerControl1.Panel1.Controls.Add(Me.GridControlQuoteLines)
		Me.SplitContainerControl1.Panel1.Padding = New System.Windows.Forms.Padding(6)
		Me.SplitContainerControl1.Panel1.Text = "Panel1"
		Me.SplitContainerControl1.Panel2.Controls.Add(Me.MemoEditTechnicalDataText)
		Me.SplitContainerControl1.Panel2.Padding = New System.Windows.Forms.Padding(6)
		Me.SplitContainerControl1.Panel2.Text = "Panel2"
		Me.SplitContainerControl1.Size = New System.Drawing.Size(642, 415)
		Me.SplitContainerControl1.SplitterPosition = 188
		Me.SplitContainerControl1.TabIndex = 2
		Me.SplitContainerControl1.Text = "SplitContainerControl1"
		'
		'MemoEditTechnicalDataText
		'
		Me.MemoEditTechnicalDataText.Dock = System.Windows.Forms.DockStyle.Fill
		Me.MemoEditTechnicalDataText.Enabled = False
		Me.MemoEditTechnicalDataText.Location = New System.Drawing.Point(6, 6)
		Me.MemoEditTechnicalDataText.Name = "MemoEditTechnicalDataText"
		Me.MemoEditTechnicalDataText.Properties.Appearance.Font = New System.Drawing.Font("Courier New", 8.25!)
		Me.MemoEditTechnicalDataText.Properties.Appearance.Options.UseFont = True
		Me.MemoEditTechnicalDataText.Size = New System.Drawing.Size(0, 0)
		Me.MemoEditTechnicalDataText.TabIndex = 0
		'
		'QuotationExportForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.SimpleButtonCancel
		Me.ClientSize = New System.Drawing.Size(642, 461)
		Me.Controls.Add(Me.SplitContainerControl1)
		Me.Controls.Add(Me.PanelControlButtons)
		Me.Name = "QuotationExportForm"
		Me.Text = "QuotationExportForm"
		CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PanelControlButtons.ResumeLayout(False)
		CType(Me.GridControlQuoteLines, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GridViewQuoteLines, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainerControl1.ResumeLayout(False)
		CType(Me.MemoEditTechnicalDataText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents PanelControlButtons As DevExpress.XtraEditors.PanelControl
	Friend WithEvents SimpleButtonExport As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents SimpleButtonCancel As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents GridControlQuoteLines As DevExpress.XtraGrid.GridControl
	Friend WithEvents GridViewQuoteLines As DevExpress.XtraGrid.Views.Grid.GridView
	Friend WithEvents colPositionTitle As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents colUnitPrice As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents colQuantity As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents colPriceGroup As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
	Friend WithEvents MemoEditTechnicalDataText As DevExpress.XtraEditors.MemoEdit
	Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager
	Friend WithEvents colOrdercodePresentation As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents colState As DevExpress.XtraGrid.Columns.GridColumn
End Class
