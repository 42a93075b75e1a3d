Namespace Services
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FreeProductControl
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            Cleanup()
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    ' Wichtig: Die folgende Prozedur ist für den Designer erforderlich.
    ' Sie können sie mit dem Windows Form-Designer ändern.  
    ' Das Codeverfahren mit dem Code-Editor nicht ändern. 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.priceGroupLabel = New DevExpress.XtraEditors.LabelControl
        Me.priceGroupTextEdit = New DevExpress.XtraEditors.TextEdit
        Me.orderCodeLabel = New DevExpress.XtraEditors.LabelControl
        Me.orderCodeTextEdit = New DevExpress.XtraEditors.TextEdit
        Me.priceLabel = New DevExpress.XtraEditors.LabelControl
        Me.priceTextEdit = New DevExpress.XtraEditors.TextEdit
        Me.eurPriceLabelControl = New DevExpress.XtraEditors.LabelControl
        Me.totalLabel = New DevExpress.XtraEditors.LabelControl
        Me.eurTotalLabelControl = New DevExpress.XtraEditors.LabelControl
        Me.totalTextEdit = New DevExpress.XtraEditors.TextEdit
        Me.quantityLabel = New DevExpress.XtraEditors.LabelControl
        Me.quantityTextEdit = New DevExpress.XtraEditors.TextEdit
        Me.panelControl = New DevExpress.XtraEditors.PanelControl
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl
        Me.DescriptionMemoEdit = New DevExpress.XtraEditors.MemoEdit
        CType(Me.priceGroupTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.orderCodeTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.priceTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.totalTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.quantityTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panelControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelControl.SuspendLayout()
        CType(Me.DescriptionMemoEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'priceGroupLabel
        '
        Me.priceGroupLabel.Location = New System.Drawing.Point(18, 149)
        Me.priceGroupLabel.Name = "priceGroupLabel"
        Me.priceGroupLabel.Size = New System.Drawing.Size(107, 13)
        Me.priceGroupLabel.TabIndex = 12
        Me.priceGroupLabel.Text = "Preisliste/Preisgruppe:"
        '
        'priceGroupTextEdit
        '
        Me.priceGroupTextEdit.Location = New System.Drawing.Point(164, 145)
        Me.priceGroupTextEdit.Name = "priceGroupTextEdit"
        Me.priceGroupTextEdit.Size = New System.Drawing.Size(511, 20)
        Me.priceGroupTextEdit.TabIndex = 13
        '
        'orderCodeLabel
        '
        Me.orderCodeLabel.Location = New System.Drawing.Point(18, 23)
        Me.orderCodeLabel.Name = "orderCodeLabel"
        Me.orderCodeLabel.Size = New System.Drawing.Size(60, 13)
        Me.orderCodeLabel.TabIndex = 0
        Me.orderCodeLabel.Text = "Order Code:"
        '
        'orderCodeTextEdit
        '
        Me.orderCodeTextEdit.Location = New System.Drawing.Point(164, 22)
        Me.orderCodeTextEdit.Name = "orderCodeTextEdit"
        Me.orderCodeTextEdit.Size = New System.Drawing.Size(511, 20)
        Me.orderCodeTextEdit.TabIndex = 1
        '
        'priceLabel
        '
        Me.priceLabel.Location = New System.Drawing.Point(18, 90)
        Me.priceLabel.Name = "priceLabel"
        Me.priceLabel.Size = New System.Drawing.Size(27, 13)
        Me.priceLabel.TabIndex = 4
        Me.priceLabel.Text = "Price:"
        '
        'priceTextEdit
        '
        Me.priceTextEdit.Location = New System.Drawing.Point(164, 90)
        Me.priceTextEdit.Name = "priceTextEdit"
        Me.priceTextEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.priceTextEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.priceTextEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.priceTextEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.priceTextEdit.Properties.Mask.EditMask = "n2"
        Me.priceTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.priceTextEdit.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.priceTextEdit.Size = New System.Drawing.Size(96, 20)
        Me.priceTextEdit.TabIndex = 5
        '
        'eurPriceLabelControl
        '
        Me.eurPriceLabelControl.Location = New System.Drawing.Point(275, 90)
        Me.eurPriceLabelControl.Name = "eurPriceLabelControl"
        Me.eurPriceLabelControl.Size = New System.Drawing.Size(20, 13)
        Me.eurPriceLabelControl.TabIndex = 6
        Me.eurPriceLabelControl.Text = "EUR"
        '
        'totalLabel
        '
        Me.totalLabel.Location = New System.Drawing.Point(18, 118)
        Me.totalLabel.Name = "totalLabel"
        Me.totalLabel.Size = New System.Drawing.Size(28, 13)
        Me.totalLabel.TabIndex = 7
        Me.totalLabel.Text = "Total:"
        '
        'eurTotalLabelControl
        '
        Me.eurTotalLabelControl.Location = New System.Drawing.Point(275, 118)
        Me.eurTotalLabelControl.Name = "eurTotalLabelControl"
        Me.eurTotalLabelControl.Size = New System.Drawing.Size(20, 13)
        Me.eurTotalLabelControl.TabIndex = 9
        Me.eurTotalLabelControl.Text = "EUR"
        '
        'totalTextEdit
        '
        Me.totalTextEdit.Location = New System.Drawing.Point(164, 117)
        Me.totalTextEdit.Name = "totalTextEdit"
        Me.totalTextEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.totalTextEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.totalTextEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.totalTextEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.totalTextEdit.Properties.Mask.EditMask = "n2"
        Me.totalTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.totalTextEdit.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.totalTextEdit.Properties.ReadOnly = True
        Me.totalTextEdit.Size = New System.Drawing.Size(96, 20)
        Me.totalTextEdit.TabIndex = 8
        '
        'quantityLabel
        '
        Me.quantityLabel.Location = New System.Drawing.Point(18, 51)
        Me.quantityLabel.Name = "quantityLabel"
        Me.quantityLabel.Size = New System.Drawing.Size(46, 13)
        Me.quantityLabel.TabIndex = 2
        Me.quantityLabel.Text = "Quantity:"
        '
        'quantityTextEdit
        '
        Me.quantityTextEdit.Location = New System.Drawing.Point(164, 50)
        Me.quantityTextEdit.Name = "quantityTextEdit"
        Me.quantityTextEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.quantityTextEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.quantityTextEdit.Properties.Mask.EditMask = "n0"
        Me.quantityTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.quantityTextEdit.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.quantityTextEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.quantityTextEdit.Size = New System.Drawing.Size(96, 20)
        Me.quantityTextEdit.TabIndex = 3
        '
        'panelControl
        '
        Me.panelControl.Controls.Add(Me.DescriptionLabel)
        Me.panelControl.Controls.Add(Me.orderCodeTextEdit)
        Me.panelControl.Controls.Add(Me.priceGroupLabel)
        Me.panelControl.Controls.Add(Me.orderCodeLabel)
        Me.panelControl.Controls.Add(Me.priceGroupTextEdit)
        Me.panelControl.Controls.Add(Me.totalTextEdit)
        Me.panelControl.Controls.Add(Me.eurTotalLabelControl)
        Me.panelControl.Controls.Add(Me.quantityTextEdit)
        Me.panelControl.Controls.Add(Me.priceLabel)
        Me.panelControl.Controls.Add(Me.priceTextEdit)
        Me.panelControl.Controls.Add(Me.eurPriceLabelControl)
        Me.panelControl.Controls.Add(Me.totalLabel)
        Me.panelControl.Controls.Add(Me.quantityLabel)
        Me.panelControl.Controls.Add(Me.DescriptionMemoEdit)
        Me.panelControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelControl.Location = New System.Drawing.Point(0, 0)
        Me.panelControl.Name = "panelControl"
        Me.panelControl.Size = New System.Drawing.Size(691, 671)
        Me.panelControl.TabIndex = 14
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Location = New System.Drawing.Point(18, 179)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(107, 13)
        Me.DescriptionLabel.TabIndex = 14
        Me.DescriptionLabel.Text = "Preisliste/Preisgruppe:"
        Me.DescriptionLabel.Visible = False
        '
        'DescriptionMemoEdit
        '
        Me.DescriptionMemoEdit.Location = New System.Drawing.Point(164, 176)
        Me.DescriptionMemoEdit.Name = "DescriptionMemoEdit"
        Me.DescriptionMemoEdit.Size = New System.Drawing.Size(511, 481)
        Me.DescriptionMemoEdit.TabIndex = 15
        Me.DescriptionMemoEdit.Visible = False
        '
        'FreeProductControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panelControl)
        Me.Name = "FreeProductControl"
        Me.Size = New System.Drawing.Size(691, 671)
        CType(Me.priceGroupTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.orderCodeTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.priceTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.totalTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.quantityTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panelControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelControl.ResumeLayout(False)
        Me.panelControl.PerformLayout()
        CType(Me.DescriptionMemoEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents priceGroupLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents priceGroupTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents orderCodeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents orderCodeTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents priceLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents priceTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents eurPriceLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents totalLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents eurTotalLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents totalTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents quantityLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents quantityTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents panelControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionMemoEdit As DevExpress.XtraEditors.MemoEdit
End Class
End Namespace
