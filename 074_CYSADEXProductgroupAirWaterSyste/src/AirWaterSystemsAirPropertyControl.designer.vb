<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class AirWaterSystemsAirPropertyControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        airRateCheckEdit = Nothing
        airVolumeFlowCheckEdit = Nothing
        airChangeRateInputControl = Nothing
        airVolumFlowInputControl = Nothing
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.airChangeRateInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.airVolumFlowLabel = New DevExpress.XtraEditors.LabelControl()
        Me.airChangeRateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.airRateCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.airVolumeFlowCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.airVolumFlowInputControl = New CYSADEX.Core.Forms.InputControl()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.airRateCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.airVolumeFlowCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.TableLayoutPanel1)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Padding = New System.Windows.Forms.Padding(8)
        Me.groupControl.Size = New System.Drawing.Size(686, 99)
        Me.groupControl.TabIndex = 3
        Me.groupControl.Text = "Luftwechsel, Volumenstrom"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.airChangeRateInputControl, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.airVolumFlowLabel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.airChangeRateLabel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.airRateCheckEdit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.airVolumeFlowCheckEdit, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.airVolumFlowInputControl, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 29)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(666, 58)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'airChangeRateInputControl
        '
        Me.airChangeRateInputControl.CommentID = ""
        Me.airChangeRateInputControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.airChangeRateInputControl.InputWidth = CType(50.0!, Single)
        Me.airChangeRateInputControl.LabelID = "Luftwechselrate"
        Me.airChangeRateInputControl.LabelIsVisible = False
        Me.airChangeRateInputControl.LabelWidth = CType(0.0!, Single)
        Me.airChangeRateInputControl.Location = New System.Drawing.Point(149, 3)
        Me.airChangeRateInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airChangeRateInputControl.MaxValue = 5.0R
        Me.airChangeRateInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airChangeRateInputControl.MinValue = 1.0R
        Me.airChangeRateInputControl.Name = "airChangeRateInputControl"
        Me.airChangeRateInputControl.NoValueProvidedText = ""
        Me.airChangeRateInputControl.RangeWidth = CType(120.0!, Single)
        Me.airChangeRateInputControl.Size = New System.Drawing.Size(396, 23)
        Me.airChangeRateInputControl.StandardValues = Nothing
        Me.airChangeRateInputControl.StandardValuesExclusive = False
        Me.airChangeRateInputControl.TabIndex = 12
        Me.airChangeRateInputControl.Tooltip = ""
        Me.airChangeRateInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.airChangeRateInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.airChangeRateInputControl.UnitIsVisible = False
        Me.airChangeRateInputControl.UnitWidth = CType(34.0!, Single)
        '
        'airVolumFlowLabel
        '
        Me.airVolumFlowLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.airVolumFlowLabel.Location = New System.Drawing.Point(29, 32)
        Me.airVolumFlowLabel.Name = "airVolumFlowLabel"
        Me.airVolumFlowLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.airVolumFlowLabel.Size = New System.Drawing.Size(67, 16)
        Me.airVolumFlowLabel.TabIndex = 11
        Me.airVolumFlowLabel.Text = "Volumenstrom"
        '
        'airChangeRateLabel
        '
        Me.airChangeRateLabel.Location = New System.Drawing.Point(29, 3)
        Me.airChangeRateLabel.Name = "airChangeRateLabel"
        Me.airChangeRateLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.airChangeRateLabel.Size = New System.Drawing.Size(77, 16)
        Me.airChangeRateLabel.TabIndex = 10
        Me.airChangeRateLabel.Text = "Luftwechselrate"
        '
        'airRateCheckEdit
        '
        Me.airRateCheckEdit.Location = New System.Drawing.Point(3, 3)
        Me.airRateCheckEdit.Name = "airRateCheckEdit"
        Me.airRateCheckEdit.Properties.Caption = ""
        Me.airRateCheckEdit.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.airRateCheckEdit.Properties.RadioGroupIndex = 1
        Me.airRateCheckEdit.Size = New System.Drawing.Size(18, 19)
        Me.airRateCheckEdit.TabIndex = 6
        Me.airRateCheckEdit.TabStop = False
        '
        'airVolumeFlowCheckEdit
        '
        Me.airVolumeFlowCheckEdit.Location = New System.Drawing.Point(3, 32)
        Me.airVolumeFlowCheckEdit.Name = "airVolumeFlowCheckEdit"
        Me.airVolumeFlowCheckEdit.Properties.Caption = ""
        Me.airVolumeFlowCheckEdit.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.airVolumeFlowCheckEdit.Properties.RadioGroupIndex = 1
        Me.airVolumeFlowCheckEdit.Size = New System.Drawing.Size(18, 19)
        Me.airVolumeFlowCheckEdit.TabIndex = 7
        Me.airVolumeFlowCheckEdit.TabStop = False
        '
        'airVolumFlowInputControl
        '
        Me.airVolumFlowInputControl.CommentID = ""
        Me.airVolumFlowInputControl.InputWidth = CType(50.0!, Single)
        Me.airVolumFlowInputControl.LabelID = "Volumenstrom"
        Me.airVolumFlowInputControl.LabelIsVisible = False
        Me.airVolumFlowInputControl.LabelWidth = CType(0.0!, Single)
        Me.airVolumFlowInputControl.Location = New System.Drawing.Point(149, 32)
        Me.airVolumFlowInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airVolumFlowInputControl.MaxValue = 326.0R
        Me.airVolumFlowInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airVolumFlowInputControl.MinValue = 66.0R
        Me.airVolumFlowInputControl.Name = "airVolumFlowInputControl"
        Me.airVolumFlowInputControl.RangeWidth = CType(120.0!, Single)
        Me.airVolumFlowInputControl.Size = New System.Drawing.Size(514, 23)
        Me.airVolumFlowInputControl.StandardValues = Nothing
        Me.airVolumFlowInputControl.StandardValuesExclusive = False
        Me.airVolumFlowInputControl.TabIndex = 5
        Me.airVolumFlowInputControl.Tooltip = ""
        Me.airVolumFlowInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.airVolumFlowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.MeterPerHour
        Me.airVolumFlowInputControl.UnitWidth = CType(34.0!, Single)
        '
        'AirWaterSystemsAirPropertyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "AirWaterSystemsAirPropertyControl"
        Me.Size = New System.Drawing.Size(686, 99)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.airRateCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.airVolumeFlowCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents airVolumFlowInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents airVolumeFlowCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents airRateCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents airChangeRateLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents airVolumFlowLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents airChangeRateInputControl As CYSADEX.Core.Forms.InputControl

End Class
