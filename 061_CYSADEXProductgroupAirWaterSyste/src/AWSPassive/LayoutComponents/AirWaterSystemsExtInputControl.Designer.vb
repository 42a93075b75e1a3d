Namespace AWSPassive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AirWaterSystemsExtInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.inpR = New CYSADEX.Core.Forms.InputControl()
        Me.inpDiffIntakeTemp = New CYSADEX.Core.Forms.InputControl()
        Me.inpTr = New CYSADEX.Core.Forms.InputControl()
        Me.inpTw = New CYSADEX.Core.Forms.InputControl()
        Me.inpDistanceZ = New CYSADEX.Core.Forms.InputControl()
        Me.XtraTabCtrlWaterConstVDT = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabVWaterConst = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlInputVelocity = New DevExpress.XtraEditors.PanelControl()
        Me.inpVelocity = New CYSADEX.Core.Forms.InputControl()
        Me.XtraTabDeltaTWaterConst = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlInputDeltaT = New DevExpress.XtraEditors.PanelControl()
        Me.inpDeltaT = New CYSADEX.Core.Forms.InputControl()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        CType(Me.XtraTabCtrlWaterConstVDT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlWaterConstVDT.SuspendLayout()
        Me.XtraTabVWaterConst.SuspendLayout()
        CType(Me.pnlInputVelocity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInputVelocity.SuspendLayout()
        Me.XtraTabDeltaTWaterConst.SuspendLayout()
        CType(Me.pnlInputDeltaT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInputDeltaT.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.inpR)
        Me.grpInput.Controls.Add(Me.inpDiffIntakeTemp)
        Me.grpInput.Controls.Add(Me.inpTr)
        Me.grpInput.Controls.Add(Me.inpTw)
        Me.grpInput.Controls.Add(Me.inpDistanceZ)
        Me.grpInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpInput.Location = New System.Drawing.Point(0, 0)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Size = New System.Drawing.Size(483, 162)
        Me.grpInput.TabIndex = 3
        Me.grpInput.Text = "Input"
        '
        'inpR
        '
        Me.inpR.CommentID = ""
        Me.inpR.CommentImage = Nothing
        Me.inpR.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpR.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpR.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpR.ExtendedRangeMax = Nothing
        Me.inpR.ExtendedRangeMin = Nothing
        Me.inpR.InputWidth = 50.0!
        Me.inpR.LabelID = "Φ"
        Me.inpR.LabelWidth = 160.0!
        Me.inpR.Location = New System.Drawing.Point(2, 117)
        Me.inpR.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpR.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpR.Name = "inpR"
        Me.inpR.NoValueProvidedText = ""
        Me.inpR.RangeWidth = 75.0!
        Me.inpR.Size = New System.Drawing.Size(479, 24)
        Me.inpR.SpezChar = ""
        Me.inpR.StandardValues = Nothing
        Me.inpR.StandardValuesExclusive = False
        Me.inpR.TabIndex = 13
        Me.inpR.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpR.Tooltip = ""
        Me.inpR.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpR.Unit = Tools.Interchange.clsUnits.eUnit.Prozent
        Me.inpR.UnitWidth = 30.0!
        '
        'inpDiffIntakeTemp
        '
        Me.inpDiffIntakeTemp.CommentID = ""
        Me.inpDiffIntakeTemp.CommentImage = Nothing
        Me.inpDiffIntakeTemp.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDiffIntakeTemp.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpDiffIntakeTemp.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDiffIntakeTemp.ExtendedRangeMax = Nothing
        Me.inpDiffIntakeTemp.ExtendedRangeMin = Nothing
        Me.inpDiffIntakeTemp.InputWidth = 50.0!
        Me.inpDiffIntakeTemp.LabelID = "Diff. zur Ausaugtemp. ΔtAN"
        Me.inpDiffIntakeTemp.LabelWidth = 160.0!
        Me.inpDiffIntakeTemp.Location = New System.Drawing.Point(2, 93)
        Me.inpDiffIntakeTemp.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDiffIntakeTemp.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDiffIntakeTemp.Name = "inpDiffIntakeTemp"
        Me.inpDiffIntakeTemp.NoValueProvidedText = ""
        Me.inpDiffIntakeTemp.RangeWidth = 75.0!
        Me.inpDiffIntakeTemp.Size = New System.Drawing.Size(479, 24)
        Me.inpDiffIntakeTemp.SpezChar = ""
        Me.inpDiffIntakeTemp.StandardValues = Nothing
        Me.inpDiffIntakeTemp.StandardValuesExclusive = False
        Me.inpDiffIntakeTemp.TabIndex = 12
        Me.inpDiffIntakeTemp.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpDiffIntakeTemp.Tooltip = ""
        Me.inpDiffIntakeTemp.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpDiffIntakeTemp.Unit = Tools.Interchange.clsUnits.eUnit.Temperaturdifferenz
        Me.inpDiffIntakeTemp.UnitWidth = 30.0!
        '
        'inpTr
        '
        Me.inpTr.CommentID = ""
        Me.inpTr.CommentImage = Nothing
        Me.inpTr.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpTr.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpTr.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpTr.ExtendedRangeMax = Nothing
        Me.inpTr.ExtendedRangeMin = Nothing
        Me.inpTr.InputWidth = 50.0!
        Me.inpTr.LabelID = "t\R"
        Me.inpTr.LabelWidth = 160.0!
        Me.inpTr.Location = New System.Drawing.Point(2, 69)
        Me.inpTr.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpTr.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpTr.Name = "inpTr"
        Me.inpTr.NoValueProvidedText = ""
        Me.inpTr.RangeWidth = 75.0!
        Me.inpTr.Size = New System.Drawing.Size(479, 24)
        Me.inpTr.SpezChar = ""
        Me.inpTr.StandardValues = Nothing
        Me.inpTr.StandardValuesExclusive = False
        Me.inpTr.TabIndex = 11
        Me.inpTr.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpTr.Tooltip = ""
        Me.inpTr.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpTr.Unit = Tools.Interchange.clsUnits.eUnit.Temperatur
        Me.inpTr.UnitWidth = 30.0!
        '
        'inpTw
        '
        Me.inpTw.CommentID = ""
        Me.inpTw.CommentImage = Nothing
        Me.inpTw.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpTw.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpTw.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpTw.ExtendedRangeMax = Nothing
        Me.inpTw.ExtendedRangeMin = Nothing
        Me.inpTw.InputWidth = 50.0!
        Me.inpTw.LabelID = "t\W"
        Me.inpTw.LabelWidth = 160.0!
        Me.inpTw.Location = New System.Drawing.Point(2, 45)
        Me.inpTw.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpTw.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpTw.Name = "inpTw"
        Me.inpTw.NoValueProvidedText = ""
        Me.inpTw.RangeWidth = 75.0!
        Me.inpTw.Size = New System.Drawing.Size(479, 24)
        Me.inpTw.SpezChar = ""
        Me.inpTw.StandardValues = Nothing
        Me.inpTw.StandardValuesExclusive = False
        Me.inpTw.TabIndex = 10
        Me.inpTw.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpTw.Tooltip = ""
        Me.inpTw.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpTw.Unit = Tools.Interchange.clsUnits.eUnit.Temperatur
        Me.inpTw.UnitWidth = 30.0!
        '
        'inpDistanceZ
        '
        Me.inpDistanceZ.CommentID = ""
        Me.inpDistanceZ.CommentImage = Nothing
        Me.inpDistanceZ.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceZ.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpDistanceZ.ComparisonPrecisionMinValue = 0.0001R
        Me.inpDistanceZ.CustomDecimalPrecision = 0
        Me.inpDistanceZ.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceZ.ExtendedRangeMax = Nothing
        Me.inpDistanceZ.ExtendedRangeMin = Nothing
        Me.inpDistanceZ.ImeMode = System.Windows.Forms.ImeMode.HangulFull
        Me.inpDistanceZ.InputWidth = 50.0!
        Me.inpDistanceZ.LabelID = "Input Distance Z"
        Me.inpDistanceZ.LabelWidth = 160.0!
        Me.inpDistanceZ.Location = New System.Drawing.Point(2, 21)
        Me.inpDistanceZ.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceZ.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceZ.Name = "inpDistanceZ"
        Me.inpDistanceZ.NoValueProvidedText = ""
        Me.inpDistanceZ.RangeWidth = 75.0!
        Me.inpDistanceZ.Size = New System.Drawing.Size(479, 24)
        Me.inpDistanceZ.SpezChar = ""
        Me.inpDistanceZ.StandardValues = Nothing
        Me.inpDistanceZ.StandardValuesExclusive = False
        Me.inpDistanceZ.TabIndex = 9
        Me.inpDistanceZ.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpDistanceZ.Tooltip = ""
        Me.inpDistanceZ.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpDistanceZ.Unit = Tools.Interchange.clsUnits.eUnit.Hoehe
        Me.inpDistanceZ.UnitWidth = 30.0!
        '
        'XtraTabCtrlWaterConstVDT
        '
        Me.XtraTabCtrlWaterConstVDT.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.XtraTabCtrlWaterConstVDT.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlWaterConstVDT.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.XtraTabCtrlWaterConstVDT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabCtrlWaterConstVDT.Location = New System.Drawing.Point(0, 162)
        Me.XtraTabCtrlWaterConstVDT.Name = "XtraTabCtrlWaterConstVDT"
        Me.XtraTabCtrlWaterConstVDT.SelectedTabPage = Me.XtraTabVWaterConst
        Me.XtraTabCtrlWaterConstVDT.Size = New System.Drawing.Size(483, 117)
        Me.XtraTabCtrlWaterConstVDT.TabIndex = 4
        Me.XtraTabCtrlWaterConstVDT.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabVWaterConst, Me.XtraTabDeltaTWaterConst})
        '
        'XtraTabVWaterConst
        '
        Me.XtraTabVWaterConst.Appearance.PageClient.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.XtraTabVWaterConst.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabVWaterConst.Controls.Add(Me.pnlInputVelocity)
        Me.XtraTabVWaterConst.Margin = New System.Windows.Forms.Padding(0)
        Me.XtraTabVWaterConst.Name = "XtraTabVWaterConst"
        Me.XtraTabVWaterConst.Size = New System.Drawing.Size(477, 89)
        Me.XtraTabVWaterConst.Text = "V Water constant"
        '
        'pnlInputVelocity
        '
        Me.pnlInputVelocity.Controls.Add(Me.inpVelocity)
        Me.pnlInputVelocity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInputVelocity.Location = New System.Drawing.Point(0, 0)
        Me.pnlInputVelocity.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlInputVelocity.Name = "pnlInputVelocity"
        Me.pnlInputVelocity.Size = New System.Drawing.Size(477, 89)
        Me.pnlInputVelocity.TabIndex = 0
        Me.pnlInputVelocity.TabStop = True
        '
        'inpVelocity
        '
        Me.inpVelocity.CommentID = ""
        Me.inpVelocity.CommentImage = Nothing
        Me.inpVelocity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVelocity.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpVelocity.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpVelocity.ExtendedRangeMax = Nothing
        Me.inpVelocity.ExtendedRangeMin = Nothing
        Me.inpVelocity.InputWidth = 50.0!
        Me.inpVelocity.LabelID = "t\R"
        Me.inpVelocity.LabelIsVisible = False
        Me.inpVelocity.LabelWidth = 158.0!
        Me.inpVelocity.Location = New System.Drawing.Point(2, 2)
        Me.inpVelocity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpVelocity.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpVelocity.Name = "inpVelocity"
        Me.inpVelocity.RangeWidth = 75.0!
        Me.inpVelocity.Size = New System.Drawing.Size(473, 24)
        Me.inpVelocity.SpezChar = ""
        Me.inpVelocity.StandardValues = Nothing
        Me.inpVelocity.StandardValuesExclusive = False
        Me.inpVelocity.TabIndex = 5
        Me.inpVelocity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpVelocity.Tooltip = ""
        Me.inpVelocity.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpVelocity.Unit = Tools.Interchange.clsUnits.eUnit.WaterVolumeflow
        Me.inpVelocity.UnitIsVisible = False
        Me.inpVelocity.UnitWidth = 30.0!
        '
        'XtraTabDeltaTWaterConst
        '
        Me.XtraTabDeltaTWaterConst.Appearance.PageClient.BackColor = System.Drawing.Color.Red
        Me.XtraTabDeltaTWaterConst.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabDeltaTWaterConst.Controls.Add(Me.pnlInputDeltaT)
        Me.XtraTabDeltaTWaterConst.Name = "XtraTabDeltaTWaterConst"
        Me.XtraTabDeltaTWaterConst.Size = New System.Drawing.Size(477, 89)
        Me.XtraTabDeltaTWaterConst.Text = "Delta t water constant"
        '
        'pnlInputDeltaT
        '
        Me.pnlInputDeltaT.Controls.Add(Me.inpDeltaT)
        Me.pnlInputDeltaT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInputDeltaT.Location = New System.Drawing.Point(0, 0)
        Me.pnlInputDeltaT.Name = "pnlInputDeltaT"
        Me.pnlInputDeltaT.Size = New System.Drawing.Size(477, 89)
        Me.pnlInputDeltaT.TabIndex = 1
        Me.pnlInputDeltaT.TabStop = True
        '
        'inpDeltaT
        '
        Me.inpDeltaT.CommentID = ""
        Me.inpDeltaT.CommentImage = Nothing
        Me.inpDeltaT.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDeltaT.CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
        Me.inpDeltaT.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDeltaT.ExtendedRangeMax = Nothing
        Me.inpDeltaT.ExtendedRangeMin = Nothing
        Me.inpDeltaT.InputWidth = 50.0!
        Me.inpDeltaT.LabelID = "delta t water"
        Me.inpDeltaT.LabelIsVisible = False
        Me.inpDeltaT.LabelWidth = 158.0!
        Me.inpDeltaT.Location = New System.Drawing.Point(2, 2)
        Me.inpDeltaT.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDeltaT.MaxValue = 5.0R
        Me.inpDeltaT.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDeltaT.MinValue = 1.0R
        Me.inpDeltaT.Name = "inpDeltaT"
        Me.inpDeltaT.RangeWidth = 75.0!
        Me.inpDeltaT.Size = New System.Drawing.Size(473, 24)
        Me.inpDeltaT.SpezChar = ""
        Me.inpDeltaT.StandardValues = Nothing
        Me.inpDeltaT.StandardValuesExclusive = False
        Me.inpDeltaT.TabIndex = 1
        Me.inpDeltaT.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.inpDeltaT.Tooltip = ""
        Me.inpDeltaT.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.inpDeltaT.Unit = Tools.Interchange.clsUnits.eUnit.Temperaturdifferenz
        Me.inpDeltaT.UnitIsVisible = False
        Me.inpDeltaT.UnitWidth = 30.0!
        '
        'AirWaterSystemsExtInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XtraTabCtrlWaterConstVDT)
        Me.Controls.Add(Me.grpInput)
        Me.Name = "AirWaterSystemsExtInputControl"
        Me.Size = New System.Drawing.Size(483, 279)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        CType(Me.XtraTabCtrlWaterConstVDT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlWaterConstVDT.ResumeLayout(False)
        Me.XtraTabVWaterConst.ResumeLayout(False)
        CType(Me.pnlInputVelocity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInputVelocity.ResumeLayout(False)
        Me.XtraTabDeltaTWaterConst.ResumeLayout(False)
        CType(Me.pnlInputDeltaT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInputDeltaT.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents XtraTabCtrlWaterConstVDT As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabVWaterConst As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabDeltaTWaterConst As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents inpDeltaT As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpVelocity As CYSADEX.Core.Forms.InputControl
    Friend WithEvents pnlInputDeltaT As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlInputVelocity As DevExpress.XtraEditors.PanelControl
    Friend WithEvents inpR As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDiffIntakeTemp As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpTr As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpTw As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDistanceZ As CYSADEX.Core.Forms.InputControl
End Class
End Namespace
