<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErpExportHeaderControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpErpExportHeaderControl = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSelectSavedColor = New System.Windows.Forms.Button()
        Me.txtExportFile = New DevExpress.XtraEditors.TextEdit()
        Me.txtProjectName = New DevExpress.XtraEditors.TextEdit()
        Me.lblExportFile = New DevExpress.XtraEditors.LabelControl()
        Me.lblProjectName = New DevExpress.XtraEditors.LabelControl()
        Me.cmdSelectExportFile = New DevExpress.XtraEditors.SimpleButton()
        Me.lblCellColors = New DevExpress.XtraEditors.LabelControl()
        Me.cmdSelectChangedColor = New System.Windows.Forms.Button()
        Me.OpenExportFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.CellColorDialog = New System.Windows.Forms.ColorDialog()
        Me.tlpErpExportHeaderControl.SuspendLayout()
        CType(Me.txtExportFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProjectName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpErpExportHeaderControl
        '
        Me.tlpErpExportHeaderControl.AutoSize = True
        Me.tlpErpExportHeaderControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpErpExportHeaderControl.ColumnCount = 6
        Me.tlpErpExportHeaderControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpErpExportHeaderControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpErpExportHeaderControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpErpExportHeaderControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpErpExportHeaderControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpErpExportHeaderControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpErpExportHeaderControl.Controls.Add(Me.cmdSelectSavedColor, 4, 0)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.txtExportFile, 1, 1)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.txtProjectName, 1, 0)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.lblExportFile, 0, 1)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.lblProjectName, 0, 0)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.cmdSelectExportFile, 5, 1)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.lblCellColors, 2, 0)
        Me.tlpErpExportHeaderControl.Controls.Add(Me.cmdSelectChangedColor, 3, 0)
        Me.tlpErpExportHeaderControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpErpExportHeaderControl.Location = New System.Drawing.Point(0, 0)
        Me.tlpErpExportHeaderControl.Name = "tlpErpExportHeaderControl"
        Me.tlpErpExportHeaderControl.RowCount = 2
        Me.tlpErpExportHeaderControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpErpExportHeaderControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpErpExportHeaderControl.Size = New System.Drawing.Size(578, 61)
        Me.tlpErpExportHeaderControl.TabIndex = 0
        '
        'cmdSelectSavedColor
        '
        Me.cmdSelectSavedColor.AutoSize = True
        Me.cmdSelectSavedColor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdSelectSavedColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSelectSavedColor.Location = New System.Drawing.Point(469, 3)
        Me.cmdSelectSavedColor.Name = "cmdSelectSavedColor"
        Me.cmdSelectSavedColor.Size = New System.Drawing.Size(77, 24)
        Me.cmdSelectSavedColor.TabIndex = 12
        Me.cmdSelectSavedColor.Text = "Saved Color"
        Me.cmdSelectSavedColor.UseVisualStyleBackColor = True
        '
        'txtExportFile
        '
        Me.tlpErpExportHeaderControl.SetColumnSpan(Me.txtExportFile, 4)
        Me.txtExportFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtExportFile.Location = New System.Drawing.Point(93, 33)
        Me.txtExportFile.Name = "txtExportFile"
        Me.txtExportFile.Properties.ReadOnly = True
        Me.txtExportFile.Size = New System.Drawing.Size(453, 20)
        Me.txtExportFile.TabIndex = 3
        '
        'txtProjectName
        '
        Me.txtProjectName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtProjectName.Location = New System.Drawing.Point(93, 3)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Properties.Mask.EditMask = "[A-Za-z0-9]{9}"
        Me.txtProjectName.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txtProjectName.Size = New System.Drawing.Size(209, 20)
        Me.txtProjectName.TabIndex = 2
        '
        'lblExportFile
        '
        Me.lblExportFile.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblExportFile.Location = New System.Drawing.Point(3, 33)
        Me.lblExportFile.Name = "lblExportFile"
        Me.lblExportFile.Size = New System.Drawing.Size(56, 13)
        Me.lblExportFile.TabIndex = 1
        Me.lblExportFile.Text = "Exportdatei"
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblProjectName.Location = New System.Drawing.Point(3, 3)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(84, 13)
        Me.lblProjectName.TabIndex = 0
        Me.lblProjectName.Text = "Angebotsnummer"
        '
        'cmdSelectExportFile
        '
        Me.cmdSelectExportFile.AutoWidthInLayoutControl = True
        Me.cmdSelectExportFile.Location = New System.Drawing.Point(552, 33)
        Me.cmdSelectExportFile.MaximumSize = New System.Drawing.Size(23, 24)
        Me.cmdSelectExportFile.MinimumSize = New System.Drawing.Size(23, 24)
        Me.cmdSelectExportFile.Name = "cmdSelectExportFile"
        Me.cmdSelectExportFile.Size = New System.Drawing.Size(23, 24)
        Me.cmdSelectExportFile.TabIndex = 5
        Me.cmdSelectExportFile.Text = "..."
        '
        'lblCellColors
        '
        Me.lblCellColors.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblCellColors.Location = New System.Drawing.Point(308, 3)
        Me.lblCellColors.Name = "lblCellColors"
        Me.lblCellColors.Size = New System.Drawing.Size(60, 13)
        Me.lblCellColors.TabIndex = 10
        Me.lblCellColors.Text = "Zellenfarben"
        '
        'cmdSelectChangedColor
        '
        Me.cmdSelectChangedColor.AutoSize = True
        Me.cmdSelectChangedColor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdSelectChangedColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSelectChangedColor.Location = New System.Drawing.Point(374, 3)
        Me.cmdSelectChangedColor.Name = "cmdSelectChangedColor"
        Me.cmdSelectChangedColor.Size = New System.Drawing.Size(89, 24)
        Me.cmdSelectChangedColor.TabIndex = 11
        Me.cmdSelectChangedColor.Text = "Changed Color"
        Me.cmdSelectChangedColor.UseVisualStyleBackColor = True
        '
        'OpenExportFileDialog
        '
        Me.OpenExportFileDialog.FileName = "OpenFileDialog1"
        '
        'ErpExportHeaderControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpErpExportHeaderControl)
        Me.Name = "ErpExportHeaderControl"
        Me.Size = New System.Drawing.Size(578, 61)
        Me.tlpErpExportHeaderControl.ResumeLayout(False)
        Me.tlpErpExportHeaderControl.PerformLayout()
        CType(Me.txtExportFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProjectName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpErpExportHeaderControl As TableLayoutPanel
    Friend WithEvents lblProjectName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblExportFile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtProjectName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtExportFile As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCellColors As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmdSelectExportFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents OpenExportFileDialog As OpenFileDialog
    Friend WithEvents CellColorDialog As ColorDialog
    Friend WithEvents cmdSelectSavedColor As Button
    Friend WithEvents cmdSelectChangedColor As Button
End Class
