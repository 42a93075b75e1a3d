<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCubeInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.supplyAirLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.extractAirLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.volumeflowLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.pressureDropLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.extractAirPressureDropInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.supplyAirPressureDropInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.supplyAirVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.extractAirVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.SuspendLayout()
        '
        'supplyAirLabelControl
        '
        Me.supplyAirLabelControl.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.supplyAirLabelControl.Location = New System.Drawing.Point(136, 4)
        Me.supplyAirLabelControl.Name = "supplyAirLabelControl"
        Me.supplyAirLabelControl.Size = New System.Drawing.Size(33, 13)
        Me.supplyAirLabelControl.TabIndex = 0
        Me.supplyAirLabelControl.Text = "Zuluft"
        '
        'extractAirLabelControl
        '
        Me.extractAirLabelControl.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.extractAirLabelControl.Location = New System.Drawing.Point(236, 4)
        Me.extractAirLabelControl.Name = "extractAirLabelControl"
        Me.extractAirLabelControl.Size = New System.Drawing.Size(34, 13)
        Me.extractAirLabelControl.TabIndex = 1
        Me.extractAirLabelControl.Text = "Abluft"
        '
        'volumeflowLabelControl
        '
        Me.volumeflowLabelControl.Location = New System.Drawing.Point(6, 20)
        Me.volumeflowLabelControl.Name = "volumeflowLabelControl"
        Me.volumeflowLabelControl.Size = New System.Drawing.Size(67, 13)
        Me.volumeflowLabelControl.TabIndex = 2
        Me.volumeflowLabelControl.Text = "Volumenstrom"
        '
        'pressureDropLabelControl
        '
        Me.pressureDropLabelControl.Location = New System.Drawing.Point(6, 46)
        Me.pressureDropLabelControl.Name = "pressureDropLabelControl"
        Me.pressureDropLabelControl.Size = New System.Drawing.Size(83, 13)
        Me.pressureDropLabelControl.TabIndex = 3
        Me.pressureDropLabelControl.Text = "ext. Druckverlust"
        '
        'extractAirPressureDropInputControl
        '
        Me.extractAirPressureDropInputControl.CommentID = ""
        Me.extractAirPressureDropInputControl.CommentImage = Nothing
        Me.extractAirPressureDropInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.extractAirPressureDropInputControl.ExtendedRangeMax = Nothing
        Me.extractAirPressureDropInputControl.ExtendedRangeMin = Nothing
        Me.extractAirPressureDropInputControl.InputWidth = 80.0!
        Me.extractAirPressureDropInputControl.LabelID = "Pa"
        Me.extractAirPressureDropInputControl.LabelIsVisible = False
        Me.extractAirPressureDropInputControl.LabelWidth = 0.0!
        Me.extractAirPressureDropInputControl.Location = New System.Drawing.Point(220, 46)
        Me.extractAirPressureDropInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.extractAirPressureDropInputControl.MaxValue = 700.0R
        Me.extractAirPressureDropInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.extractAirPressureDropInputControl.MinValue = 0.0R
        Me.extractAirPressureDropInputControl.Name = "extractAirPressureDropInputControl"
        Me.extractAirPressureDropInputControl.NoValueProvidedText = ""
        Me.extractAirPressureDropInputControl.RangeWidth = 75.0!
        Me.extractAirPressureDropInputControl.Size = New System.Drawing.Size(194, 24)
        Me.extractAirPressureDropInputControl.SpezChar = ""
        Me.extractAirPressureDropInputControl.StandardValues = Nothing
        Me.extractAirPressureDropInputControl.StandardValuesExclusive = False
        Me.extractAirPressureDropInputControl.TabIndex = 7
        Me.extractAirPressureDropInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.extractAirPressureDropInputControl.Tooltip = ""
        Me.extractAirPressureDropInputControl.Unit = Tools.Interchange.clsUnits.eUnit.unbekannt
        Me.extractAirPressureDropInputControl.UnitWidth = 30.0!
        '
        'supplyAirPressureDropInputControl
        '
        Me.supplyAirPressureDropInputControl.CommentID = ""
        Me.supplyAirPressureDropInputControl.CommentImage = Nothing
        Me.supplyAirPressureDropInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.supplyAirPressureDropInputControl.ExtendedRangeMax = Nothing
        Me.supplyAirPressureDropInputControl.ExtendedRangeMin = Nothing
        Me.supplyAirPressureDropInputControl.InputWidth = 80.0!
        Me.supplyAirPressureDropInputControl.LabelID = "Pz"
        Me.supplyAirPressureDropInputControl.LabelIsVisible = False
        Me.supplyAirPressureDropInputControl.LabelWidth = 0.0!
        Me.supplyAirPressureDropInputControl.Location = New System.Drawing.Point(119, 46)
        Me.supplyAirPressureDropInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.supplyAirPressureDropInputControl.MaxValue = 700.0R
        Me.supplyAirPressureDropInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.supplyAirPressureDropInputControl.MinValue = 0.0R
        Me.supplyAirPressureDropInputControl.Name = "supplyAirPressureDropInputControl"
        Me.supplyAirPressureDropInputControl.NoValueProvidedText = ""
        Me.supplyAirPressureDropInputControl.RangeIsVisible = False
        Me.supplyAirPressureDropInputControl.RangeWidth = 75.0!
        Me.supplyAirPressureDropInputControl.Size = New System.Drawing.Size(95, 24)
        Me.supplyAirPressureDropInputControl.SpezChar = ""
        Me.supplyAirPressureDropInputControl.StandardValues = Nothing
        Me.supplyAirPressureDropInputControl.StandardValuesExclusive = False
        Me.supplyAirPressureDropInputControl.TabIndex = 5
        Me.supplyAirPressureDropInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.supplyAirPressureDropInputControl.Tooltip = ""
        Me.supplyAirPressureDropInputControl.Unit = Tools.Interchange.clsUnits.eUnit.unbekannt
        Me.supplyAirPressureDropInputControl.UnitIsVisible = False
        Me.supplyAirPressureDropInputControl.UnitWidth = 30.0!
        '
        'supplyAirVolumeflowInputControl
        '
        Me.supplyAirVolumeflowInputControl.CommentID = ""
        Me.supplyAirVolumeflowInputControl.CommentImage = Nothing
        Me.supplyAirVolumeflowInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.supplyAirVolumeflowInputControl.ExtendedRangeMax = Nothing
        Me.supplyAirVolumeflowInputControl.ExtendedRangeMin = Nothing
        Me.supplyAirVolumeflowInputControl.InputWidth = 80.0!
        Me.supplyAirVolumeflowInputControl.LabelID = "Vz"
        Me.supplyAirVolumeflowInputControl.LabelIsVisible = False
        Me.supplyAirVolumeflowInputControl.LabelWidth = 0.0!
        Me.supplyAirVolumeflowInputControl.Location = New System.Drawing.Point(119, 20)
        Me.supplyAirVolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.supplyAirVolumeflowInputControl.MaxValue = 1806.0R
        Me.supplyAirVolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.supplyAirVolumeflowInputControl.MinValue = 112.0R
        Me.supplyAirVolumeflowInputControl.Name = "supplyAirVolumeflowInputControl"
        Me.supplyAirVolumeflowInputControl.NoValueProvidedText = ""
        Me.supplyAirVolumeflowInputControl.RangeIsVisible = False
        Me.supplyAirVolumeflowInputControl.RangeWidth = 75.0!
        Me.supplyAirVolumeflowInputControl.Size = New System.Drawing.Size(95, 24)
        Me.supplyAirVolumeflowInputControl.SpezChar = ""
        Me.supplyAirVolumeflowInputControl.StandardValues = Nothing
        Me.supplyAirVolumeflowInputControl.StandardValuesExclusive = False
        Me.supplyAirVolumeflowInputControl.TabIndex = 4
        Me.supplyAirVolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.supplyAirVolumeflowInputControl.Tooltip = ""
        Me.supplyAirVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.[m3]
        Me.supplyAirVolumeflowInputControl.UnitIsVisible = False
        Me.supplyAirVolumeflowInputControl.UnitWidth = 30.0!
        '
        'extractAirVolumeflowInputControl
        '
        Me.extractAirVolumeflowInputControl.CommentID = ""
        Me.extractAirVolumeflowInputControl.CommentImage = Nothing
        Me.extractAirVolumeflowInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.extractAirVolumeflowInputControl.ExtendedRangeMax = Nothing
        Me.extractAirVolumeflowInputControl.ExtendedRangeMin = Nothing
        Me.extractAirVolumeflowInputControl.InputWidth = 80.0!
        Me.extractAirVolumeflowInputControl.LabelID = "Va"
        Me.extractAirVolumeflowInputControl.LabelIsVisible = False
        Me.extractAirVolumeflowInputControl.LabelWidth = 0.0!
        Me.extractAirVolumeflowInputControl.Location = New System.Drawing.Point(220, 20)
        Me.extractAirVolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.extractAirVolumeflowInputControl.MaxValue = 1805.6R
        Me.extractAirVolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.extractAirVolumeflowInputControl.MinValue = 111.111111111111R
        Me.extractAirVolumeflowInputControl.Name = "extractAirVolumeflowInputControl"
        Me.extractAirVolumeflowInputControl.RangeWidth = 120.0!
        Me.extractAirVolumeflowInputControl.Size = New System.Drawing.Size(194, 24)
        Me.extractAirVolumeflowInputControl.SpezChar = ""
        Me.extractAirVolumeflowInputControl.StandardValues = Nothing
        Me.extractAirVolumeflowInputControl.StandardValuesExclusive = False
        Me.extractAirVolumeflowInputControl.TabIndex = 6
        Me.extractAirVolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.extractAirVolumeflowInputControl.Tooltip = ""
        Me.extractAirVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.[m3]
        Me.extractAirVolumeflowInputControl.UnitWidth = 30.0!
        '
        'XCubeInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.extractAirPressureDropInputControl)
        Me.Controls.Add(Me.supplyAirPressureDropInputControl)
        Me.Controls.Add(Me.supplyAirVolumeflowInputControl)
        Me.Controls.Add(Me.extractAirLabelControl)
        Me.Controls.Add(Me.extractAirVolumeflowInputControl)
        Me.Controls.Add(Me.pressureDropLabelControl)
        Me.Controls.Add(Me.volumeflowLabelControl)
        Me.Controls.Add(Me.supplyAirLabelControl)
        Me.Name = "XCubeInputControl"
        Me.Size = New System.Drawing.Size(417, 77)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents extractAirPressureDropInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents supplyAirPressureDropInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents supplyAirLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents extractAirLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents volumeflowLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pressureDropLabelControl As DevExpress.XtraEditors.LabelControl
    Public WithEvents supplyAirVolumeflowInputControl As CYSADEX.Core.Forms.InputControl
    Public WithEvents extractAirVolumeflowInputControl As CYSADEX.Core.Forms.InputControl

End Class
