<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalousieInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        Me.RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.airVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.airVelocityCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.airVelocityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.constructionLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.constructionComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.angleLabel = New DevExpress.XtraEditors.LabelControl()
        Me.airVolumnflowCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.angleComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tableLayoutPanel.SuspendLayout()
        CType(Me.airVelocityCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.constructionComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.airVolumnflowCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.angleComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tableLayoutPanel
        '
        Me.tableLayoutPanel.AutoSize = True
        Me.tableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tableLayoutPanel.ColumnCount = 5
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 198.0!))
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tableLayoutPanel.Controls.Add(Me.airVolumeflowInputControl, 2, 0)
        Me.tableLayoutPanel.Controls.Add(Me.airVelocityCheckEdit, 0, 1)
        Me.tableLayoutPanel.Controls.Add(Me.airVelocityInputControl, 2, 1)
        Me.tableLayoutPanel.Controls.Add(Me.constructionLabelControl, 0, 2)
        Me.tableLayoutPanel.Controls.Add(Me.constructionComboBox, 2, 2)
        Me.tableLayoutPanel.Controls.Add(Me.angleLabel, 3, 2)
        Me.tableLayoutPanel.Controls.Add(Me.airVolumnflowCheckEdit, 0, 0)
        Me.tableLayoutPanel.Controls.Add(Me.angleComboBox, 4, 2)
        Me.tableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutPanel.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.tableLayoutPanel.MaximumSize = New System.Drawing.Size(850, 95)
        Me.tableLayoutPanel.Name = "tableLayoutPanel"
        Me.tableLayoutPanel.RowCount = 3
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutPanel.Size = New System.Drawing.Size(769, 95)
        Me.tableLayoutPanel.TabIndex = 2
        '
        'airVolumeflowInputControl
        '
        Me.airVolumeflowInputControl.CommentID = ""
        Me.airVolumeflowInputControl.CommentImage = Nothing
        Me.airVolumeflowInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.airVolumeflowInputControl.CustomDecimalPrecision = 0
        Me.airVolumeflowInputControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.airVolumeflowInputControl.ExtendedRangeMax = Nothing
        Me.airVolumeflowInputControl.ExtendedRangeMin = Nothing
        Me.airVolumeflowInputControl.InputWidth = 80.0!
        Me.airVolumeflowInputControl.LabelID = "Volumflow"
        Me.airVolumeflowInputControl.LabelIsVisible = False
        Me.airVolumeflowInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.airVolumeflowInputControl.LabelWidth = 0!
        Me.airVolumeflowInputControl.Location = New System.Drawing.Point(201, 3)
        Me.airVolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airVolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airVolumeflowInputControl.MinValue = 0.0R
        Me.airVolumeflowInputControl.Name = "airVolumeflowInputControl"
        Me.airVolumeflowInputControl.NoValueProvidedText = ""
        Me.airVolumeflowInputControl.RangeIsVisible = False
        Me.airVolumeflowInputControl.RangeWidth = 150.0!
        Me.airVolumeflowInputControl.Size = New System.Drawing.Size(192, 23)
        Me.airVolumeflowInputControl.SpezChar = ""
        Me.airVolumeflowInputControl.StandardValues = Nothing
        Me.airVolumeflowInputControl.StandardValuesExclusive = False
        Me.airVolumeflowInputControl.TabIndex = 4
        Me.airVolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.airVolumeflowInputControl.Tooltip = ""
        Me.airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Volumenstrom
        Me.airVolumeflowInputControl.UnitWidth = 30.0!
        '
        'airVelocityCheckEdit
        '
        Me.airVelocityCheckEdit.Location = New System.Drawing.Point(3, 32)
        Me.airVelocityCheckEdit.Name = "airVelocityCheckEdit"
        Me.airVelocityCheckEdit.Properties.Caption = "Luftgeschwindigkeit im Kanal"
        Me.airVelocityCheckEdit.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.airVelocityCheckEdit.Properties.RadioGroupIndex = 1
        Me.airVelocityCheckEdit.Size = New System.Drawing.Size(162, 19)
        Me.airVelocityCheckEdit.TabIndex = 7
        Me.airVelocityCheckEdit.TabStop = False
        '
        'airVelocityInputControl
        '
        Me.airVelocityInputControl.CommentID = ""
        Me.airVelocityInputControl.CommentImage = Nothing
        Me.airVelocityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.airVelocityInputControl.CustomDecimalPrecision = 1
        Me.airVelocityInputControl.ExtendedRangeMax = Nothing
        Me.airVelocityInputControl.ExtendedRangeMin = Nothing
        Me.airVelocityInputControl.InputWidth = 80.0!
        Me.airVelocityInputControl.LabelID = "Luftgeschwindigkeit im Kanal"
        Me.airVelocityInputControl.LabelIsVisible = False
        Me.airVelocityInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.airVelocityInputControl.LabelWidth = 0!
        Me.airVelocityInputControl.Location = New System.Drawing.Point(201, 32)
        Me.airVelocityInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airVelocityInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airVelocityInputControl.MinValue = 0.0R
        Me.airVelocityInputControl.Name = "airVelocityInputControl"
        Me.airVelocityInputControl.NoValueProvidedText = ""
        Me.airVelocityInputControl.RangeIsVisible = False
        Me.airVelocityInputControl.RangeWidth = 150.0!
        Me.airVelocityInputControl.Size = New System.Drawing.Size(192, 23)
        Me.airVelocityInputControl.SpezChar = ""
        Me.airVelocityInputControl.StandardValues = Nothing
        Me.airVelocityInputControl.StandardValuesExclusive = False
        Me.airVelocityInputControl.TabIndex = 5
        Me.airVelocityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.airVelocityInputControl.Tooltip = ""
        Me.airVelocityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Geschwindigkeit
        Me.airVelocityInputControl.UnitWidth = 30.0!
        '
        'constructionLabelControl
        '
        Me.constructionLabelControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.constructionLabelControl.Location = New System.Drawing.Point(23, 61)
        Me.constructionLabelControl.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.constructionLabelControl.Name = "constructionLabelControl"
        Me.constructionLabelControl.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.constructionLabelControl.Size = New System.Drawing.Size(46, 16)
        Me.constructionLabelControl.TabIndex = 13
        Me.constructionLabelControl.Text = "Einbauart"
        '
        'constructionComboBox
        '
        Me.constructionComboBox.Location = New System.Drawing.Point(206, 61)
        Me.constructionComboBox.Margin = New System.Windows.Forms.Padding(8, 3, 3, 5)
        Me.constructionComboBox.Name = "constructionComboBox"
        Me.constructionComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.constructionComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.constructionComboBox.Size = New System.Drawing.Size(160, 20)
        Me.constructionComboBox.TabIndex = 14
        '
        'angleLabel
        '
        Me.angleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.angleLabel.Location = New System.Drawing.Point(399, 61)
        Me.angleLabel.Name = "angleLabel"
        Me.angleLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.angleLabel.Size = New System.Drawing.Size(75, 16)
        Me.angleLabel.TabIndex = 11
        Me.angleLabel.Text = "Klappenstellung"
        '
        'airVolumnflowCheckEdit
        '
        Me.airVolumnflowCheckEdit.Location = New System.Drawing.Point(3, 3)
        Me.airVolumnflowCheckEdit.Name = "airVolumnflowCheckEdit"
        Me.airVolumnflowCheckEdit.Properties.Caption = "Volumenstrom"
        Me.airVolumnflowCheckEdit.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.airVolumnflowCheckEdit.Properties.RadioGroupIndex = 1
        Me.airVolumnflowCheckEdit.Size = New System.Drawing.Size(162, 19)
        Me.airVolumnflowCheckEdit.TabIndex = 6
        Me.airVolumnflowCheckEdit.TabStop = False
        '
        'angleComboBox
        '
        Me.angleComboBox.Location = New System.Drawing.Point(480, 61)
        Me.angleComboBox.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.angleComboBox.Name = "angleComboBox"
        Me.angleComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.angleComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.angleComboBox.Size = New System.Drawing.Size(105, 20)
        Me.angleComboBox.TabIndex = 12
        '
        'JalousieInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tableLayoutPanel)
        Me.MaximumSize = New System.Drawing.Size(850, 95)
        Me.MinimumSize = New System.Drawing.Size(600, 0)
        Me.Name = "JalousieInputControl"
        Me.Size = New System.Drawing.Size(769, 95)
        Me.tableLayoutPanel.ResumeLayout(False)
        Me.tableLayoutPanel.PerformLayout()
        CType(Me.airVelocityCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.constructionComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.airVolumnflowCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.angleComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents airVolumnflowCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents airVolumeflowInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents airVelocityCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents airVelocityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents angleLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents angleComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents constructionLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents constructionComboBox As DevExpress.XtraEditors.ComboBoxEdit

End Class
