<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpecialDimensionFilterInputControl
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
        Me.constructionGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.constructionRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dimensionGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.plaitHeightGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.volumeflowGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.airvolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.heightInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.widthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.plaitheightInputControl = New CYSADEX.Productgroup.FilterExt.FilterComboBoxControl()
        CType(Me.constructionGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.constructionGroupControl.SuspendLayout()
        CType(Me.constructionRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dimensionGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dimensionGroupControl.SuspendLayout()
        CType(Me.plaitHeightGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plaitHeightGroupControl.SuspendLayout()
        CType(Me.volumeflowGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.volumeflowGroupControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'constructionGroupControl
        '
        Me.constructionGroupControl.Controls.Add(Me.constructionRadioGroup)
        Me.constructionGroupControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.constructionGroupControl.Location = New System.Drawing.Point(0, 0)
        Me.constructionGroupControl.Name = "constructionGroupControl"
        Me.constructionGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.constructionGroupControl.Size = New System.Drawing.Size(635, 78)
        Me.constructionGroupControl.TabIndex = 1
        Me.constructionGroupControl.Text = "Construction"
        '
        'constructionRadioGroup
        '
        Me.constructionRadioGroup.AutoSizeInLayoutControl = True
        Me.constructionRadioGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.constructionRadioGroup.Location = New System.Drawing.Point(6, 25)
        Me.constructionRadioGroup.Name = "constructionRadioGroup"
        Me.constructionRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.constructionRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.constructionRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.constructionRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Aluminium profile"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "MDF")})
        Me.constructionRadioGroup.Size = New System.Drawing.Size(623, 47)
        Me.constructionRadioGroup.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(0, 78)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(635, 6)
        Me.Panel1.TabIndex = 3
        '
        'dimensionGroupControl
        '
        Me.dimensionGroupControl.AutoSize = True
        Me.dimensionGroupControl.Controls.Add(Me.heightInputControl)
        Me.dimensionGroupControl.Controls.Add(Me.widthInputControl)
        Me.dimensionGroupControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.dimensionGroupControl.Location = New System.Drawing.Point(0, 84)
        Me.dimensionGroupControl.Name = "dimensionGroupControl"
        Me.dimensionGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.dimensionGroupControl.Size = New System.Drawing.Size(635, 79)
        Me.dimensionGroupControl.TabIndex = 17
        Me.dimensionGroupControl.Text = "Dimension"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Enabled = False
        Me.Panel2.Location = New System.Drawing.Point(0, 163)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(635, 6)
        Me.Panel2.TabIndex = 18
        '
        'plaitHeightGroupControl
        '
        Me.plaitHeightGroupControl.Controls.Add(Me.plaitheightInputControl)
        Me.plaitHeightGroupControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.plaitHeightGroupControl.Location = New System.Drawing.Point(0, 169)
        Me.plaitHeightGroupControl.Name = "plaitHeightGroupControl"
        Me.plaitHeightGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.plaitHeightGroupControl.Size = New System.Drawing.Size(635, 53)
        Me.plaitHeightGroupControl.TabIndex = 19
        Me.plaitHeightGroupControl.Text = "Plait height"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Enabled = False
        Me.Panel3.Location = New System.Drawing.Point(0, 222)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(635, 6)
        Me.Panel3.TabIndex = 20
        '
        'volumeflowGroupControl
        '
        Me.volumeflowGroupControl.AutoSize = True
        Me.volumeflowGroupControl.Controls.Add(Me.airvolumeflowInputControl)
        Me.volumeflowGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.volumeflowGroupControl.Location = New System.Drawing.Point(0, 228)
        Me.volumeflowGroupControl.Name = "volumeflowGroupControl"
        Me.volumeflowGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.volumeflowGroupControl.Size = New System.Drawing.Size(635, 64)
        Me.volumeflowGroupControl.TabIndex = 21
        Me.volumeflowGroupControl.Text = "Volume flow"
        '
        'airvolumeflowInputControl
        '
        Me.airvolumeflowInputControl.CommentID = ""
        Me.airvolumeflowInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.airvolumeflowInputControl.InputWidth = 60.0!
        Me.airvolumeflowInputControl.LabelID = "Air volume flow"
        Me.airvolumeflowInputControl.LabelWidth = 120.0!
        Me.airvolumeflowInputControl.Location = New System.Drawing.Point(6, 25)
        Me.airvolumeflowInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.airvolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.airvolumeflowInputControl.MaxValue = 5000.0R
        Me.airvolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.airvolumeflowInputControl.MinValue = CType(0, Long)
        Me.airvolumeflowInputControl.Name = "airvolumeflowInputControl"
        Me.airvolumeflowInputControl.RangeWidth = 120.0!
        Me.airvolumeflowInputControl.Size = New System.Drawing.Size(623, 24)
        Me.airvolumeflowInputControl.StandardValues = Nothing
        Me.airvolumeflowInputControl.StandardValuesExclusive = False
        Me.airvolumeflowInputControl.TabIndex = 6
        Me.airvolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.airvolumeflowInputControl.Tooltip = ""
        Me.airvolumeflowInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.airvolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.AirVolumeflow
        Me.airvolumeflowInputControl.UnitWidth = 40.0!
        '
        'heightInputControl
        '
        Me.heightInputControl.CommentID = ""
        Me.heightInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.heightInputControl.InputWidth = 60.0!
        Me.heightInputControl.LabelID = "Height"
        Me.heightInputControl.LabelWidth = 120.0!
        Me.heightInputControl.Location = New System.Drawing.Point(6, 49)
        Me.heightInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.heightInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.heightInputControl.MaxValue = 1.8R
        Me.heightInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.heightInputControl.MinValue = CType(0, Long)
        Me.heightInputControl.Name = "heightInputControl"
        Me.heightInputControl.RangeWidth = 120.0!
        Me.heightInputControl.Size = New System.Drawing.Size(623, 24)
        Me.heightInputControl.StandardValues = Nothing
        Me.heightInputControl.StandardValuesExclusive = False
        Me.heightInputControl.TabIndex = 7
        Me.heightInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.heightInputControl.Tooltip = ""
        Me.heightInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.heightInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Additive11
        Me.heightInputControl.UnitWidth = 40.0!
        '
        'widthInputControl
        '
        Me.widthInputControl.CommentID = ""
        Me.widthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.widthInputControl.InputWidth = 60.0!
        Me.widthInputControl.LabelID = "Width"
        Me.widthInputControl.LabelWidth = 120.0!
        Me.widthInputControl.Location = New System.Drawing.Point(6, 25)
        Me.widthInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.widthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.widthInputControl.MaxValue = 1.8R
        Me.widthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.widthInputControl.MinValue = CType(0, Long)
        Me.widthInputControl.Name = "widthInputControl"
        Me.widthInputControl.RangeWidth = 120.0!
        Me.widthInputControl.Size = New System.Drawing.Size(623, 24)
        Me.widthInputControl.StandardValues = Nothing
        Me.widthInputControl.StandardValuesExclusive = False
        Me.widthInputControl.TabIndex = 6
        Me.widthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.widthInputControl.Tooltip = ""
        Me.widthInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.widthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Additive11
        Me.widthInputControl.UnitWidth = 40.0!
        '
        'plaitheightInputControl
        '
        Me.plaitheightInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.plaitheightInputControl.InputWidth = 60.0!
        Me.plaitheightInputControl.LabelID = "Plait height"
        Me.plaitheightInputControl.LabelWidth = 120.0!
        Me.plaitheightInputControl.Location = New System.Drawing.Point(6, 25)
        Me.plaitheightInputControl.Name = "plaitheightInputControl"
        Me.plaitheightInputControl.RangeText = ""
        Me.plaitheightInputControl.Size = New System.Drawing.Size(623, 22)
        Me.plaitheightInputControl.StandardValues = New Double() {0.05R, 0.058R, 0.07R, 0.08R, 0.09R, 0.12R}
        Me.plaitheightInputControl.TabIndex = 0
        Me.plaitheightInputControl.UnitWidth = 40.0!
        '
        'SpecialDimensionFilterInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.volumeflowGroupControl)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.plaitHeightGroupControl)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.dimensionGroupControl)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.constructionGroupControl)
        Me.Name = "SpecialDimensionFilterInputControl"
        Me.Size = New System.Drawing.Size(635, 292)
        CType(Me.constructionGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.constructionGroupControl.ResumeLayout(False)
        CType(Me.constructionRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dimensionGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dimensionGroupControl.ResumeLayout(False)
        CType(Me.plaitHeightGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.plaitHeightGroupControl.ResumeLayout(False)
        CType(Me.volumeflowGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.volumeflowGroupControl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents constructionGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents constructionRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents Panel1 As Panel
    Friend WithEvents dimensionGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents heightInputControl As Core.Forms.InputControl
    Friend WithEvents widthInputControl As Core.Forms.InputControl
    Friend WithEvents Panel2 As Panel
    Friend WithEvents plaitHeightGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Panel3 As Panel
    Friend WithEvents volumeflowGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents airvolumeflowInputControl As Core.Forms.InputControl
    Friend WithEvents plaitheightInputControl As Productgroup.FilterExt.FilterComboBoxControl

End Class
