<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsUI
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.grpInput = New DevExpress.XtraEditors.GroupControl
        Me.cboSerie = New DevExpress.XtraEditors.ComboBoxEdit
        Me.grpThreshold = New DevExpress.XtraEditors.GroupControl
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.iptUpstreamVelocityMin = New CYSADEX.Core.Forms.InputControl
        Me.iptUpstreamVelocityMax = New CYSADEX.Core.Forms.InputControl
        Me.iptUpstreamVelocityDef = New CYSADEX.Core.Forms.InputControl
        Me.iptSoundPowerMin = New CYSADEX.Core.Forms.InputControl
        Me.iptSoundPowerMax = New CYSADEX.Core.Forms.InputControl
        Me.iptPressureDropMin = New CYSADEX.Core.Forms.InputControl
        Me.iptPressureDropMax = New CYSADEX.Core.Forms.InputControl
        Me.lblMin = New DevExpress.XtraEditors.LabelControl
        Me.lblMax = New DevExpress.XtraEditors.LabelControl
        Me.lblDefault = New DevExpress.XtraEditors.LabelControl
        Me.btnReset = New DevExpress.XtraEditors.SimpleButton
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        CType(Me.cboSerie.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpThreshold.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 616.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpInput, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpThreshold, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 77.48691!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(616, 401)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpInput
        '
        Me.grpInput.AutoSize = True
        Me.grpInput.Controls.Add(Me.cboSerie)
        Me.grpInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpInput.Location = New System.Drawing.Point(2, 2)
        Me.grpInput.Margin = New System.Windows.Forms.Padding(2, 2, 2, 0)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Padding = New System.Windows.Forms.Padding(4, 4, 400, 4)
        Me.grpInput.Size = New System.Drawing.Size(612, 51)
        Me.grpInput.TabIndex = 10
        Me.grpInput.Text = "Product selection"
        '
        'cboSerie
        '
        Me.cboSerie.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboSerie.Location = New System.Drawing.Point(6, 25)
        Me.cboSerie.Name = "cboSerie"
        Me.cboSerie.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSerie.Properties.Sorted = True
        Me.cboSerie.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboSerie.Size = New System.Drawing.Size(204, 20)
        Me.cboSerie.TabIndex = 11
        '
        'grpThreshold
        '
        Me.grpThreshold.Controls.Add(Me.TableLayoutPanel2)
        Me.grpThreshold.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpThreshold.Location = New System.Drawing.Point(2, 55)
        Me.grpThreshold.Margin = New System.Windows.Forms.Padding(2)
        Me.grpThreshold.Name = "grpThreshold"
        Me.grpThreshold.Size = New System.Drawing.Size(612, 344)
        Me.grpThreshold.TabIndex = 20
        Me.grpThreshold.Text = "Threshold values"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 172.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 106.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.iptUpstreamVelocityMin, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.iptUpstreamVelocityMax, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.iptUpstreamVelocityDef, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.iptSoundPowerMin, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.iptSoundPowerMax, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.iptPressureDropMin, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.iptPressureDropMax, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lblMin, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblMax, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDefault, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnReset, 0, 6)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 7
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(608, 321)
        Me.TableLayoutPanel2.TabIndex = 25
        '
        'iptUpstreamVelocityMin
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.iptUpstreamVelocityMin, 2)
        Me.iptUpstreamVelocityMin.CommentID = ""
        Me.iptUpstreamVelocityMin.CommentImage = Nothing
        Me.iptUpstreamVelocityMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptUpstreamVelocityMin.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptUpstreamVelocityMin.ExtendedRangeMax = Nothing
        Me.iptUpstreamVelocityMin.ExtendedRangeMin = Nothing
        Me.iptUpstreamVelocityMin.InputWidth = 60.0!
        Me.iptUpstreamVelocityMin.LabelID = "Duct air velocity"
        Me.iptUpstreamVelocityMin.LabelWidth = 172.0!
        Me.iptUpstreamVelocityMin.Location = New System.Drawing.Point(3, 22)
        Me.iptUpstreamVelocityMin.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptUpstreamVelocityMin.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptUpstreamVelocityMin.Name = "iptUpstreamVelocityMin"
        Me.iptUpstreamVelocityMin.NoValueProvidedText = ""
        Me.iptUpstreamVelocityMin.RangeIsVisible = False
        Me.iptUpstreamVelocityMin.RangeWidth = 70.0!
        Me.iptUpstreamVelocityMin.Size = New System.Drawing.Size(272, 23)
        Me.iptUpstreamVelocityMin.SpezChar = ""
        Me.iptUpstreamVelocityMin.StandardValues = Nothing
        Me.iptUpstreamVelocityMin.StandardValuesExclusive = False
        Me.iptUpstreamVelocityMin.TabIndex = 31
        Me.iptUpstreamVelocityMin.Tag = "UpstreamVelocityMin"
        Me.iptUpstreamVelocityMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptUpstreamVelocityMin.Tooltip = ""
        Me.iptUpstreamVelocityMin.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptUpstreamVelocityMin.Unit = Tools.Interchange.clsUnits.eUnit.m_h_
        Me.iptUpstreamVelocityMin.UnitWidth = 40.0!
        '
        'iptUpstreamVelocityMax
        '
        Me.iptUpstreamVelocityMax.CommentID = ""
        Me.iptUpstreamVelocityMax.CommentImage = Nothing
        Me.iptUpstreamVelocityMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptUpstreamVelocityMax.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptUpstreamVelocityMax.ExtendedRangeMax = Nothing
        Me.iptUpstreamVelocityMax.ExtendedRangeMin = Nothing
        Me.iptUpstreamVelocityMax.InputWidth = 60.0!
        Me.iptUpstreamVelocityMax.LabelID = "Upstream velocity filter"
        Me.iptUpstreamVelocityMax.LabelIsVisible = False
        Me.iptUpstreamVelocityMax.LabelWidth = 0.0!
        Me.iptUpstreamVelocityMax.Location = New System.Drawing.Point(281, 22)
        Me.iptUpstreamVelocityMax.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptUpstreamVelocityMax.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptUpstreamVelocityMax.Name = "iptUpstreamVelocityMax"
        Me.iptUpstreamVelocityMax.NoValueProvidedText = ""
        Me.iptUpstreamVelocityMax.RangeIsVisible = False
        Me.iptUpstreamVelocityMax.RangeWidth = 70.0!
        Me.iptUpstreamVelocityMax.Size = New System.Drawing.Size(110, 23)
        Me.iptUpstreamVelocityMax.SpezChar = ""
        Me.iptUpstreamVelocityMax.StandardValues = Nothing
        Me.iptUpstreamVelocityMax.StandardValuesExclusive = False
        Me.iptUpstreamVelocityMax.TabIndex = 41
        Me.iptUpstreamVelocityMax.Tag = "UpstreamVelocityMax"
        Me.iptUpstreamVelocityMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptUpstreamVelocityMax.Tooltip = ""
        Me.iptUpstreamVelocityMax.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptUpstreamVelocityMax.Unit = Tools.Interchange.clsUnits.eUnit.m_h_
        Me.iptUpstreamVelocityMax.UnitWidth = 40.0!
        '
        'iptUpstreamVelocityDef
        '
        Me.iptUpstreamVelocityDef.CommentID = ""
        Me.iptUpstreamVelocityDef.CommentImage = Nothing
        Me.iptUpstreamVelocityDef.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptUpstreamVelocityDef.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptUpstreamVelocityDef.ExtendedRangeMax = Nothing
        Me.iptUpstreamVelocityDef.ExtendedRangeMin = Nothing
        Me.iptUpstreamVelocityDef.InputWidth = 60.0!
        Me.iptUpstreamVelocityDef.LabelID = "Upstream velocity filter"
        Me.iptUpstreamVelocityDef.LabelIsVisible = False
        Me.iptUpstreamVelocityDef.LabelWidth = 0.0!
        Me.iptUpstreamVelocityDef.Location = New System.Drawing.Point(397, 22)
        Me.iptUpstreamVelocityDef.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptUpstreamVelocityDef.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptUpstreamVelocityDef.Name = "iptUpstreamVelocityDef"
        Me.iptUpstreamVelocityDef.NoValueProvidedText = ""
        Me.iptUpstreamVelocityDef.RangeIsVisible = False
        Me.iptUpstreamVelocityDef.RangeWidth = 70.0!
        Me.iptUpstreamVelocityDef.Size = New System.Drawing.Size(104, 23)
        Me.iptUpstreamVelocityDef.SpezChar = ""
        Me.iptUpstreamVelocityDef.StandardValues = Nothing
        Me.iptUpstreamVelocityDef.StandardValuesExclusive = False
        Me.iptUpstreamVelocityDef.TabIndex = 51
        Me.iptUpstreamVelocityDef.Tag = "UpstreamVelocityDef"
        Me.iptUpstreamVelocityDef.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptUpstreamVelocityDef.Tooltip = ""
        Me.iptUpstreamVelocityDef.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptUpstreamVelocityDef.Unit = Tools.Interchange.clsUnits.eUnit.m_h_
        Me.iptUpstreamVelocityDef.UnitWidth = 30.0!
        '
        'iptSoundPowerMin
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.iptSoundPowerMin, 2)
        Me.iptSoundPowerMin.CommentID = ""
        Me.iptSoundPowerMin.CommentImage = Nothing
        Me.iptSoundPowerMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptSoundPowerMin.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptSoundPowerMin.ExtendedRangeMax = Nothing
        Me.iptSoundPowerMin.ExtendedRangeMin = Nothing
        Me.iptSoundPowerMin.InputWidth = 60.0!
        Me.iptSoundPowerMin.LabelID = "Sound power level"
        Me.iptSoundPowerMin.LabelWidth = 172.0!
        Me.iptSoundPowerMin.Location = New System.Drawing.Point(3, 80)
        Me.iptSoundPowerMin.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptSoundPowerMin.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptSoundPowerMin.Name = "iptSoundPowerMin"
        Me.iptSoundPowerMin.NoValueProvidedText = ""
        Me.iptSoundPowerMin.RangeIsVisible = False
        Me.iptSoundPowerMin.RangeWidth = 70.0!
        Me.iptSoundPowerMin.Size = New System.Drawing.Size(272, 23)
        Me.iptSoundPowerMin.SpezChar = ""
        Me.iptSoundPowerMin.StandardValues = Nothing
        Me.iptSoundPowerMin.StandardValuesExclusive = False
        Me.iptSoundPowerMin.TabIndex = 34
        Me.iptSoundPowerMin.Tag = "SoundPowerLevelMin"
        Me.iptSoundPowerMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptSoundPowerMin.Tooltip = ""
        Me.iptSoundPowerMin.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptSoundPowerMin.Unit = Tools.Interchange.clsUnits.eUnit.dB_
        Me.iptSoundPowerMin.UnitWidth = 40.0!
        '
        'iptSoundPowerMax
        '
        Me.iptSoundPowerMax.CommentID = ""
        Me.iptSoundPowerMax.CommentImage = Nothing
        Me.iptSoundPowerMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptSoundPowerMax.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptSoundPowerMax.ExtendedRangeMax = Nothing
        Me.iptSoundPowerMax.ExtendedRangeMin = Nothing
        Me.iptSoundPowerMax.InputWidth = 60.0!
        Me.iptSoundPowerMax.LabelID = "Duct air velocity"
        Me.iptSoundPowerMax.LabelIsVisible = False
        Me.iptSoundPowerMax.LabelWidth = 0.0!
        Me.iptSoundPowerMax.Location = New System.Drawing.Point(281, 80)
        Me.iptSoundPowerMax.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptSoundPowerMax.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptSoundPowerMax.Name = "iptSoundPowerMax"
        Me.iptSoundPowerMax.NoValueProvidedText = ""
        Me.iptSoundPowerMax.RangeIsVisible = False
        Me.iptSoundPowerMax.RangeWidth = 70.0!
        Me.iptSoundPowerMax.Size = New System.Drawing.Size(104, 23)
        Me.iptSoundPowerMax.SpezChar = ""
        Me.iptSoundPowerMax.StandardValues = Nothing
        Me.iptSoundPowerMax.StandardValuesExclusive = False
        Me.iptSoundPowerMax.TabIndex = 44
        Me.iptSoundPowerMax.Tag = "SoundPowerLevelMax"
        Me.iptSoundPowerMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptSoundPowerMax.Tooltip = ""
        Me.iptSoundPowerMax.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptSoundPowerMax.Unit = Tools.Interchange.clsUnits.eUnit.dB_
        Me.iptSoundPowerMax.UnitWidth = 40.0!
        '
        'iptPressureDropMin
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.iptPressureDropMin, 2)
        Me.iptPressureDropMin.CommentID = ""
        Me.iptPressureDropMin.CommentImage = Nothing
        Me.iptPressureDropMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptPressureDropMin.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptPressureDropMin.ExtendedRangeMax = Nothing
        Me.iptPressureDropMin.ExtendedRangeMin = Nothing
        Me.iptPressureDropMin.InputWidth = 60.0!
        Me.iptPressureDropMin.LabelID = "Pressure drop"
        Me.iptPressureDropMin.LabelWidth = 172.0!
        Me.iptPressureDropMin.Location = New System.Drawing.Point(3, 51)
        Me.iptPressureDropMin.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptPressureDropMin.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptPressureDropMin.Name = "iptPressureDropMin"
        Me.iptPressureDropMin.NoValueProvidedText = ""
        Me.iptPressureDropMin.RangeIsVisible = False
        Me.iptPressureDropMin.RangeWidth = 70.0!
        Me.iptPressureDropMin.Size = New System.Drawing.Size(272, 23)
        Me.iptPressureDropMin.SpezChar = ""
        Me.iptPressureDropMin.StandardValues = Nothing
        Me.iptPressureDropMin.StandardValuesExclusive = False
        Me.iptPressureDropMin.TabIndex = 33
        Me.iptPressureDropMin.Tag = "PressureDropMin"
        Me.iptPressureDropMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptPressureDropMin.Tooltip = ""
        Me.iptPressureDropMin.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptPressureDropMin.Unit = Tools.Interchange.clsUnits.eUnit.Pa
        Me.iptPressureDropMin.UnitWidth = 40.0!
        '
        'iptPressureDropMax
        '
        Me.iptPressureDropMax.CommentID = ""
        Me.iptPressureDropMax.CommentImage = Nothing
        Me.iptPressureDropMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptPressureDropMax.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.iptPressureDropMax.ExtendedRangeMax = Nothing
        Me.iptPressureDropMax.ExtendedRangeMin = Nothing
        Me.iptPressureDropMax.InputWidth = 60.0!
        Me.iptPressureDropMax.LabelID = "Duct air velocity"
        Me.iptPressureDropMax.LabelIsVisible = False
        Me.iptPressureDropMax.LabelWidth = 0.0!
        Me.iptPressureDropMax.Location = New System.Drawing.Point(281, 51)
        Me.iptPressureDropMax.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptPressureDropMax.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptPressureDropMax.Name = "iptPressureDropMax"
        Me.iptPressureDropMax.NoValueProvidedText = ""
        Me.iptPressureDropMax.RangeIsVisible = False
        Me.iptPressureDropMax.RangeWidth = 70.0!
        Me.iptPressureDropMax.Size = New System.Drawing.Size(104, 23)
        Me.iptPressureDropMax.SpezChar = ""
        Me.iptPressureDropMax.StandardValues = Nothing
        Me.iptPressureDropMax.StandardValuesExclusive = False
        Me.iptPressureDropMax.TabIndex = 43
        Me.iptPressureDropMax.Tag = "PressureDropMax"
        Me.iptPressureDropMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.iptPressureDropMax.Tooltip = ""
        Me.iptPressureDropMax.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.iptPressureDropMax.Unit = Tools.Interchange.clsUnits.eUnit.Pa
        Me.iptPressureDropMax.UnitWidth = 40.0!
        '
        'lblMin
        '
        Me.lblMin.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblMin.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblMin.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMin.Location = New System.Drawing.Point(175, 3)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        Me.lblMin.Size = New System.Drawing.Size(100, 13)
        Me.lblMin.TabIndex = 30
        Me.lblMin.Text = "Min."
        '
        'lblMax
        '
        Me.lblMax.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblMax.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblMax.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMax.Location = New System.Drawing.Point(281, 3)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        Me.lblMax.Size = New System.Drawing.Size(110, 13)
        Me.lblMax.TabIndex = 40
        Me.lblMax.Text = "Max."
        '
        'lblDefault
        '
        Me.lblDefault.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblDefault.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblDefault.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDefault.Location = New System.Drawing.Point(397, 3)
        Me.lblDefault.Name = "lblDefault"
        Me.lblDefault.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        Me.lblDefault.Size = New System.Drawing.Size(104, 13)
        Me.lblDefault.TabIndex = 50
        Me.lblDefault.Text = "Default"
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReset.Image = My.Resources.Resources.Edit_UndoHS
        Me.btnReset.Location = New System.Drawing.Point(7, 287)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(7, 3, 3, 6)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(162, 28)
        Me.btnReset.TabIndex = 60
        Me.btnReset.Text = "SimpleButton1"
        '
        'SettingsUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "SettingsUI"
        Me.Size = New System.Drawing.Size(616, 401)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        CType(Me.cboSerie.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpThreshold.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpThreshold As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents iptUpstreamVelocityMin As Core.Forms.InputControl
    Friend WithEvents iptUpstreamVelocityMax As Core.Forms.InputControl
    Friend WithEvents iptUpstreamVelocityDef As Core.Forms.InputControl
    Friend WithEvents iptSoundPowerMin As Core.Forms.InputControl
    Friend WithEvents iptSoundPowerMax As Core.Forms.InputControl
    Friend WithEvents iptPressureDropMin As Core.Forms.InputControl
    Friend WithEvents iptPressureDropMax As Core.Forms.InputControl
    Friend WithEvents lblMin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDefault As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cboSerie As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnReset As DevExpress.XtraEditors.SimpleButton

End Class
