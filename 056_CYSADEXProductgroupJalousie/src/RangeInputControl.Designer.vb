<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RangeInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso (components IsNot Nothing) Then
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
        Me.minAirPressureDropInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.maxAirPressureDropInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.minLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.maxAirVelocityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.maxSoundPowerLevelInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.minSoundPowerLevelInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.maxLabel = New DevExpress.XtraEditors.LabelControl()
        Me.minAirVelocityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'minAirPressureDropInputControl
        '
        Me.minAirPressureDropInputControl.CommentID = ""
        Me.minAirPressureDropInputControl.CommentImage = Nothing
        Me.minAirPressureDropInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.minAirPressureDropInputControl.CustomDecimalPrecision = 0
        Me.minAirPressureDropInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.minAirPressureDropInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.minAirPressureDropInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.minAirPressureDropInputControl.InputWidth = 70.0!
        Me.minAirPressureDropInputControl.LabelID = "Druckdifferenz"
        Me.minAirPressureDropInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.minAirPressureDropInputControl.LabelWidth = 167.0!
        Me.minAirPressureDropInputControl.Location = New System.Drawing.Point(4, 51)
        Me.minAirPressureDropInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.minAirPressureDropInputControl.MaxValue = 2000.0R
        Me.minAirPressureDropInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.minAirPressureDropInputControl.MinValue = 0R
        Me.minAirPressureDropInputControl.Name = "minAirPressureDropInputControl"
        Me.minAirPressureDropInputControl.RangeIsVisible = False
        Me.minAirPressureDropInputControl.RangeWidth = 100.0!
        Me.minAirPressureDropInputControl.Size = New System.Drawing.Size(306, 23)
        Me.minAirPressureDropInputControl.SpezChar = ""
        Me.minAirPressureDropInputControl.StandardValues = Nothing
        Me.minAirPressureDropInputControl.StandardValuesExclusive = False
        Me.minAirPressureDropInputControl.TabIndex = 4
        Me.minAirPressureDropInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.minAirPressureDropInputControl.Tooltip = ""
        Me.minAirPressureDropInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Pressure_Pa
        Me.minAirPressureDropInputControl.UnitWidth = 100.0!
        '
        'maxAirPressureDropInputControl
        '
        Me.maxAirPressureDropInputControl.CommentID = ""
        Me.maxAirPressureDropInputControl.CommentImage = Nothing
        Me.maxAirPressureDropInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.maxAirPressureDropInputControl.CustomDecimalPrecision = 0
        Me.maxAirPressureDropInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.maxAirPressureDropInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.maxAirPressureDropInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.maxAirPressureDropInputControl.InputWidth = 70.0!
        Me.maxAirPressureDropInputControl.LabelID = "Druckdifferenz"
        Me.maxAirPressureDropInputControl.LabelIsVisible = False
        Me.maxAirPressureDropInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.maxAirPressureDropInputControl.LabelWidth = 0.0!
        Me.maxAirPressureDropInputControl.Location = New System.Drawing.Point(314, 51)
        Me.maxAirPressureDropInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.maxAirPressureDropInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.maxAirPressureDropInputControl.MinValue = 0R
        Me.maxAirPressureDropInputControl.Name = "maxAirPressureDropInputControl"
        Me.maxAirPressureDropInputControl.RangeIsVisible = False
        Me.maxAirPressureDropInputControl.RangeWidth = 100.0!
        Me.maxAirPressureDropInputControl.Size = New System.Drawing.Size(251, 23)
        Me.maxAirPressureDropInputControl.SpezChar = ""
        Me.maxAirPressureDropInputControl.StandardValues = Nothing
        Me.maxAirPressureDropInputControl.StandardValuesExclusive = False
        Me.maxAirPressureDropInputControl.TabIndex = 5
        Me.maxAirPressureDropInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.maxAirPressureDropInputControl.Tooltip = ""
        Me.maxAirPressureDropInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Pressure_Pa
        Me.maxAirPressureDropInputControl.UnitWidth = 100.0!
        '
        'minLabel
        '
        Me.minLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.minLabel.Location = New System.Drawing.Point(199, 4)
        Me.minLabel.Name = "minLabel"
        Me.minLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.minLabel.Size = New System.Drawing.Size(20, 16)
        Me.minLabel.StyleController = Me.LayoutControl1
        Me.minLabel.TabIndex = 0
        Me.minLabel.Text = "Min."
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.maxAirVelocityInputControl)
        Me.LayoutControl1.Controls.Add(Me.maxSoundPowerLevelInputControl)
        Me.LayoutControl1.Controls.Add(Me.minAirPressureDropInputControl)
        Me.LayoutControl1.Controls.Add(Me.minSoundPowerLevelInputControl)
        Me.LayoutControl1.Controls.Add(Me.maxAirPressureDropInputControl)
        Me.LayoutControl1.Controls.Add(Me.minLabel)
        Me.LayoutControl1.Controls.Add(Me.maxLabel)
        Me.LayoutControl1.Controls.Add(Me.minAirVelocityInputControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(726, 362, 532, 551)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(569, 111)
        Me.LayoutControl1.TabIndex = 8
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'maxAirVelocityInputControl
        '
        Me.maxAirVelocityInputControl.CommentID = ""
        Me.maxAirVelocityInputControl.CommentImage = Nothing
        Me.maxAirVelocityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.maxAirVelocityInputControl.CustomDecimalPrecision = 1
        Me.maxAirVelocityInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.maxAirVelocityInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.maxAirVelocityInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.maxAirVelocityInputControl.InputWidth = 70.0!
        Me.maxAirVelocityInputControl.LabelID = "Druckdifferenz"
        Me.maxAirVelocityInputControl.LabelIsVisible = False
        Me.maxAirVelocityInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.maxAirVelocityInputControl.LabelWidth = 0.0!
        Me.maxAirVelocityInputControl.Location = New System.Drawing.Point(314, 24)
        Me.maxAirVelocityInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.maxAirVelocityInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.maxAirVelocityInputControl.MinValue = 0R
        Me.maxAirVelocityInputControl.Name = "maxAirVelocityInputControl"
        Me.maxAirVelocityInputControl.RangeIsVisible = False
        Me.maxAirVelocityInputControl.RangeWidth = 100.0!
        Me.maxAirVelocityInputControl.Size = New System.Drawing.Size(251, 23)
        Me.maxAirVelocityInputControl.SpezChar = ""
        Me.maxAirVelocityInputControl.StandardValues = Nothing
        Me.maxAirVelocityInputControl.StandardValuesExclusive = False
        Me.maxAirVelocityInputControl.TabIndex = 3
        Me.maxAirVelocityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.maxAirVelocityInputControl.Tooltip = ""
        Me.maxAirVelocityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Velocity_m_s
        Me.maxAirVelocityInputControl.UnitWidth = 50.0!
        '
        'maxSoundPowerLevelInputControl
        '
        Me.maxSoundPowerLevelInputControl.CommentID = ""
        Me.maxSoundPowerLevelInputControl.CommentImage = Nothing
        Me.maxSoundPowerLevelInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.maxSoundPowerLevelInputControl.CustomDecimalPrecision = 0
        Me.maxSoundPowerLevelInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.maxSoundPowerLevelInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.maxSoundPowerLevelInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.maxSoundPowerLevelInputControl.InputWidth = 70.0!
        Me.maxSoundPowerLevelInputControl.LabelID = "Druckdifferenz"
        Me.maxSoundPowerLevelInputControl.LabelIsVisible = False
        Me.maxSoundPowerLevelInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.maxSoundPowerLevelInputControl.LabelWidth = 0.0!
        Me.maxSoundPowerLevelInputControl.Location = New System.Drawing.Point(314, 78)
        Me.maxSoundPowerLevelInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.maxSoundPowerLevelInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.maxSoundPowerLevelInputControl.MinValue = 0R
        Me.maxSoundPowerLevelInputControl.Name = "maxSoundPowerLevelInputControl"
        Me.maxSoundPowerLevelInputControl.RangeIsVisible = False
        Me.maxSoundPowerLevelInputControl.RangeWidth = 100.0!
        Me.maxSoundPowerLevelInputControl.Size = New System.Drawing.Size(251, 23)
        Me.maxSoundPowerLevelInputControl.SpezChar = ""
        Me.maxSoundPowerLevelInputControl.StandardValues = Nothing
        Me.maxSoundPowerLevelInputControl.StandardValuesExclusive = False
        Me.maxSoundPowerLevelInputControl.TabIndex = 7
        Me.maxSoundPowerLevelInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.maxSoundPowerLevelInputControl.Tooltip = ""
        Me.maxSoundPowerLevelInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Pressure_dbA
        Me.maxSoundPowerLevelInputControl.UnitWidth = 50.0!
        '
        'minSoundPowerLevelInputControl
        '
        Me.minSoundPowerLevelInputControl.CommentID = ""
        Me.minSoundPowerLevelInputControl.CommentImage = Nothing
        Me.minSoundPowerLevelInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.minSoundPowerLevelInputControl.CustomDecimalPrecision = 0
        Me.minSoundPowerLevelInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.minSoundPowerLevelInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.minSoundPowerLevelInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.minSoundPowerLevelInputControl.InputWidth = 70.0!
        Me.minSoundPowerLevelInputControl.LabelID = "Schallleistungspegel"
        Me.minSoundPowerLevelInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.minSoundPowerLevelInputControl.LabelWidth = 167.0!
        Me.minSoundPowerLevelInputControl.Location = New System.Drawing.Point(4, 78)
        Me.minSoundPowerLevelInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.minSoundPowerLevelInputControl.MaxValue = 2000.0R
        Me.minSoundPowerLevelInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.minSoundPowerLevelInputControl.MinValue = 0R
        Me.minSoundPowerLevelInputControl.Name = "minSoundPowerLevelInputControl"
        Me.minSoundPowerLevelInputControl.RangeIsVisible = False
        Me.minSoundPowerLevelInputControl.RangeWidth = 100.0!
        Me.minSoundPowerLevelInputControl.Size = New System.Drawing.Size(306, 23)
        Me.minSoundPowerLevelInputControl.SpezChar = ""
        Me.minSoundPowerLevelInputControl.StandardValues = Nothing
        Me.minSoundPowerLevelInputControl.StandardValuesExclusive = False
        Me.minSoundPowerLevelInputControl.TabIndex = 6
        Me.minSoundPowerLevelInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.minSoundPowerLevelInputControl.Tooltip = ""
        Me.minSoundPowerLevelInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Pressure_dbA
        Me.minSoundPowerLevelInputControl.UnitWidth = 70.0!
        '
        'maxLabel
        '
        Me.maxLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.maxLabel.Location = New System.Drawing.Point(347, 4)
        Me.maxLabel.Name = "maxLabel"
        Me.maxLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.maxLabel.Size = New System.Drawing.Size(24, 16)
        Me.maxLabel.StyleController = Me.LayoutControl1
        Me.maxLabel.TabIndex = 1
        Me.maxLabel.Text = "Max."
        '
        'minAirVelocityInputControl
        '
        Me.minAirVelocityInputControl.CommentID = ""
        Me.minAirVelocityInputControl.CommentImage = Nothing
        Me.minAirVelocityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.minAirVelocityInputControl.CustomDecimalPrecision = 1
        Me.minAirVelocityInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.minAirVelocityInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.minAirVelocityInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.minAirVelocityInputControl.InputWidth = 70.0!
        Me.minAirVelocityInputControl.LabelID = "Luftgeschwindigkeit im Kanal"
        Me.minAirVelocityInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.minAirVelocityInputControl.LabelWidth = 167.0!
        Me.minAirVelocityInputControl.Location = New System.Drawing.Point(4, 24)
        Me.minAirVelocityInputControl.MaximumSize = New System.Drawing.Size(1000, 23)
        Me.minAirVelocityInputControl.MaxValue = 2000.0R
        Me.minAirVelocityInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.minAirVelocityInputControl.MinValue = 0R
        Me.minAirVelocityInputControl.Name = "minAirVelocityInputControl"
        Me.minAirVelocityInputControl.NoValueProvidedText = ""
        Me.minAirVelocityInputControl.RangeIsVisible = False
        Me.minAirVelocityInputControl.RangeWidth = 100.0!
        Me.minAirVelocityInputControl.Size = New System.Drawing.Size(306, 23)
        Me.minAirVelocityInputControl.SpezChar = ""
        Me.minAirVelocityInputControl.StandardValues = Nothing
        Me.minAirVelocityInputControl.StandardValuesExclusive = False
        Me.minAirVelocityInputControl.TabIndex = 2
        Me.minAirVelocityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.minAirVelocityInputControl.Tooltip = ""
        Me.minAirVelocityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Velocity_m_s
        Me.minAirVelocityInputControl.UnitWidth = 70.0!
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "Root"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem2, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.EmptySpaceItem3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(569, 111)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(219, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(124, 20)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.maxLabel
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(343, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(28, 20)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.minLabel
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(195, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(24, 20)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(195, 20)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.minAirVelocityInputControl
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 20)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(310, 27)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.maxAirVelocityInputControl
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(310, 20)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(255, 27)
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.minAirPressureDropInputControl
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 47)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(310, 27)
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.maxAirPressureDropInputControl
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(310, 47)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(255, 27)
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.minSoundPowerLevelInputControl
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 74)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(310, 33)
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.maxSoundPowerLevelInputControl
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(310, 74)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(255, 33)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(371, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(194, 20)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'RangeInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(1)
        Me.MinimumSize = New System.Drawing.Size(400, 105)
        Me.Name = "RangeInputControl"
        Me.Size = New System.Drawing.Size(569, 111)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents minAirPressureDropInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents maxAirPressureDropInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents minLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents maxLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents minSoundPowerLevelInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents maxSoundPowerLevelInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents minAirVelocityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents maxAirVelocityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem

End Class
