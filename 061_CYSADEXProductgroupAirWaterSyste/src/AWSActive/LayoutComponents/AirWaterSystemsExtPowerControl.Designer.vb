Namespace AWSActive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirWaterSystemsExtPowerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpPowerControl = New System.Windows.Forms.TableLayoutPanel()
        Me.gbcResultPowerData = New DevExpress.XtraEditors.GroupControl()
        Me.resDewPoint = New CYSADEX.Core.Forms.ResultControl()
        Me.resVWater = New CYSADEX.Core.Forms.ResultControl()
        Me.resDeltaTwater = New CYSADEX.Core.Forms.ResultControl()
        Me.resDeltaPWater = New CYSADEX.Core.Forms.ResultControl()
        Me.resPowerWater = New CYSADEX.Core.Forms.ResultControl()
        Me.resPowerTotal = New CYSADEX.Core.Forms.ResultControl()
        Me.gbcPowerData = New DevExpress.XtraEditors.GroupControl()
        Me.inpRelativeHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.inpTReference = New CYSADEX.Core.Forms.InputControl()
        Me.inpDeltaTWater = New CYSADEX.Core.Forms.InputControl()
        Me.inpVWater = New CYSADEX.Core.Forms.InputControl()
        Me.inpTWaterSupply = New CYSADEX.Core.Forms.InputControl()
        Me.inpTPrimaryAir = New CYSADEX.Core.Forms.InputControl()
        Me.tlpPowerControl.SuspendLayout()
        CType(Me.gbcResultPowerData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbcResultPowerData.SuspendLayout()
        CType(Me.gbcPowerData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbcPowerData.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpPowerControl
        '
        Me.tlpPowerControl.ColumnCount = 2
        Me.tlpPowerControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.tlpPowerControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpPowerControl.Controls.Add(Me.gbcResultPowerData, 1, 0)
        Me.tlpPowerControl.Controls.Add(Me.gbcPowerData, 0, 0)
        Me.tlpPowerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPowerControl.Location = New System.Drawing.Point(0, 0)
        Me.tlpPowerControl.Name = "tlpPowerControl"
        Me.tlpPowerControl.RowCount = 1
        Me.tlpPowerControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPowerControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPowerControl.Size = New System.Drawing.Size(400, 228)
        Me.tlpPowerControl.TabIndex = 0
        '
        'gbcResultPowerData
        '
        Me.gbcResultPowerData.Controls.Add(Me.resDewPoint)
        Me.gbcResultPowerData.Controls.Add(Me.resVWater)
        Me.gbcResultPowerData.Controls.Add(Me.resDeltaTwater)
        Me.gbcResultPowerData.Controls.Add(Me.resDeltaPWater)
        Me.gbcResultPowerData.Controls.Add(Me.resPowerWater)
        Me.gbcResultPowerData.Controls.Add(Me.resPowerTotal)
        Me.gbcResultPowerData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbcResultPowerData.Location = New System.Drawing.Point(243, 3)
        Me.gbcResultPowerData.Name = "gbcResultPowerData"
        Me.gbcResultPowerData.Size = New System.Drawing.Size(154, 222)
        Me.gbcResultPowerData.TabIndex = 2
        Me.gbcResultPowerData.Text = "Result Power Data"
        '
        'resDewPoint
        '
        Me.resDewPoint.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDewPoint.LabelID = "t\Dewpoint"
        Me.resDewPoint.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resDewPoint.LabelWidth = 50.0!
        Me.resDewPoint.Location = New System.Drawing.Point(2, 141)
        Me.resDewPoint.Name = "resDewPoint"
        Me.resDewPoint.RangeIsVisible = False
        Me.resDewPoint.Size = New System.Drawing.Size(150, 24)
        Me.resDewPoint.TabIndex = 6
        Me.resDewPoint.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.resDewPoint.UnitWidth = 50.0!
        Me.resDewPoint.Value = 0.0R
        '
        'resVWater
        '
        Me.resVWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.resVWater.LabelID = "V\Water"
        Me.resVWater.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resVWater.LabelWidth = 50.0!
        Me.resVWater.Location = New System.Drawing.Point(2, 117)
        Me.resVWater.Name = "resVWater"
        Me.resVWater.RangeIsVisible = False
        Me.resVWater.Size = New System.Drawing.Size(150, 24)
        Me.resVWater.TabIndex = 5
        Me.resVWater.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.resVWater.UnitWidth = 50.0!
        Me.resVWater.Value = 0.0R
        '
        'resDeltaTwater
        '
        Me.resDeltaTwater.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaTwater.LabelID = "ΔT\Water"
        Me.resDeltaTwater.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resDeltaTwater.LabelWidth = 50.0!
        Me.resDeltaTwater.Location = New System.Drawing.Point(2, 93)
        Me.resDeltaTwater.Name = "resDeltaTwater"
        Me.resDeltaTwater.RangeIsVisible = False
        Me.resDeltaTwater.Size = New System.Drawing.Size(150, 24)
        Me.resDeltaTwater.TabIndex = 3
        Me.resDeltaTwater.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.resDeltaTwater.UnitWidth = 50.0!
        Me.resDeltaTwater.Value = 0.0R
        '
        'resDeltaPWater
        '
        Me.resDeltaPWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaPWater.LabelID = "ΔP\Water"
        Me.resDeltaPWater.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resDeltaPWater.LabelWidth = 50.0!
        Me.resDeltaPWater.Location = New System.Drawing.Point(2, 69)
        Me.resDeltaPWater.Name = "resDeltaPWater"
        Me.resDeltaPWater.RangeIsVisible = False
        Me.resDeltaPWater.Size = New System.Drawing.Size(150, 24)
        Me.resDeltaPWater.TabIndex = 2
        Me.resDeltaPWater.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.resDeltaPWater.UnitWidth = 50.0!
        Me.resDeltaPWater.Value = 0.0R
        '
        'resPowerWater
        '
        Me.resPowerWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.resPowerWater.LabelID = "Q\Water"
        Me.resPowerWater.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resPowerWater.LabelWidth = 50.0!
        Me.resPowerWater.Location = New System.Drawing.Point(2, 45)
        Me.resPowerWater.Name = "resPowerWater"
        Me.resPowerWater.RangeIsVisible = False
        Me.resPowerWater.Size = New System.Drawing.Size(150, 24)
        Me.resPowerWater.TabIndex = 1
        Me.resPowerWater.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.resPowerWater.UnitWidth = 50.0!
        Me.resPowerWater.Value = 0.0R
        '
        'resPowerTotal
        '
        Me.resPowerTotal.Dock = System.Windows.Forms.DockStyle.Top
        Me.resPowerTotal.LabelID = "Q\Total"
        Me.resPowerTotal.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resPowerTotal.LabelWidth = 50.0!
        Me.resPowerTotal.Location = New System.Drawing.Point(2, 21)
        Me.resPowerTotal.Name = "resPowerTotal"
        Me.resPowerTotal.RangeIsVisible = False
        Me.resPowerTotal.Size = New System.Drawing.Size(150, 24)
        Me.resPowerTotal.TabIndex = 0
        Me.resPowerTotal.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.resPowerTotal.UnitWidth = 50.0!
        Me.resPowerTotal.Value = 0.0R
        '
        'gbcPowerData
        '
        Me.gbcPowerData.Controls.Add(Me.inpRelativeHumidity)
        Me.gbcPowerData.Controls.Add(Me.inpTReference)
        Me.gbcPowerData.Controls.Add(Me.inpDeltaTWater)
        Me.gbcPowerData.Controls.Add(Me.inpVWater)
        Me.gbcPowerData.Controls.Add(Me.inpTWaterSupply)
        Me.gbcPowerData.Controls.Add(Me.inpTPrimaryAir)
        Me.gbcPowerData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbcPowerData.Location = New System.Drawing.Point(3, 3)
        Me.gbcPowerData.Name = "gbcPowerData"
        Me.gbcPowerData.Size = New System.Drawing.Size(234, 222)
        Me.gbcPowerData.TabIndex = 1
        Me.gbcPowerData.Text = "Input power data"
        '
        'inpRelativeHumidity
        '
        Me.inpRelativeHumidity.CommentID = ""
        Me.inpRelativeHumidity.CommentImage = Nothing
        Me.inpRelativeHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpRelativeHumidity.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpRelativeHumidity.ExtendedRangeMax = Nothing
        Me.inpRelativeHumidity.ExtendedRangeMin = Nothing
        Me.inpRelativeHumidity.InputWidth = 50.0!
        Me.inpRelativeHumidity.LabelID = "RH φ"
        Me.inpRelativeHumidity.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpRelativeHumidity.LabelWidth = 55.0!
        Me.inpRelativeHumidity.Location = New System.Drawing.Point(2, 141)
        Me.inpRelativeHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpRelativeHumidity.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpRelativeHumidity.Name = "inpRelativeHumidity"
        Me.inpRelativeHumidity.NoValueProvidedText = ""
        Me.inpRelativeHumidity.RangeWidth = 80.0!
        Me.inpRelativeHumidity.Size = New System.Drawing.Size(230, 24)
        Me.inpRelativeHumidity.SpezChar = ""
        Me.inpRelativeHumidity.StandardValues = Nothing
        Me.inpRelativeHumidity.StandardValuesExclusive = False
        Me.inpRelativeHumidity.TabIndex = 9
        Me.inpRelativeHumidity.Tag = ""
        Me.inpRelativeHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpRelativeHumidity.Tooltip = ""
        Me.inpRelativeHumidity.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.inpRelativeHumidity.UnitWidth = 30.0!
        '
        'inpTReference
        '
        Me.inpTReference.CommentID = ""
        Me.inpTReference.CommentImage = Nothing
        Me.inpTReference.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpTReference.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpTReference.ExtendedRangeMax = Nothing
        Me.inpTReference.ExtendedRangeMin = Nothing
        Me.inpTReference.InputWidth = 50.0!
        Me.inpTReference.LabelID = "t\Reference"
        Me.inpTReference.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpTReference.LabelWidth = 55.0!
        Me.inpTReference.Location = New System.Drawing.Point(2, 117)
        Me.inpTReference.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpTReference.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpTReference.Name = "inpTReference"
        Me.inpTReference.NoValueProvidedText = ""
        Me.inpTReference.RangeWidth = 80.0!
        Me.inpTReference.Size = New System.Drawing.Size(230, 24)
        Me.inpTReference.SpezChar = ""
        Me.inpTReference.StandardValues = Nothing
        Me.inpTReference.StandardValuesExclusive = False
        Me.inpTReference.TabIndex = 8
        Me.inpTReference.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpTReference.Tooltip = ""
        Me.inpTReference.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.inpTReference.UnitWidth = 30.0!
        '
        'inpDeltaTWater
        '
        Me.inpDeltaTWater.CommentID = ""
        Me.inpDeltaTWater.CommentImage = Nothing
        Me.inpDeltaTWater.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDeltaTWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDeltaTWater.ExtendedRangeMax = Nothing
        Me.inpDeltaTWater.ExtendedRangeMin = Nothing
        Me.inpDeltaTWater.InputWidth = 50.0!
        Me.inpDeltaTWater.LabelID = "Δt\Water"
        Me.inpDeltaTWater.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDeltaTWater.LabelWidth = 55.0!
        Me.inpDeltaTWater.Location = New System.Drawing.Point(2, 93)
        Me.inpDeltaTWater.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDeltaTWater.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDeltaTWater.Name = "inpDeltaTWater"
        Me.inpDeltaTWater.NoValueProvidedText = ""
        Me.inpDeltaTWater.RangeWidth = 80.0!
        Me.inpDeltaTWater.Size = New System.Drawing.Size(230, 24)
        Me.inpDeltaTWater.SpezChar = ""
        Me.inpDeltaTWater.StandardValues = Nothing
        Me.inpDeltaTWater.StandardValuesExclusive = False
        Me.inpDeltaTWater.TabIndex = 5
        Me.inpDeltaTWater.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDeltaTWater.Tooltip = ""
        Me.inpDeltaTWater.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.inpDeltaTWater.UnitWidth = 30.0!
        '
        'inpVWater
        '
        Me.inpVWater.CommentID = ""
        Me.inpVWater.CommentImage = Nothing
        Me.inpVWater.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpVWater.ExtendedRangeMax = Nothing
        Me.inpVWater.ExtendedRangeMin = Nothing
        Me.inpVWater.InputWidth = 50.0!
        Me.inpVWater.LabelID = "V\Water"
        Me.inpVWater.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpVWater.LabelWidth = 55.0!
        Me.inpVWater.Location = New System.Drawing.Point(2, 69)
        Me.inpVWater.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpVWater.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpVWater.Name = "inpVWater"
        Me.inpVWater.NoValueProvidedText = ""
        Me.inpVWater.RangeWidth = 80.0!
        Me.inpVWater.Size = New System.Drawing.Size(230, 24)
        Me.inpVWater.SpezChar = ""
        Me.inpVWater.StandardValues = Nothing
        Me.inpVWater.StandardValuesExclusive = False
        Me.inpVWater.TabIndex = 2
        Me.inpVWater.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVWater.Tooltip = ""
        Me.inpVWater.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.inpVWater.UnitWidth = 30.0!
        '
        'inpTWaterSupply
        '
        Me.inpTWaterSupply.CommentID = ""
        Me.inpTWaterSupply.CommentImage = Nothing
        Me.inpTWaterSupply.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpTWaterSupply.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpTWaterSupply.ExtendedRangeMax = Nothing
        Me.inpTWaterSupply.ExtendedRangeMin = Nothing
        Me.inpTWaterSupply.InputWidth = 50.0!
        Me.inpTWaterSupply.LabelID = "t\Water supply"
        Me.inpTWaterSupply.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpTWaterSupply.LabelWidth = 55.0!
        Me.inpTWaterSupply.Location = New System.Drawing.Point(2, 45)
        Me.inpTWaterSupply.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpTWaterSupply.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpTWaterSupply.Name = "inpTWaterSupply"
        Me.inpTWaterSupply.NoValueProvidedText = ""
        Me.inpTWaterSupply.RangeWidth = 80.0!
        Me.inpTWaterSupply.Size = New System.Drawing.Size(230, 24)
        Me.inpTWaterSupply.SpezChar = ""
        Me.inpTWaterSupply.StandardValues = Nothing
        Me.inpTWaterSupply.StandardValuesExclusive = False
        Me.inpTWaterSupply.TabIndex = 1
        Me.inpTWaterSupply.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpTWaterSupply.Tooltip = ""
        Me.inpTWaterSupply.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.inpTWaterSupply.UnitWidth = 30.0!
        '
        'inpTPrimaryAir
        '
        Me.inpTPrimaryAir.CommentID = ""
        Me.inpTPrimaryAir.CommentImage = Nothing
        Me.inpTPrimaryAir.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpTPrimaryAir.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpTPrimaryAir.ExtendedRangeMax = Nothing
        Me.inpTPrimaryAir.ExtendedRangeMin = Nothing
        Me.inpTPrimaryAir.InputWidth = 50.0!
        Me.inpTPrimaryAir.LabelID = "t\Primary Air"
        Me.inpTPrimaryAir.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpTPrimaryAir.LabelWidth = 55.0!
        Me.inpTPrimaryAir.Location = New System.Drawing.Point(2, 21)
        Me.inpTPrimaryAir.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpTPrimaryAir.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpTPrimaryAir.Name = "inpTPrimaryAir"
        Me.inpTPrimaryAir.NoValueProvidedText = ""
        Me.inpTPrimaryAir.RangeWidth = 80.0!
        Me.inpTPrimaryAir.Size = New System.Drawing.Size(230, 24)
        Me.inpTPrimaryAir.SpezChar = ""
        Me.inpTPrimaryAir.StandardValues = Nothing
        Me.inpTPrimaryAir.StandardValuesExclusive = False
        Me.inpTPrimaryAir.TabIndex = 0
        Me.inpTPrimaryAir.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpTPrimaryAir.Tooltip = ""
        Me.inpTPrimaryAir.Unit = Tools.Interchange.clsUnits.eUnit.NotSet
        Me.inpTPrimaryAir.UnitWidth = 30.0!
        '
        'AirWaterSystemsExtPowerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpPowerControl)
        Me.Name = "AirWaterSystemsExtPowerControl"
        Me.Size = New System.Drawing.Size(400, 228)
        Me.tlpPowerControl.ResumeLayout(False)
        CType(Me.gbcResultPowerData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbcResultPowerData.ResumeLayout(False)
        CType(Me.gbcPowerData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbcPowerData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpPowerControl As TableLayoutPanel
    Friend WithEvents gbcPowerData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents inpVWater As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpTWaterSupply As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpTPrimaryAir As CYSADEX.Core.Forms.InputControl
    Friend WithEvents gbcResultPowerData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents resDeltaPWater As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resPowerWater As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resPowerTotal As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resDewPoint As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resVWater As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resDeltaTwater As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents inpRelativeHumidity As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpTReference As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDeltaTWater As CYSADEX.Core.Forms.InputControl
End Class
End Namespace
