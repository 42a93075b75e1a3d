Namespace Controls.ContentPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductPanel
    Inherits CysadexPanelBase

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
        Me.pnlContent = New DevExpress.XtraEditors.PanelControl()
        Me.tabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.productTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.accessoriesTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.AccessoriesPanel1 = New CYSADEX.Core.Forms.AccessoriesPanel()
        Me.vdiTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.vdiControl = New CYSADEX.Core.Forms.Controls.Vdi.VdiControl()
        Me.specificationTextTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.specificationTextControl = New CYSADEX.Core.Forms.Controls.ContentPanels.SpecificationTextControl()
        Me.priceTableControl = New CYSADEX.Core.Forms.Controls.ContentPanels.PriceTableControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.accessoryControl = New DevExpress.XtraEditors.GroupControl()
        Me.ordercodeGroup = New DevExpress.XtraEditors.GroupControl()
        Me.tlpOC_ActionButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.orderCodePanel = New DevExpress.XtraEditors.GroupControl()
        Me.actionButtons = New CYSADEX.Core.Forms.ActionButtonsPosition()
        CType(Me.pnlContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl.SuspendLayout()
        Me.accessoriesTabPage.SuspendLayout()
        Me.vdiTabPage.SuspendLayout()
        Me.specificationTextTabPage.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.accessoryControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ordercodeGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ordercodeGroup.SuspendLayout()
        Me.tlpOC_ActionButtons.SuspendLayout()
        CType(Me.orderCodePanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlContent.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.pnlContent.Appearance.Options.UseBackColor = True
        Me.pnlContent.Appearance.Options.UseBorderColor = True
        Me.pnlContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlContent.Controls.Add(Me.tabControl)
        Me.pnlContent.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.pnlContent.Size = New System.Drawing.Size(1021, 609)
        Me.pnlContent.TabIndex = 0
        '
        'tabControl
        '
        Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControl.Location = New System.Drawing.Point(10, 84)
        Me.tabControl.LookAndFeel.SkinName = "Blue"
        Me.tabControl.Name = "tabControl"
        Me.tabControl.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.tabControl.SelectedTabPage = Me.productTabPage
        Me.tabControl.Size = New System.Drawing.Size(1001, 523)
        Me.tabControl.TabIndex = 20
        Me.tabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.productTabPage, Me.accessoriesTabPage, Me.vdiTabPage, Me.specificationTextTabPage})
        '
        'productTabPage
        '
        Me.productTabPage.Name = "productTabPage"
        Me.productTabPage.Padding = New System.Windows.Forms.Padding(5)
        Me.productTabPage.Size = New System.Drawing.Size(995, 495)
        Me.productTabPage.Text = "Produktauswahl"
        '
        'accessoriesTabPage
        '
        Me.accessoriesTabPage.Controls.Add(Me.AccessoriesPanel1)
        Me.accessoriesTabPage.Name = "accessoriesTabPage"
        Me.accessoriesTabPage.Size = New System.Drawing.Size(995, 495)
        Me.accessoriesTabPage.Text = "Zubehör"
        '
        'AccessoriesPanel1
        '
        Me.AccessoriesPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccessoriesPanel1.Location = New System.Drawing.Point(0, 0)
        Me.AccessoriesPanel1.Name = "AccessoriesPanel1"
        Me.AccessoriesPanel1.Size = New System.Drawing.Size(995, 495)
        Me.AccessoriesPanel1.TabIndex = 0
        '
        'vdiTabPage
        '
        Me.vdiTabPage.Controls.Add(Me.vdiControl)
        Me.vdiTabPage.Name = "vdiTabPage"
        Me.vdiTabPage.Padding = New System.Windows.Forms.Padding(8)
        Me.vdiTabPage.Size = New System.Drawing.Size(995, 495)
        Me.vdiTabPage.Text = "Zeichnung"
        '
        'vdiControl
        '
        Me.vdiControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdiControl.Location = New System.Drawing.Point(8, 8)
        Me.vdiControl.Name = "vdiControl"
        Me.vdiControl.Size = New System.Drawing.Size(979, 479)
        Me.vdiControl.TabIndex = 0
        '
        'specificationTextTabPage
        '
        Me.specificationTextTabPage.Controls.Add(Me.TableLayoutPanel2)
        Me.specificationTextTabPage.Name = "specificationTextTabPage"
        Me.specificationTextTabPage.Padding = New System.Windows.Forms.Padding(4, 4, 1, 4)
        Me.specificationTextTabPage.Size = New System.Drawing.Size(995, 495)
        Me.specificationTextTabPage.Text = "Bestelldetails"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.specificationTextControl, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.priceTableControl, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(990, 487)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'specificationTextControl
        '
        Me.specificationTextControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.specificationTextControl.Location = New System.Drawing.Point(3, 3)
        Me.specificationTextControl.Name = "specificationTextControl"
        Me.specificationTextControl.Size = New System.Drawing.Size(984, 455)
        Me.specificationTextControl.TabIndex = 4
        '
        'priceTableControl
        '
        Me.priceTableControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.priceTableControl.Location = New System.Drawing.Point(3, 464)
        Me.priceTableControl.MaximumSize = New System.Drawing.Size(0, 20)
        Me.priceTableControl.MinimumSize = New System.Drawing.Size(0, 20)
        Me.priceTableControl.Name = "priceTableControl"
        Me.priceTableControl.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.priceTableControl.Size = New System.Drawing.Size(984, 20)
        Me.priceTableControl.TabIndex = 5
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.accessoryControl, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ordercodeGroup, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1001, 74)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'accessoryControl
        '
        Me.accessoryControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.accessoryControl.Location = New System.Drawing.Point(791, 3)
        Me.accessoryControl.Name = "accessoryControl"
        Me.accessoryControl.Padding = New System.Windows.Forms.Padding(8)
        Me.accessoryControl.Size = New System.Drawing.Size(207, 60)
        Me.accessoryControl.TabIndex = 10
        Me.accessoryControl.TabStop = True
        Me.accessoryControl.Text = "Zubehör"
        '
        'ordercodeGroup
        '
        Me.ordercodeGroup.Controls.Add(Me.tlpOC_ActionButtons)
        Me.ordercodeGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ordercodeGroup.Location = New System.Drawing.Point(3, 3)
        Me.ordercodeGroup.Name = "ordercodeGroup"
        Me.ordercodeGroup.Size = New System.Drawing.Size(782, 60)
        Me.ordercodeGroup.TabIndex = 1
        Me.ordercodeGroup.TabStop = True
        Me.ordercodeGroup.Text = "Bestellschlüssel (Anklicken zum Ändern)"
        '
        'tlpOC_ActionButtons
        '
        Me.tlpOC_ActionButtons.ColumnCount = 2
        Me.tlpOC_ActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOC_ActionButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOC_ActionButtons.Controls.Add(Me.orderCodePanel, 0, 0)
        Me.tlpOC_ActionButtons.Controls.Add(Me.actionButtons, 1, 0)
        Me.tlpOC_ActionButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpOC_ActionButtons.Location = New System.Drawing.Point(2, 21)
        Me.tlpOC_ActionButtons.Name = "tlpOC_ActionButtons"
        Me.tlpOC_ActionButtons.RowCount = 1
        Me.tlpOC_ActionButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOC_ActionButtons.Size = New System.Drawing.Size(778, 37)
        Me.tlpOC_ActionButtons.TabIndex = 0
        '
        'orderCodePanel
        '
        Me.orderCodePanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.orderCodePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.orderCodePanel.Location = New System.Drawing.Point(3, 3)
        Me.orderCodePanel.Name = "orderCodePanel"
        Me.orderCodePanel.Padding = New System.Windows.Forms.Padding(4)
        Me.orderCodePanel.Size = New System.Drawing.Size(720, 31)
        Me.orderCodePanel.TabIndex = 2
        Me.orderCodePanel.TabStop = True
        '
        'actionButtons
        '
        Me.actionButtons.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.actionButtons.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.actionButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionButtons.AvailableActions = CYSADEX.Core.Forms.ActionButtons.ButtonActions.CatalogMode
        Me.actionButtons.Location = New System.Drawing.Point(729, 8)
        Me.actionButtons.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.actionButtons.Name = "actionButtons"
        Me.actionButtons.Size = New System.Drawing.Size(46, 23)
        Me.actionButtons.TabIndex = 3
        Me.actionButtons.TabStop = False
        '
        'ProductPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlContent)
        Me.Name = "ProductPanel"
        Me.Size = New System.Drawing.Size(1021, 609)
        CType(Me.pnlContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl.ResumeLayout(False)
        Me.accessoriesTabPage.ResumeLayout(False)
        Me.vdiTabPage.ResumeLayout(False)
        Me.specificationTextTabPage.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.accessoryControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ordercodeGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ordercodeGroup.ResumeLayout(False)
        Me.tlpOC_ActionButtons.ResumeLayout(False)
        CType(Me.orderCodePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlContent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents productTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents vdiTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents orderCodePanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents accessoryControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents specificationTextTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents priceTableControl As PriceTableControl
    Friend WithEvents specificationTextControl As SpecificationTextControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents actionButtons As ActionButtonsPosition
    Friend WithEvents ordercodeGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents tlpOC_ActionButtons As TableLayoutPanel
    Friend WithEvents accessoriesTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AccessoriesPanel1 As AccessoriesPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Public WithEvents vdiControl As Vdi.VdiControl


End Class
End Namespace
