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
        Me.lcgrpSilencersSettings = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciLeftPanel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnlLeft = New DevExpress.XtraEditors.PanelControl()
        Me.lcLeftPanel = New DevExpress.XtraLayout.LayoutControl()
        Me.grpSplitterattenuatorsSize = New DevExpress.XtraEditors.GroupControl()
        Me.lblLength = New DevExpress.XtraEditors.LabelControl()
        Me.lblHeight = New DevExpress.XtraEditors.LabelControl()
        Me.lblWidth = New DevExpress.XtraEditors.LabelControl()
        Me.chkFixLength = New DevExpress.XtraEditors.CheckEdit()
        Me.chkFixHeight = New DevExpress.XtraEditors.CheckEdit()
        Me.chkFixWidth = New DevExpress.XtraEditors.CheckEdit()
        Me.grpSplitterattenuatorsDe = New DevExpress.XtraEditors.GroupControl()
        Me.AllOctaven = New DevExpress.XtraEditors.CheckEdit()
        Me.Input250hz = New CYSADEX.Core.Forms.InputControl()
        Me.grpAerodynamicData = New DevExpress.XtraEditors.GroupControl()
        Me.InputAirPressureDrop = New CYSADEX.Core.Forms.InputControl()
        Me.InputSoundPowerLevel = New CYSADEX.Core.Forms.InputControl()
        Me.InputAirVelocity = New CYSADEX.Core.Forms.InputControl()
        Me.lcgrpLeftPanel = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAerodynamicData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSplitterattenuatorsDe = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSplitterattenuatorsSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRightPanel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnlRight = New DevExpress.XtraEditors.PanelControl()
        Me.lcRightPanel = New DevExpress.XtraLayout.LayoutControl()
        Me.grpCircularattenuatorsSize = New DevExpress.XtraEditors.GroupControl()
        Me.lblLength2 = New DevExpress.XtraEditors.LabelControl()
        Me.chkFixLength2 = New DevExpress.XtraEditors.CheckEdit()
        Me.lblDiameter = New DevExpress.XtraEditors.LabelControl()
        Me.chkFixDiameter = New DevExpress.XtraEditors.CheckEdit()
        Me.grpCircularattenuatorsDe = New DevExpress.XtraEditors.GroupControl()
        Me.AllOctaven2 = New DevExpress.XtraEditors.CheckEdit()
        Me.Input250Hz2 = New CYSADEX.Core.Forms.InputControl()
        Me.grpResultDisplay = New DevExpress.XtraEditors.GroupControl()
        Me.lblAnz = New System.Windows.Forms.Label()
        Me.lueAnz = New DevExpress.XtraEditors.LookUpEdit()
        Me.lcgrpRightPanel = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciResultDisplay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCircularattenuatorsDe = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCircularattenuatorsSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnlResetButton = New DevExpress.XtraEditors.PanelControl()
        Me.btnReset = New DevExpress.XtraEditors.SimpleButton()
        Me.lcSilencerSettings = New DevExpress.XtraLayout.LayoutControl()
        CType(Me.lcgrpSilencersSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLeftPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.lcLeftPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcLeftPanel.SuspendLayout()
        CType(Me.grpSplitterattenuatorsSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSplitterattenuatorsSize.SuspendLayout()
        CType(Me.chkFixLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFixHeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFixWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSplitterattenuatorsDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSplitterattenuatorsDe.SuspendLayout()
        CType(Me.AllOctaven.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAerodynamicData.SuspendLayout()
        CType(Me.lcgrpLeftPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSplitterattenuatorsDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSplitterattenuatorsSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRightPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRight.SuspendLayout()
        CType(Me.lcRightPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcRightPanel.SuspendLayout()
        CType(Me.grpCircularattenuatorsSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCircularattenuatorsSize.SuspendLayout()
        CType(Me.chkFixLength2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFixDiameter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpCircularattenuatorsDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCircularattenuatorsDe.SuspendLayout()
        CType(Me.AllOctaven2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpResultDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResultDisplay.SuspendLayout()
        CType(Me.lueAnz.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgrpRightPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciResultDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCircularattenuatorsDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCircularattenuatorsSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlResetButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResetButton.SuspendLayout()
        CType(Me.lcSilencerSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcSilencerSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'lcgrpSilencersSettings
        '
        Me.lcgrpSilencersSettings.CustomizationFormText = "lcSilencersSettings"
        Me.lcgrpSilencersSettings.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpSilencersSettings.GroupBordersVisible = False
        Me.lcgrpSilencersSettings.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciLeftPanel, Me.lciRightPanel, Me.LayoutControlItem1})
        Me.lcgrpSilencersSettings.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpSilencersSettings.Name = "lcgrpSilencersSettings"
        Me.lcgrpSilencersSettings.OptionsItemText.TextToControlDistance = 5
        Me.lcgrpSilencersSettings.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgrpSilencersSettings.Size = New System.Drawing.Size(715, 420)
        Me.lcgrpSilencersSettings.Text = "lcgrpSilencersSettings"
        Me.lcgrpSilencersSettings.TextVisible = False
        '
        'lciLeftPanel
        '
        Me.lciLeftPanel.Control = Me.pnlLeft
        Me.lciLeftPanel.CustomizationFormText = "lciLeftPanel"
        Me.lciLeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.lciLeftPanel.Name = "lciLeftPanel"
        Me.lciLeftPanel.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 0, 2, 2)
        Me.lciLeftPanel.Size = New System.Drawing.Size(358, 376)
        Me.lciLeftPanel.Text = "lciLeftPanel"
        Me.lciLeftPanel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLeftPanel.TextToControlDistance = 0
        Me.lciLeftPanel.TextVisible = False
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.lcLeftPanel)
        Me.pnlLeft.Location = New System.Drawing.Point(2, 2)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(356, 372)
        Me.pnlLeft.TabIndex = 10
        '
        'lcLeftPanel
        '
        Me.lcLeftPanel.Controls.Add(Me.grpSplitterattenuatorsSize)
        Me.lcLeftPanel.Controls.Add(Me.grpSplitterattenuatorsDe)
        Me.lcLeftPanel.Controls.Add(Me.grpAerodynamicData)
        Me.lcLeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcLeftPanel.Location = New System.Drawing.Point(2, 2)
        Me.lcLeftPanel.Name = "lcLeftPanel"
        Me.lcLeftPanel.OptionsFocus.EnableAutoTabOrder = False
        Me.lcLeftPanel.Root = Me.lcgrpLeftPanel
        Me.lcLeftPanel.Size = New System.Drawing.Size(352, 368)
        Me.lcLeftPanel.TabIndex = 0
        Me.lcLeftPanel.Text = "LayoutControl1"
        '
        'grpSplitterattenuatorsSize
        '
        Me.grpSplitterattenuatorsSize.Controls.Add(Me.lblLength)
        Me.grpSplitterattenuatorsSize.Controls.Add(Me.lblHeight)
        Me.grpSplitterattenuatorsSize.Controls.Add(Me.lblWidth)
        Me.grpSplitterattenuatorsSize.Controls.Add(Me.chkFixLength)
        Me.grpSplitterattenuatorsSize.Controls.Add(Me.chkFixHeight)
        Me.grpSplitterattenuatorsSize.Controls.Add(Me.chkFixWidth)
        Me.grpSplitterattenuatorsSize.Location = New System.Drawing.Point(7, 130)
        Me.grpSplitterattenuatorsSize.Name = "grpSplitterattenuatorsSize"
        Me.grpSplitterattenuatorsSize.Size = New System.Drawing.Size(338, 127)
        Me.grpSplitterattenuatorsSize.TabIndex = 20
        Me.grpSplitterattenuatorsSize.Text = "Splitter attenuator: Attenuator dimensions"
        '
        'lblLength
        '
        Me.lblLength.Location = New System.Drawing.Point(12, 92)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(33, 13)
        Me.lblLength.TabIndex = 23
        Me.lblLength.Text = "Length"
        '
        'lblHeight
        '
        Me.lblHeight.Location = New System.Drawing.Point(12, 58)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(31, 13)
        Me.lblHeight.TabIndex = 22
        Me.lblHeight.Text = "Height"
        '
        'lblWidth
        '
        Me.lblWidth.Location = New System.Drawing.Point(12, 24)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(28, 13)
        Me.lblWidth.TabIndex = 21
        Me.lblWidth.Text = "Width"
        '
        'chkFixLength
        '
        Me.chkFixLength.Location = New System.Drawing.Point(143, 92)
        Me.chkFixLength.Name = "chkFixLength"
        Me.chkFixLength.Properties.Caption = "Fix"
        Me.chkFixLength.Size = New System.Drawing.Size(158, 19)
        Me.chkFixLength.TabIndex = 23
        Me.chkFixLength.Tag = "FixedLength"
        '
        'chkFixHeight
        '
        Me.chkFixHeight.Location = New System.Drawing.Point(143, 58)
        Me.chkFixHeight.Name = "chkFixHeight"
        Me.chkFixHeight.Properties.Caption = "Fix"
        Me.chkFixHeight.Size = New System.Drawing.Size(158, 19)
        Me.chkFixHeight.TabIndex = 22
        Me.chkFixHeight.Tag = "FixedHeight"
        '
        'chkFixWidth
        '
        Me.chkFixWidth.Location = New System.Drawing.Point(143, 24)
        Me.chkFixWidth.Name = "chkFixWidth"
        Me.chkFixWidth.Properties.Caption = "Fix"
        Me.chkFixWidth.Size = New System.Drawing.Size(158, 19)
        Me.chkFixWidth.TabIndex = 21
        Me.chkFixWidth.Tag = "FixedWidth"
        '
        'grpSplitterattenuatorsDe
        '
        Me.grpSplitterattenuatorsDe.Controls.Add(Me.AllOctaven)
        Me.grpSplitterattenuatorsDe.Controls.Add(Me.Input250hz)
        Me.grpSplitterattenuatorsDe.Location = New System.Drawing.Point(7, 261)
        Me.grpSplitterattenuatorsDe.Name = "grpSplitterattenuatorsDe"
        Me.grpSplitterattenuatorsDe.Size = New System.Drawing.Size(338, 100)
        Me.grpSplitterattenuatorsDe.TabIndex = 25
        Me.grpSplitterattenuatorsDe.Text = "Splitter attenuator Insertion loss Min. [dB]"
        '
        'AllOctaven
        '
        Me.AllOctaven.Location = New System.Drawing.Point(10, 58)
        Me.AllOctaven.Name = "AllOctaven"
        Me.AllOctaven.Properties.Caption = "All octaves"
        Me.AllOctaven.Size = New System.Drawing.Size(172, 19)
        Me.AllOctaven.TabIndex = 27
        Me.AllOctaven.Tag = "SplitterAllOctavos"
        '
        'Input250hz
        '
        Me.Input250hz.CommentID = ""
        Me.Input250hz.ExtendedRangeMax = Nothing
        Me.Input250hz.ExtendedRangeMin = Nothing
        Me.Input250hz.InputWidth = 50.0!
        Me.Input250hz.LabelID = "250 Hz"
        Me.Input250hz.LabelWidth = 135.0!
        Me.Input250hz.Location = New System.Drawing.Point(10, 24)
        Me.Input250hz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input250hz.MaxValue = 50.0R
        Me.Input250hz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input250hz.MinValue = 0.0R
        Me.Input250hz.Name = "Input250hz"
        Me.Input250hz.RangeWidth = 45.0!
        Me.Input250hz.Size = New System.Drawing.Size(301, 23)
        Me.Input250hz.SpezChar = ""
        Me.Input250hz.StandardValues = Nothing
        Me.Input250hz.StandardValuesExclusive = False
        Me.Input250hz.TabIndex = 26
        Me.Input250hz.Tag = "SplitterAttenuationAt250Hz"
        Me.Input250hz.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.Input250hz.Tooltip = ""
        Me.Input250hz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input250hz.Unit = Tools.Interchange.clsUnits.eUnit.Linear
        Me.Input250hz.UnitIsVisible = False
        Me.Input250hz.UnitWidth = 0.0!
        '
        'grpAerodynamicData
        '
        Me.grpAerodynamicData.Controls.Add(Me.InputAirPressureDrop)
        Me.grpAerodynamicData.Controls.Add(Me.InputSoundPowerLevel)
        Me.grpAerodynamicData.Controls.Add(Me.InputAirVelocity)
        Me.grpAerodynamicData.Location = New System.Drawing.Point(7, 7)
        Me.grpAerodynamicData.Name = "grpAerodynamicData"
        Me.grpAerodynamicData.Size = New System.Drawing.Size(338, 119)
        Me.grpAerodynamicData.TabIndex = 15
        Me.grpAerodynamicData.Text = "Aerodynamic data"
        '
        'InputAirPressureDrop
        '
        Me.InputAirPressureDrop.CommentID = ""
        Me.InputAirPressureDrop.ExtendedRangeMax = Nothing
        Me.InputAirPressureDrop.ExtendedRangeMin = Nothing
        Me.InputAirPressureDrop.InputWidth = 50.0!
        Me.InputAirPressureDrop.LabelID = "Pressure drop Max."
        Me.InputAirPressureDrop.LabelWidth = 135.0!
        Me.InputAirPressureDrop.Location = New System.Drawing.Point(10, 82)
        Me.InputAirPressureDrop.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputAirPressureDrop.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputAirPressureDrop.MinValue = 0.0R
        Me.InputAirPressureDrop.Name = "InputAirPressureDrop"
        Me.InputAirPressureDrop.RangeWidth = 70.0!
        Me.InputAirPressureDrop.Size = New System.Drawing.Size(301, 23)
        Me.InputAirPressureDrop.SpezChar = ""
        Me.InputAirPressureDrop.StandardValues = Nothing
        Me.InputAirPressureDrop.StandardValuesExclusive = False
        Me.InputAirPressureDrop.TabIndex = 18
        Me.InputAirPressureDrop.Tag = "AirPressureDrop"
        Me.InputAirPressureDrop.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputAirPressureDrop.Tooltip = ""
        Me.InputAirPressureDrop.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.InputAirPressureDrop.Unit = Tools.Interchange.clsUnits.eUnit.Pascal
        Me.InputAirPressureDrop.UnitWidth = 40.0!
        '
        'InputSoundPowerLevel
        '
        Me.InputSoundPowerLevel.CommentID = ""
        Me.InputSoundPowerLevel.ExtendedRangeMax = Nothing
        Me.InputSoundPowerLevel.ExtendedRangeMin = Nothing
        Me.InputSoundPowerLevel.InputWidth = 50.0!
        Me.InputSoundPowerLevel.LabelID = "Flow noise Max."
        Me.InputSoundPowerLevel.LabelWidth = 135.0!
        Me.InputSoundPowerLevel.Location = New System.Drawing.Point(10, 53)
        Me.InputSoundPowerLevel.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputSoundPowerLevel.MaxValue = 65.0R
        Me.InputSoundPowerLevel.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputSoundPowerLevel.MinValue = 0.0R
        Me.InputSoundPowerLevel.Name = "InputSoundPowerLevel"
        Me.InputSoundPowerLevel.RangeWidth = 70.0!
        Me.InputSoundPowerLevel.Size = New System.Drawing.Size(301, 23)
        Me.InputSoundPowerLevel.SpezChar = ""
        Me.InputSoundPowerLevel.StandardValues = Nothing
        Me.InputSoundPowerLevel.StandardValuesExclusive = False
        Me.InputSoundPowerLevel.TabIndex = 17
        Me.InputSoundPowerLevel.Tag = "SoundPowerLevel"
        Me.InputSoundPowerLevel.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputSoundPowerLevel.Tooltip = ""
        Me.InputSoundPowerLevel.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.InputSoundPowerLevel.Unit = Tools.Interchange.clsUnits.eUnit.dbA
        Me.InputSoundPowerLevel.UnitWidth = 40.0!
        '
        'InputAirVelocity
        '
        Me.InputAirVelocity.CommentID = ""
        Me.InputAirVelocity.ExtendedRangeMax = Nothing
        Me.InputAirVelocity.ExtendedRangeMin = Nothing
        Me.InputAirVelocity.InputWidth = 50.0!
        Me.InputAirVelocity.LabelID = "Air velocity Max."
        Me.InputAirVelocity.LabelWidth = 135.0!
        Me.InputAirVelocity.Location = New System.Drawing.Point(10, 24)
        Me.InputAirVelocity.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputAirVelocity.MaxValue = 20.0R
        Me.InputAirVelocity.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputAirVelocity.MinValue = 0.0R
        Me.InputAirVelocity.Name = "InputAirVelocity"
        Me.InputAirVelocity.RangeWidth = 100.0!
        Me.InputAirVelocity.Size = New System.Drawing.Size(301, 23)
        Me.InputAirVelocity.SpezChar = ""
        Me.InputAirVelocity.StandardValues = Nothing
        Me.InputAirVelocity.StandardValuesExclusive = False
        Me.InputAirVelocity.TabIndex = 16
        Me.InputAirVelocity.Tag = "AirVelocity"
        Me.InputAirVelocity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputAirVelocity.Tooltip = ""
        Me.InputAirVelocity.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.InputAirVelocity.Unit = Tools.Interchange.clsUnits.eUnit.MeterPerSecond
        Me.InputAirVelocity.UnitWidth = 40.0!
        '
        'lcgrpLeftPanel
        '
        Me.lcgrpLeftPanel.CustomizationFormText = "lcgrpLeftPanel"
        Me.lcgrpLeftPanel.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpLeftPanel.GroupBordersVisible = False
        Me.lcgrpLeftPanel.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAerodynamicData, Me.lciSplitterattenuatorsDe, Me.lciSplitterattenuatorsSize})
        Me.lcgrpLeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpLeftPanel.Name = "lcgrpLeftPanel"
        Me.lcgrpLeftPanel.OptionsItemText.TextToControlDistance = 5
        Me.lcgrpLeftPanel.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgrpLeftPanel.Size = New System.Drawing.Size(352, 368)
        Me.lcgrpLeftPanel.Text = "lcgrpLeftPanel"
        Me.lcgrpLeftPanel.TextVisible = False
        '
        'lciAerodynamicData
        '
        Me.lciAerodynamicData.Control = Me.grpAerodynamicData
        Me.lciAerodynamicData.CustomizationFormText = "lciAerodynamicData"
        Me.lciAerodynamicData.Location = New System.Drawing.Point(0, 0)
        Me.lciAerodynamicData.MinSize = New System.Drawing.Size(104, 24)
        Me.lciAerodynamicData.Name = "lciAerodynamicData"
        Me.lciAerodynamicData.Size = New System.Drawing.Size(342, 123)
        Me.lciAerodynamicData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAerodynamicData.Text = "lciAerodynamicData"
        Me.lciAerodynamicData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAerodynamicData.TextToControlDistance = 0
        Me.lciAerodynamicData.TextVisible = False
        '
        'lciSplitterattenuatorsDe
        '
        Me.lciSplitterattenuatorsDe.Control = Me.grpSplitterattenuatorsDe
        Me.lciSplitterattenuatorsDe.CustomizationFormText = "lciSplitterattenuatorsDe"
        Me.lciSplitterattenuatorsDe.Location = New System.Drawing.Point(0, 254)
        Me.lciSplitterattenuatorsDe.MinSize = New System.Drawing.Size(104, 24)
        Me.lciSplitterattenuatorsDe.Name = "lciSplitterattenuatorsDe"
        Me.lciSplitterattenuatorsDe.Size = New System.Drawing.Size(342, 104)
        Me.lciSplitterattenuatorsDe.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSplitterattenuatorsDe.Text = "lciSplitterattenuatorsDe"
        Me.lciSplitterattenuatorsDe.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSplitterattenuatorsDe.TextToControlDistance = 0
        Me.lciSplitterattenuatorsDe.TextVisible = False
        '
        'lciSplitterattenuatorsSize
        '
        Me.lciSplitterattenuatorsSize.Control = Me.grpSplitterattenuatorsSize
        Me.lciSplitterattenuatorsSize.CustomizationFormText = "lciSplitterattenuatorsSize"
        Me.lciSplitterattenuatorsSize.Location = New System.Drawing.Point(0, 123)
        Me.lciSplitterattenuatorsSize.MinSize = New System.Drawing.Size(104, 24)
        Me.lciSplitterattenuatorsSize.Name = "lciSplitterattenuatorsSize"
        Me.lciSplitterattenuatorsSize.Size = New System.Drawing.Size(342, 131)
        Me.lciSplitterattenuatorsSize.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSplitterattenuatorsSize.Text = "lciSplitterattenuatorsSize"
        Me.lciSplitterattenuatorsSize.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSplitterattenuatorsSize.TextToControlDistance = 0
        Me.lciSplitterattenuatorsSize.TextVisible = False
        '
        'lciRightPanel
        '
        Me.lciRightPanel.Control = Me.pnlRight
        Me.lciRightPanel.CustomizationFormText = "lciRightPanel"
        Me.lciRightPanel.Location = New System.Drawing.Point(358, 0)
        Me.lciRightPanel.Name = "lciRightPanel"
        Me.lciRightPanel.Size = New System.Drawing.Size(357, 376)
        Me.lciRightPanel.Text = "lciRightPanel"
        Me.lciRightPanel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRightPanel.TextToControlDistance = 0
        Me.lciRightPanel.TextVisible = False
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.lcRightPanel)
        Me.pnlRight.Location = New System.Drawing.Point(360, 2)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(353, 372)
        Me.pnlRight.TabIndex = 30
        '
        'lcRightPanel
        '
        Me.lcRightPanel.Controls.Add(Me.grpCircularattenuatorsSize)
        Me.lcRightPanel.Controls.Add(Me.grpCircularattenuatorsDe)
        Me.lcRightPanel.Controls.Add(Me.grpResultDisplay)
        Me.lcRightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcRightPanel.Location = New System.Drawing.Point(2, 2)
        Me.lcRightPanel.Name = "lcRightPanel"
        Me.lcRightPanel.OptionsFocus.EnableAutoTabOrder = False
        Me.lcRightPanel.Root = Me.lcgrpRightPanel
        Me.lcRightPanel.Size = New System.Drawing.Size(349, 368)
        Me.lcRightPanel.TabIndex = 0
        Me.lcRightPanel.Text = "LayoutControl1"
        '
        'grpCircularattenuatorsSize
        '
        Me.grpCircularattenuatorsSize.Controls.Add(Me.lblLength2)
        Me.grpCircularattenuatorsSize.Controls.Add(Me.chkFixLength2)
        Me.grpCircularattenuatorsSize.Controls.Add(Me.lblDiameter)
        Me.grpCircularattenuatorsSize.Controls.Add(Me.chkFixDiameter)
        Me.grpCircularattenuatorsSize.Location = New System.Drawing.Point(7, 130)
        Me.grpCircularattenuatorsSize.Name = "grpCircularattenuatorsSize"
        Me.grpCircularattenuatorsSize.Size = New System.Drawing.Size(335, 127)
        Me.grpCircularattenuatorsSize.TabIndex = 40
        Me.grpCircularattenuatorsSize.Text = "Circular attenuators: Attenuator dimensions"
        '
        'lblLength2
        '
        Me.lblLength2.Location = New System.Drawing.Point(12, 58)
        Me.lblLength2.Name = "lblLength2"
        Me.lblLength2.Size = New System.Drawing.Size(33, 13)
        Me.lblLength2.TabIndex = 42
        Me.lblLength2.Text = "Length"
        '
        'chkFixLength2
        '
        Me.chkFixLength2.Location = New System.Drawing.Point(143, 58)
        Me.chkFixLength2.Name = "chkFixLength2"
        Me.chkFixLength2.Properties.Caption = "Fix"
        Me.chkFixLength2.Size = New System.Drawing.Size(153, 19)
        Me.chkFixLength2.TabIndex = 42
        Me.chkFixLength2.Tag = "FixedCircularLength"
        '
        'lblDiameter
        '
        Me.lblDiameter.Location = New System.Drawing.Point(12, 24)
        Me.lblDiameter.Name = "lblDiameter"
        Me.lblDiameter.Size = New System.Drawing.Size(43, 13)
        Me.lblDiameter.TabIndex = 41
        Me.lblDiameter.Text = "Diameter"
        '
        'chkFixDiameter
        '
        Me.chkFixDiameter.Location = New System.Drawing.Point(143, 24)
        Me.chkFixDiameter.Name = "chkFixDiameter"
        Me.chkFixDiameter.Properties.Caption = "Fix"
        Me.chkFixDiameter.Size = New System.Drawing.Size(153, 19)
        Me.chkFixDiameter.TabIndex = 41
        Me.chkFixDiameter.Tag = "FixedDiameter"
        '
        'grpCircularattenuatorsDe
        '
        Me.grpCircularattenuatorsDe.Controls.Add(Me.AllOctaven2)
        Me.grpCircularattenuatorsDe.Controls.Add(Me.Input250Hz2)
        Me.grpCircularattenuatorsDe.Location = New System.Drawing.Point(7, 261)
        Me.grpCircularattenuatorsDe.Name = "grpCircularattenuatorsDe"
        Me.grpCircularattenuatorsDe.Size = New System.Drawing.Size(335, 100)
        Me.grpCircularattenuatorsDe.TabIndex = 45
        Me.grpCircularattenuatorsDe.Text = "Circular attenuators Insertion loss Min. [dB]"
        '
        'AllOctaven2
        '
        Me.AllOctaven2.Location = New System.Drawing.Point(10, 58)
        Me.AllOctaven2.Name = "AllOctaven2"
        Me.AllOctaven2.Properties.Caption = "All octaves"
        Me.AllOctaven2.Size = New System.Drawing.Size(135, 19)
        Me.AllOctaven2.TabIndex = 47
        Me.AllOctaven2.Tag = "CircularAllOctavos"
        '
        'Input250Hz2
        '
        Me.Input250Hz2.CommentID = ""
        Me.Input250Hz2.ExtendedRangeMax = Nothing
        Me.Input250Hz2.ExtendedRangeMin = Nothing
        Me.Input250Hz2.InputWidth = 50.0!
        Me.Input250Hz2.LabelID = "250 Hz"
        Me.Input250Hz2.LabelWidth = 135.0!
        Me.Input250Hz2.Location = New System.Drawing.Point(10, 24)
        Me.Input250Hz2.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input250Hz2.MaxValue = 50.0R
        Me.Input250Hz2.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input250Hz2.MinValue = 0.0R
        Me.Input250Hz2.Name = "Input250Hz2"
        Me.Input250Hz2.RangeWidth = 45.0!
        Me.Input250Hz2.Size = New System.Drawing.Size(300, 23)
        Me.Input250Hz2.SpezChar = ""
        Me.Input250Hz2.StandardValues = Nothing
        Me.Input250Hz2.StandardValuesExclusive = False
        Me.Input250Hz2.TabIndex = 46
        Me.Input250Hz2.Tag = "CircularAttenuationAt250Hz"
        Me.Input250Hz2.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.Input250Hz2.Tooltip = ""
        Me.Input250Hz2.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input250Hz2.Unit = Tools.Interchange.clsUnits.eUnit.Linear
        Me.Input250Hz2.UnitIsVisible = False
        Me.Input250Hz2.UnitWidth = 0.0!
        '
        'grpResultDisplay
        '
        Me.grpResultDisplay.Controls.Add(Me.lblAnz)
        Me.grpResultDisplay.Controls.Add(Me.lueAnz)
        Me.grpResultDisplay.Location = New System.Drawing.Point(7, 7)
        Me.grpResultDisplay.Name = "grpResultDisplay"
        Me.grpResultDisplay.Size = New System.Drawing.Size(335, 119)
        Me.grpResultDisplay.TabIndex = 35
        Me.grpResultDisplay.Tag = ""
        Me.grpResultDisplay.Text = "Result display"
        '
        'lblAnz
        '
        Me.lblAnz.AutoSize = True
        Me.lblAnz.Location = New System.Drawing.Point(9, 28)
        Me.lblAnz.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAnz.Name = "lblAnz"
        Me.lblAnz.Size = New System.Drawing.Size(148, 13)
        Me.lblAnz.TabIndex = 36
        Me.lblAnz.Text = "Products displayed per Series"
        Me.lblAnz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lueAnz
        '
        Me.lueAnz.Location = New System.Drawing.Point(188, 24)
        Me.lueAnz.Name = "lueAnz"
        Me.lueAnz.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueAnz.Properties.NullText = ""
        Me.lueAnz.Properties.PopupSizeable = False
        Me.lueAnz.Properties.ShowFooter = False
        Me.lueAnz.Properties.ShowHeader = False
        Me.lueAnz.Size = New System.Drawing.Size(83, 20)
        Me.lueAnz.TabIndex = 36
        Me.lueAnz.Tag = "NumberOfResultsIndex"
        '
        'lcgrpRightPanel
        '
        Me.lcgrpRightPanel.CustomizationFormText = "lcgrpRightPanel"
        Me.lcgrpRightPanel.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpRightPanel.GroupBordersVisible = False
        Me.lcgrpRightPanel.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciResultDisplay, Me.lciCircularattenuatorsDe, Me.lciCircularattenuatorsSize})
        Me.lcgrpRightPanel.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpRightPanel.Name = "lcgrpRightPanel"
        Me.lcgrpRightPanel.OptionsItemText.TextToControlDistance = 5
        Me.lcgrpRightPanel.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgrpRightPanel.Size = New System.Drawing.Size(349, 368)
        Me.lcgrpRightPanel.Text = "lcgrpRightPanel"
        Me.lcgrpRightPanel.TextVisible = False
        '
        'lciResultDisplay
        '
        Me.lciResultDisplay.Control = Me.grpResultDisplay
        Me.lciResultDisplay.CustomizationFormText = "lciResultDisplay"
        Me.lciResultDisplay.Location = New System.Drawing.Point(0, 0)
        Me.lciResultDisplay.Name = "lciResultDisplay"
        Me.lciResultDisplay.Size = New System.Drawing.Size(339, 123)
        Me.lciResultDisplay.Text = "lciResultDisplay"
        Me.lciResultDisplay.TextSize = New System.Drawing.Size(0, 0)
        Me.lciResultDisplay.TextToControlDistance = 0
        Me.lciResultDisplay.TextVisible = False
        '
        'lciCircularattenuatorsDe
        '
        Me.lciCircularattenuatorsDe.Control = Me.grpCircularattenuatorsDe
        Me.lciCircularattenuatorsDe.CustomizationFormText = "lciCircularattenuatorsDe"
        Me.lciCircularattenuatorsDe.Location = New System.Drawing.Point(0, 254)
        Me.lciCircularattenuatorsDe.Name = "lciCircularattenuatorsDe"
        Me.lciCircularattenuatorsDe.Size = New System.Drawing.Size(339, 104)
        Me.lciCircularattenuatorsDe.Text = "lciCircularattenuatorsDe"
        Me.lciCircularattenuatorsDe.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCircularattenuatorsDe.TextToControlDistance = 0
        Me.lciCircularattenuatorsDe.TextVisible = False
        '
        'lciCircularattenuatorsSize
        '
        Me.lciCircularattenuatorsSize.Control = Me.grpCircularattenuatorsSize
        Me.lciCircularattenuatorsSize.CustomizationFormText = "lciCircularattenuatorsSize"
        Me.lciCircularattenuatorsSize.Location = New System.Drawing.Point(0, 123)
        Me.lciCircularattenuatorsSize.Name = "lciCircularattenuatorsSize"
        Me.lciCircularattenuatorsSize.Size = New System.Drawing.Size(339, 131)
        Me.lciCircularattenuatorsSize.Text = "lciCircularattenuatorsSize"
        Me.lciCircularattenuatorsSize.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCircularattenuatorsSize.TextToControlDistance = 0
        Me.lciCircularattenuatorsSize.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.pnlResetButton
        Me.LayoutControlItem1.CustomizationFormText = "lciResetButton"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 376)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 0, 2)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(715, 44)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "lciResetButon"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'pnlResetButton
        '
        Me.pnlResetButton.Controls.Add(Me.btnReset)
        Me.pnlResetButton.Location = New System.Drawing.Point(2, 376)
        Me.pnlResetButton.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlResetButton.Name = "pnlResetButton"
        Me.pnlResetButton.Size = New System.Drawing.Size(711, 42)
        Me.pnlResetButton.TabIndex = 50
        '
        'btnReset
        '
        Me.btnReset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReset.Image = My.Resources.Resources.Edit_UndoHS
        Me.btnReset.Location = New System.Drawing.Point(11, 7)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(162, 28)
        Me.btnReset.TabIndex = 51
        Me.btnReset.Text = "Default"
        '
        'lcSilencerSettings
        '
        Me.lcSilencerSettings.Controls.Add(Me.pnlResetButton)
        Me.lcSilencerSettings.Controls.Add(Me.pnlRight)
        Me.lcSilencerSettings.Controls.Add(Me.pnlLeft)
        Me.lcSilencerSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcSilencerSettings.Location = New System.Drawing.Point(0, 0)
        Me.lcSilencerSettings.Name = "lcSilencerSettings"
        Me.lcSilencerSettings.OptionsFocus.AllowFocusControlOnActivatedTabPage = True
        Me.lcSilencerSettings.OptionsFocus.EnableAutoTabOrder = False
        Me.lcSilencerSettings.Root = Me.lcgrpSilencersSettings
        Me.lcSilencerSettings.Size = New System.Drawing.Size(715, 420)
        Me.lcSilencerSettings.TabIndex = 0
        Me.lcSilencerSettings.Text = "LayoutControl1"
        '
        'SettingsUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcSilencerSettings)
        Me.Name = "SettingsUI"
        Me.Size = New System.Drawing.Size(715, 420)
        CType(Me.lcgrpSilencersSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLeftPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.lcLeftPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcLeftPanel.ResumeLayout(False)
        CType(Me.grpSplitterattenuatorsSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSplitterattenuatorsSize.ResumeLayout(False)
        Me.grpSplitterattenuatorsSize.PerformLayout()
        CType(Me.chkFixLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFixHeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFixWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSplitterattenuatorsDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSplitterattenuatorsDe.ResumeLayout(False)
        CType(Me.AllOctaven.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAerodynamicData.ResumeLayout(False)
        CType(Me.lcgrpLeftPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSplitterattenuatorsDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSplitterattenuatorsSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRightPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRight.ResumeLayout(False)
        CType(Me.lcRightPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcRightPanel.ResumeLayout(False)
        CType(Me.grpCircularattenuatorsSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCircularattenuatorsSize.ResumeLayout(False)
        Me.grpCircularattenuatorsSize.PerformLayout()
        CType(Me.chkFixLength2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFixDiameter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpCircularattenuatorsDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCircularattenuatorsDe.ResumeLayout(False)
        CType(Me.AllOctaven2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpResultDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResultDisplay.ResumeLayout(False)
        Me.grpResultDisplay.PerformLayout()
        CType(Me.lueAnz.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgrpRightPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciResultDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCircularattenuatorsDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCircularattenuatorsSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlResetButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResetButton.ResumeLayout(False)
        CType(Me.lcSilencerSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcSilencerSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcgrpSilencersSettings As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciLeftPanel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlLeft As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lcLeftPanel As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents grpSplitterattenuatorsSize As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpSplitterattenuatorsDe As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpAerodynamicData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcgrpLeftPanel As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciAerodynamicData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSplitterattenuatorsDe As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSplitterattenuatorsSize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRightPanel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlRight As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lcRightPanel As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents grpCircularattenuatorsSize As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpCircularattenuatorsDe As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpResultDisplay As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcgrpRightPanel As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciResultDisplay As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCircularattenuatorsDe As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCircularattenuatorsSize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcSilencerSettings As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents InputAirPressureDrop As CYSADEX.Core.Forms.InputControl
    Friend WithEvents InputSoundPowerLevel As CYSADEX.Core.Forms.InputControl
    Friend WithEvents InputAirVelocity As CYSADEX.Core.Forms.InputControl
    Friend WithEvents chkFixWidth As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFixLength As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFixHeight As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblLength As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblHeight As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWidth As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Input250hz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents AllOctaven As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblLength2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkFixLength2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblDiameter As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkFixDiameter As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AllOctaven2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Input250Hz2 As CYSADEX.Core.Forms.InputControl
    Friend WithEvents lblAnz As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlResetButton As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnReset As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lueAnz As DevExpress.XtraEditors.LookUpEdit
End Class
