<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirPropertyControl
	Inherits DevExpress.XtraEditors.XtraUserControl

	'UserControl overrides Dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
        airChangeRateCheckEdit = Nothing
        airVolumeFlowCheckEdit = Nothing
        coolingHeatingLoadCheckEdit = Nothing
        airChangeRateInputControl = Nothing
        airVolumFlowInputControl = Nothing
        coolingHeatingLoadInputControl = Nothing
        MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.tableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.airChangeRateCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.airChangeRateInputControl = New Core.Forms.InputControl()
        Me.airVolumeFlowCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.airVolumFlowInputControl = New Core.Forms.InputControl()
        Me.coolingHeatingLoadInputControl = New Core.Forms.InputControl()
        Me.coolingHeatingLoadCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.airVolumFlowLabel = New DevExpress.XtraEditors.LabelControl()
        Me.coolingHeatingLoadLabel = New DevExpress.XtraEditors.LabelControl()
        Me.airChangeRateLabel = New DevExpress.XtraEditors.LabelControl()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        Me.tableLayoutPanel.SuspendLayout()
        CType(Me.airChangeRateCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.airVolumeFlowCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.coolingHeatingLoadCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.tableLayoutPanel)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Padding = New System.Windows.Forms.Padding(8)
        Me.groupControl.Size = New System.Drawing.Size(570, 126)
        Me.groupControl.TabIndex = 3
        Me.groupControl.Text = "Luftwechsel, Volumenstrom, thermische Last"
        '
        'tableLayoutPanel
        '
        Me.tableLayoutPanel.AutoSize = True
        Me.tableLayoutPanel.ColumnCount = 3
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 404.0!))
        Me.tableLayoutPanel.Controls.Add(Me.airChangeRateCheckEdit, 0, 0)
        Me.tableLayoutPanel.Controls.Add(Me.airChangeRateInputControl, 2, 0)
        Me.tableLayoutPanel.Controls.Add(Me.airVolumeFlowCheckEdit, 0, 1)
        Me.tableLayoutPanel.Controls.Add(Me.airVolumFlowInputControl, 2, 1)
        Me.tableLayoutPanel.Controls.Add(Me.coolingHeatingLoadInputControl, 2, 2)
        Me.tableLayoutPanel.Controls.Add(Me.coolingHeatingLoadCheckEdit, 0, 2)
        Me.tableLayoutPanel.Controls.Add(Me.airVolumFlowLabel, 1, 1)
        Me.tableLayoutPanel.Controls.Add(Me.coolingHeatingLoadLabel, 1, 2)
        Me.tableLayoutPanel.Controls.Add(Me.airChangeRateLabel, 1, 0)
        Me.tableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.tableLayoutPanel.Location = New System.Drawing.Point(10, 29)
        Me.tableLayoutPanel.Name = "tableLayoutPanel"
        Me.tableLayoutPanel.RowCount = 3
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutPanel.Size = New System.Drawing.Size(550, 87)
        Me.tableLayoutPanel.TabIndex = 0
        '
        'airChangeRateCheckEdit
        '
        Me.airChangeRateCheckEdit.Location = New System.Drawing.Point(3, 3)
        Me.airChangeRateCheckEdit.Name = "airChangeRateCheckEdit"
        Me.airChangeRateCheckEdit.Properties.Caption = ""
        Me.airChangeRateCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.airChangeRateCheckEdit.Properties.RadioGroupIndex = 1
        Me.airChangeRateCheckEdit.Size = New System.Drawing.Size(18, 19)
        Me.airChangeRateCheckEdit.TabIndex = 5
        Me.airChangeRateCheckEdit.TabStop = False
        '
        'airChangeRateInputControl
        '
        Me.airChangeRateInputControl.CommentID = ""
        Me.airChangeRateInputControl.CommentImage = Nothing
        Me.airChangeRateInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.airChangeRateInputControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.airChangeRateInputControl.ExtendedRangeMax = Nothing
        Me.airChangeRateInputControl.ExtendedRangeMin = Nothing
        Me.airChangeRateInputControl.InputWidth = 80.0!
        Me.airChangeRateInputControl.LabelID = "Luftwechselrate"
        Me.airChangeRateInputControl.LabelIsVisible = False
        Me.airChangeRateInputControl.LabelWidth = 0!
        Me.airChangeRateInputControl.Location = New System.Drawing.Point(149, 3)
        Me.airChangeRateInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airChangeRateInputControl.MaxValue = 35.0R
        Me.airChangeRateInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airChangeRateInputControl.MinValue = 1.0R
        Me.airChangeRateInputControl.Name = "airChangeRateInputControl"
        Me.airChangeRateInputControl.RangeWidth = 120.0!
        Me.airChangeRateInputControl.Size = New System.Drawing.Size(396, 23)
        Me.airChangeRateInputControl.SpezChar = ""
        Me.airChangeRateInputControl.StandardValues = Nothing
        Me.airChangeRateInputControl.StandardValuesExclusive = False
        Me.airChangeRateInputControl.TabIndex = 1
        Me.airChangeRateInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.airChangeRateInputControl.Tooltip = ""
        Me.airChangeRateInputControl.Unit = Tools.Interchange.clsUnits.eUnit.PerHour
        Me.airChangeRateInputControl.UnitIsVisible = False
        Me.airChangeRateInputControl.UnitWidth = 50.0!
        '
        'airVolumeFlowCheckEdit
        '
        Me.airVolumeFlowCheckEdit.Location = New System.Drawing.Point(3, 32)
        Me.airVolumeFlowCheckEdit.Name = "airVolumeFlowCheckEdit"
        Me.airVolumeFlowCheckEdit.Properties.Caption = ""
        Me.airVolumeFlowCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.airVolumeFlowCheckEdit.Properties.RadioGroupIndex = 1
        Me.airVolumeFlowCheckEdit.Size = New System.Drawing.Size(18, 19)
        Me.airVolumeFlowCheckEdit.TabIndex = 6
        Me.airVolumeFlowCheckEdit.TabStop = False
        '
        'airVolumFlowInputControl
        '
        Me.airVolumFlowInputControl.CommentID = ""
        Me.airVolumFlowInputControl.CommentImage = Nothing
        Me.airVolumFlowInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.airVolumFlowInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.airVolumFlowInputControl.ExtendedRangeMax = Nothing
        Me.airVolumFlowInputControl.ExtendedRangeMin = Nothing
        Me.airVolumFlowInputControl.InputWidth = 80.0!
        Me.airVolumFlowInputControl.LabelID = "Volumenstrom"
        Me.airVolumFlowInputControl.LabelIsVisible = False
        Me.airVolumFlowInputControl.LabelWidth = 0!
        Me.airVolumFlowInputControl.Location = New System.Drawing.Point(149, 32)
        Me.airVolumFlowInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airVolumFlowInputControl.MaxValue = 2287.0R
        Me.airVolumFlowInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airVolumFlowInputControl.MinValue = 65.0R
        Me.airVolumFlowInputControl.Name = "airVolumFlowInputControl"
        Me.airVolumFlowInputControl.RangeWidth = 120.0!
        Me.airVolumFlowInputControl.Size = New System.Drawing.Size(398, 23)
        Me.airVolumFlowInputControl.SpezChar = ""
        Me.airVolumFlowInputControl.StandardValues = Nothing
        Me.airVolumFlowInputControl.StandardValuesExclusive = False
        Me.airVolumFlowInputControl.TabIndex = 2
        Me.airVolumFlowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.airVolumFlowInputControl.Tooltip = ""
        Me.airVolumFlowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.CubicMeterPerHour
        Me.airVolumFlowInputControl.UnitWidth = 50.0!
        '
        'coolingHeatingLoadInputControl
        '
        Me.coolingHeatingLoadInputControl.CommentID = ""
        Me.coolingHeatingLoadInputControl.CommentImage = Nothing
        Me.coolingHeatingLoadInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.coolingHeatingLoadInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.coolingHeatingLoadInputControl.ExtendedRangeMax = Nothing
        Me.coolingHeatingLoadInputControl.ExtendedRangeMin = Nothing
        Me.coolingHeatingLoadInputControl.InputWidth = 80.0!
        Me.coolingHeatingLoadInputControl.LabelID = "Kühl-/Wärmelast"
        Me.coolingHeatingLoadInputControl.LabelIsVisible = False
        Me.coolingHeatingLoadInputControl.LabelWidth = 0!
        Me.coolingHeatingLoadInputControl.Location = New System.Drawing.Point(149, 61)
        Me.coolingHeatingLoadInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.coolingHeatingLoadInputControl.MaxValue = 28.0R
        Me.coolingHeatingLoadInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.coolingHeatingLoadInputControl.MinValue = 14.0R
        Me.coolingHeatingLoadInputControl.Name = "coolingHeatingLoadInputControl"
        Me.coolingHeatingLoadInputControl.RangeWidth = 120.0!
        Me.coolingHeatingLoadInputControl.Size = New System.Drawing.Size(398, 23)
        Me.coolingHeatingLoadInputControl.SpezChar = ""
        Me.coolingHeatingLoadInputControl.StandardValues = Nothing
        Me.coolingHeatingLoadInputControl.StandardValuesExclusive = False
        Me.coolingHeatingLoadInputControl.TabIndex = 3
        Me.coolingHeatingLoadInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.coolingHeatingLoadInputControl.Tooltip = ""
        Me.coolingHeatingLoadInputControl.Unit = Tools.Interchange.clsUnits.eUnit.WattPerSquareMeter
        Me.coolingHeatingLoadInputControl.UnitWidth = 50.0!
        '
        'coolingHeatingLoadCheckEdit
        '
        Me.coolingHeatingLoadCheckEdit.Location = New System.Drawing.Point(3, 61)
        Me.coolingHeatingLoadCheckEdit.Name = "coolingHeatingLoadCheckEdit"
        Me.coolingHeatingLoadCheckEdit.Properties.Caption = ""
        Me.coolingHeatingLoadCheckEdit.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.coolingHeatingLoadCheckEdit.Properties.RadioGroupIndex = 1
        Me.coolingHeatingLoadCheckEdit.Size = New System.Drawing.Size(18, 19)
        Me.coolingHeatingLoadCheckEdit.TabIndex = 7
        Me.coolingHeatingLoadCheckEdit.TabStop = False
        '
        'airVolumFlowLabel
        '
        Me.airVolumFlowLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.airVolumFlowLabel.Location = New System.Drawing.Point(29, 32)
        Me.airVolumFlowLabel.Name = "airVolumFlowLabel"
        Me.airVolumFlowLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.airVolumFlowLabel.Size = New System.Drawing.Size(67, 16)
        Me.airVolumFlowLabel.TabIndex = 10
        Me.airVolumFlowLabel.Text = "Volumenstrom"
        '
        'coolingHeatingLoadLabel
        '
        Me.coolingHeatingLoadLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.coolingHeatingLoadLabel.Location = New System.Drawing.Point(29, 61)
        Me.coolingHeatingLoadLabel.Name = "coolingHeatingLoadLabel"
        Me.coolingHeatingLoadLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.coolingHeatingLoadLabel.Size = New System.Drawing.Size(79, 16)
        Me.coolingHeatingLoadLabel.TabIndex = 11
        Me.coolingHeatingLoadLabel.Text = "Kühl-/Wärmelast"
        '
        'airChangeRateLabel
        '
        Me.airChangeRateLabel.Location = New System.Drawing.Point(29, 3)
        Me.airChangeRateLabel.Name = "airChangeRateLabel"
        Me.airChangeRateLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.airChangeRateLabel.Size = New System.Drawing.Size(77, 16)
        Me.airChangeRateLabel.TabIndex = 9
        Me.airChangeRateLabel.Text = "Luftwechselrate"
        '
        'AirPropertyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "AirPropertyControl"
        Me.Size = New System.Drawing.Size(570, 126)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.tableLayoutPanel.ResumeLayout(False)
        Me.tableLayoutPanel.PerformLayout()
        CType(Me.airChangeRateCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.airVolumeFlowCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.coolingHeatingLoadCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub

	Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents airVolumFlowInputControl As Core.Forms.InputControl
	Friend WithEvents airChangeRateInputControl As Core.Forms.InputControl
	Friend WithEvents coolingHeatingLoadInputControl As Core.Forms.InputControl
    Friend WithEvents coolingHeatingLoadCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents airVolumeFlowCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents airChangeRateCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents tableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents airChangeRateLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents airVolumFlowLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents coolingHeatingLoadLabel As DevExpress.XtraEditors.LabelControl
End Class
