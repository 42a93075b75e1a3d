Namespace AWSPassive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AirWaterSystemsExtResultControl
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
        Me.grpVWaterConst = New DevExpress.XtraEditors.GroupControl()
        Me.resDeltaPLeft = New CYSADEX.Core.Forms.InputControl()
        Me.resQLeft = New CYSADEX.Core.Forms.InputControl()
        Me.resAverageAirWaterTDiffLeft = New CYSADEX.Core.Forms.InputControl()
        Me.resTWaterExitLeft = New CYSADEX.Core.Forms.InputControl()
        Me.resDeltaTWater = New CYSADEX.Core.Forms.InputControl()
        Me.grpDTWaterConst = New DevExpress.XtraEditors.GroupControl()
        Me.resDeltaPRight = New CYSADEX.Core.Forms.InputControl()
        Me.resQRight = New CYSADEX.Core.Forms.InputControl()
        Me.resAverageAirWaterTDiffRight = New CYSADEX.Core.Forms.InputControl()
        Me.resTWaterExitRight = New CYSADEX.Core.Forms.InputControl()
        Me.resVWater = New CYSADEX.Core.Forms.InputControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpVWaterConst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVWaterConst.SuspendLayout()
        CType(Me.grpDTWaterConst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDTWaterConst.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpVWaterConst
        '
        Me.grpVWaterConst.Controls.Add(Me.resDeltaPLeft)
        Me.grpVWaterConst.Controls.Add(Me.resQLeft)
        Me.grpVWaterConst.Controls.Add(Me.resAverageAirWaterTDiffLeft)
        Me.grpVWaterConst.Controls.Add(Me.resTWaterExitLeft)
        Me.grpVWaterConst.Controls.Add(Me.resDeltaTWater)
        Me.grpVWaterConst.Location = New System.Drawing.Point(2, 2)
        Me.grpVWaterConst.Name = "grpVWaterConst"
        Me.grpVWaterConst.Size = New System.Drawing.Size(190, 186)
        Me.grpVWaterConst.TabIndex = 1
        Me.grpVWaterConst.Text = "V water constant"
        '
        'resDeltaPLeft
        '
        Me.resDeltaPLeft.CommentID = ""
        Me.resDeltaPLeft.CommentImage = Nothing
        Me.resDeltaPLeft.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resDeltaPLeft.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resDeltaPLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaPLeft.ExtendedRangeMax = Nothing
        Me.resDeltaPLeft.ExtendedRangeMin = Nothing
        Me.resDeltaPLeft.InputWidth = 40.0!
        Me.resDeltaPLeft.LabelID = "delta p water"
        Me.resDeltaPLeft.LabelWidth = 85.0!
        Me.resDeltaPLeft.Location = New System.Drawing.Point(2, 117)
        Me.resDeltaPLeft.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resDeltaPLeft.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resDeltaPLeft.Name = "resDeltaPLeft"
        Me.resDeltaPLeft.NoValueProvidedText = ""
        Me.resDeltaPLeft.RangeWidth = 1.0!
        Me.resDeltaPLeft.ShowToolTips = False
        Me.resDeltaPLeft.Size = New System.Drawing.Size(186, 24)
        Me.resDeltaPLeft.SpezChar = ""
        Me.resDeltaPLeft.StandardValues = Nothing
        Me.resDeltaPLeft.StandardValuesExclusive = False
        Me.resDeltaPLeft.TabIndex = 4
        Me.resDeltaPLeft.TabStop = False
        Me.resDeltaPLeft.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resDeltaPLeft.Tooltip = ""
        Me.resDeltaPLeft.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resDeltaPLeft.Unit = Tools.Interchange.clsUnits.eUnit.bar_
        Me.resDeltaPLeft.UnitWidth = 22.0!
        '
        'resQLeft
        '
        Me.resQLeft.CommentID = ""
        Me.resQLeft.CommentImage = Nothing
        Me.resQLeft.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resQLeft.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resQLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.resQLeft.ExtendedRangeMax = Nothing
        Me.resQLeft.ExtendedRangeMin = Nothing
        Me.resQLeft.InputWidth = 40.0!
        Me.resQLeft.LabelID = "Q"
        Me.resQLeft.LabelWidth = 85.0!
        Me.resQLeft.Location = New System.Drawing.Point(2, 93)
        Me.resQLeft.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resQLeft.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resQLeft.Name = "resQLeft"
        Me.resQLeft.NoValueProvidedText = ""
        Me.resQLeft.RangeWidth = 1.0!
        Me.resQLeft.ShowToolTips = False
        Me.resQLeft.Size = New System.Drawing.Size(186, 24)
        Me.resQLeft.SpezChar = ""
        Me.resQLeft.StandardValues = Nothing
        Me.resQLeft.StandardValuesExclusive = False
        Me.resQLeft.TabIndex = 3
        Me.resQLeft.TabStop = False
        Me.resQLeft.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resQLeft.Tooltip = ""
        Me.resQLeft.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resQLeft.Unit = Tools.Interchange.clsUnits.eUnit.Power
        Me.resQLeft.UnitWidth = 22.0!
        '
        'resAverageAirWaterTDiffLeft
        '
        Me.resAverageAirWaterTDiffLeft.CommentID = ""
        Me.resAverageAirWaterTDiffLeft.CommentImage = Nothing
        Me.resAverageAirWaterTDiffLeft.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resAverageAirWaterTDiffLeft.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resAverageAirWaterTDiffLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.resAverageAirWaterTDiffLeft.ExtendedRangeMax = Nothing
        Me.resAverageAirWaterTDiffLeft.ExtendedRangeMin = Nothing
        Me.resAverageAirWaterTDiffLeft.InputWidth = 40.0!
        Me.resAverageAirWaterTDiffLeft.LabelID = "AvgAirWaterTempDiff"
        Me.resAverageAirWaterTDiffLeft.LabelWidth = 85.0!
        Me.resAverageAirWaterTDiffLeft.Location = New System.Drawing.Point(2, 69)
        Me.resAverageAirWaterTDiffLeft.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resAverageAirWaterTDiffLeft.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resAverageAirWaterTDiffLeft.Name = "resAverageAirWaterTDiffLeft"
        Me.resAverageAirWaterTDiffLeft.NoValueProvidedText = ""
        Me.resAverageAirWaterTDiffLeft.RangeWidth = 1.0!
        Me.resAverageAirWaterTDiffLeft.Size = New System.Drawing.Size(186, 24)
        Me.resAverageAirWaterTDiffLeft.SpezChar = ""
        Me.resAverageAirWaterTDiffLeft.StandardValues = Nothing
        Me.resAverageAirWaterTDiffLeft.StandardValuesExclusive = False
        Me.resAverageAirWaterTDiffLeft.TabIndex = 2
        Me.resAverageAirWaterTDiffLeft.TabStop = False
        Me.resAverageAirWaterTDiffLeft.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resAverageAirWaterTDiffLeft.Tooltip = ""
        Me.resAverageAirWaterTDiffLeft.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Application
        Me.resAverageAirWaterTDiffLeft.Unit = Tools.Interchange.clsUnits.eUnit.degC_
        Me.resAverageAirWaterTDiffLeft.UnitWidth = 22.0!
        '
        'resTWaterExitLeft
        '
        Me.resTWaterExitLeft.CommentID = ""
        Me.resTWaterExitLeft.CommentImage = Nothing
        Me.resTWaterExitLeft.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resTWaterExitLeft.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resTWaterExitLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.resTWaterExitLeft.ExtendedRangeMax = Nothing
        Me.resTWaterExitLeft.ExtendedRangeMin = Nothing
        Me.resTWaterExitLeft.InputWidth = 40.0!
        Me.resTWaterExitLeft.LabelID = "T water exit"
        Me.resTWaterExitLeft.LabelWidth = 85.0!
        Me.resTWaterExitLeft.Location = New System.Drawing.Point(2, 45)
        Me.resTWaterExitLeft.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resTWaterExitLeft.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resTWaterExitLeft.Name = "resTWaterExitLeft"
        Me.resTWaterExitLeft.NoValueProvidedText = ""
        Me.resTWaterExitLeft.RangeWidth = 1.0!
        Me.resTWaterExitLeft.Size = New System.Drawing.Size(186, 24)
        Me.resTWaterExitLeft.SpezChar = ""
        Me.resTWaterExitLeft.StandardValues = Nothing
        Me.resTWaterExitLeft.StandardValuesExclusive = False
        Me.resTWaterExitLeft.TabIndex = 1
        Me.resTWaterExitLeft.TabStop = False
        Me.resTWaterExitLeft.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resTWaterExitLeft.Tooltip = ""
        Me.resTWaterExitLeft.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resTWaterExitLeft.Unit = Tools.Interchange.clsUnits.eUnit.degC
        Me.resTWaterExitLeft.UnitWidth = 22.0!
        '
        'resDeltaTWater
        '
        Me.resDeltaTWater.CommentID = ""
        Me.resDeltaTWater.CommentImage = Nothing
        Me.resDeltaTWater.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resDeltaTWater.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resDeltaTWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaTWater.ExtendedRangeMax = Nothing
        Me.resDeltaTWater.ExtendedRangeMin = Nothing
        Me.resDeltaTWater.InputWidth = 40.0!
        Me.resDeltaTWater.LabelID = "delta T water"
        Me.resDeltaTWater.LabelWidth = 85.0!
        Me.resDeltaTWater.Location = New System.Drawing.Point(2, 21)
        Me.resDeltaTWater.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resDeltaTWater.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resDeltaTWater.Name = "resDeltaTWater"
        Me.resDeltaTWater.RangeWidth = 1.0!
        Me.resDeltaTWater.Size = New System.Drawing.Size(186, 24)
        Me.resDeltaTWater.SpezChar = ""
        Me.resDeltaTWater.StandardValues = Nothing
        Me.resDeltaTWater.StandardValuesExclusive = False
        Me.resDeltaTWater.TabIndex = 0
        Me.resDeltaTWater.TabStop = False
        Me.resDeltaTWater.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resDeltaTWater.Tooltip = ""
        Me.resDeltaTWater.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resDeltaTWater.Unit = Tools.Interchange.clsUnits.eUnit.degC_
        Me.resDeltaTWater.UnitWidth = 22.0!
        '
        'grpDTWaterConst
        '
        Me.grpDTWaterConst.Controls.Add(Me.resDeltaPRight)
        Me.grpDTWaterConst.Controls.Add(Me.resQRight)
        Me.grpDTWaterConst.Controls.Add(Me.resAverageAirWaterTDiffRight)
        Me.grpDTWaterConst.Controls.Add(Me.resTWaterExitRight)
        Me.grpDTWaterConst.Controls.Add(Me.resVWater)
        Me.grpDTWaterConst.Location = New System.Drawing.Point(196, 2)
        Me.grpDTWaterConst.Name = "grpDTWaterConst"
        Me.grpDTWaterConst.Size = New System.Drawing.Size(190, 186)
        Me.grpDTWaterConst.TabIndex = 0
        Me.grpDTWaterConst.Text = "delta t water constant"
        '
        'resDeltaPRight
        '
        Me.resDeltaPRight.CommentID = ""
        Me.resDeltaPRight.CommentImage = Nothing
        Me.resDeltaPRight.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resDeltaPRight.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resDeltaPRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaPRight.ExtendedRangeMax = Nothing
        Me.resDeltaPRight.ExtendedRangeMin = Nothing
        Me.resDeltaPRight.InputWidth = 40.0!
        Me.resDeltaPRight.LabelID = "delta p water"
        Me.resDeltaPRight.LabelWidth = 85.0!
        Me.resDeltaPRight.Location = New System.Drawing.Point(2, 117)
        Me.resDeltaPRight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resDeltaPRight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resDeltaPRight.Name = "resDeltaPRight"
        Me.resDeltaPRight.NoValueProvidedText = ""
        Me.resDeltaPRight.RangeIsVisible = False
        Me.resDeltaPRight.RangeWidth = 1.0!
        Me.resDeltaPRight.Size = New System.Drawing.Size(186, 24)
        Me.resDeltaPRight.SpezChar = ""
        Me.resDeltaPRight.StandardValues = Nothing
        Me.resDeltaPRight.StandardValuesExclusive = False
        Me.resDeltaPRight.TabIndex = 10
        Me.resDeltaPRight.TabStop = False
        Me.resDeltaPRight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resDeltaPRight.Tooltip = "ID"
        Me.resDeltaPRight.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Warning
        Me.resDeltaPRight.ToolTipID = "ID"
        Me.resDeltaPRight.ToolTipTitleID = "TitleID"
        Me.resDeltaPRight.Unit = Tools.Interchange.clsUnits.eUnit.bar_
        Me.resDeltaPRight.UnitWidth = 22.0!
        '
        'resQRight
        '
        Me.resQRight.CommentID = ""
        Me.resQRight.CommentImage = Nothing
        Me.resQRight.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resQRight.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resQRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.resQRight.ExtendedRangeMax = Nothing
        Me.resQRight.ExtendedRangeMin = Nothing
        Me.resQRight.InputWidth = 40.0!
        Me.resQRight.LabelID = "Q"
        Me.resQRight.LabelWidth = 85.0!
        Me.resQRight.Location = New System.Drawing.Point(2, 93)
        Me.resQRight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resQRight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resQRight.Name = "resQRight"
        Me.resQRight.RangeWidth = 1.0!
        Me.resQRight.ShowToolTips = False
        Me.resQRight.Size = New System.Drawing.Size(186, 24)
        Me.resQRight.SpezChar = ""
        Me.resQRight.StandardValues = Nothing
        Me.resQRight.StandardValuesExclusive = False
        Me.resQRight.TabIndex = 9
        Me.resQRight.TabStop = False
        Me.resQRight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resQRight.Tooltip = ""
        Me.resQRight.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resQRight.Unit = Tools.Interchange.clsUnits.eUnit.Power
        Me.resQRight.UnitWidth = 22.0!
        '
        'resAverageAirWaterTDiffRight
        '
        Me.resAverageAirWaterTDiffRight.CommentID = ""
        Me.resAverageAirWaterTDiffRight.CommentImage = Nothing
        Me.resAverageAirWaterTDiffRight.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resAverageAirWaterTDiffRight.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resAverageAirWaterTDiffRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.resAverageAirWaterTDiffRight.ExtendedRangeMax = Nothing
        Me.resAverageAirWaterTDiffRight.ExtendedRangeMin = Nothing
        Me.resAverageAirWaterTDiffRight.InputWidth = 40.0!
        Me.resAverageAirWaterTDiffRight.LabelID = "AvgAirWaterTempDiff"
        Me.resAverageAirWaterTDiffRight.LabelWidth = 85.0!
        Me.resAverageAirWaterTDiffRight.Location = New System.Drawing.Point(2, 69)
        Me.resAverageAirWaterTDiffRight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resAverageAirWaterTDiffRight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resAverageAirWaterTDiffRight.Name = "resAverageAirWaterTDiffRight"
        Me.resAverageAirWaterTDiffRight.RangeWidth = 1.0!
        Me.resAverageAirWaterTDiffRight.Size = New System.Drawing.Size(186, 24)
        Me.resAverageAirWaterTDiffRight.SpezChar = ""
        Me.resAverageAirWaterTDiffRight.StandardValues = Nothing
        Me.resAverageAirWaterTDiffRight.StandardValuesExclusive = False
        Me.resAverageAirWaterTDiffRight.TabIndex = 8
        Me.resAverageAirWaterTDiffRight.TabStop = False
        Me.resAverageAirWaterTDiffRight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resAverageAirWaterTDiffRight.Tooltip = ""
        Me.resAverageAirWaterTDiffRight.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resAverageAirWaterTDiffRight.Unit = Tools.Interchange.clsUnits.eUnit.degC_
        Me.resAverageAirWaterTDiffRight.UnitWidth = 22.0!
        '
        'resTWaterExitRight
        '
        Me.resTWaterExitRight.CommentID = ""
        Me.resTWaterExitRight.CommentImage = Nothing
        Me.resTWaterExitRight.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resTWaterExitRight.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resTWaterExitRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.resTWaterExitRight.ExtendedRangeMax = Nothing
        Me.resTWaterExitRight.ExtendedRangeMin = Nothing
        Me.resTWaterExitRight.InputWidth = 40.0!
        Me.resTWaterExitRight.LabelID = "T water exit"
        Me.resTWaterExitRight.LabelWidth = 85.0!
        Me.resTWaterExitRight.Location = New System.Drawing.Point(2, 45)
        Me.resTWaterExitRight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resTWaterExitRight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resTWaterExitRight.Name = "resTWaterExitRight"
        Me.resTWaterExitRight.NoValueProvidedText = ""
        Me.resTWaterExitRight.RangeWidth = 1.0!
        Me.resTWaterExitRight.ShowToolTips = False
        Me.resTWaterExitRight.Size = New System.Drawing.Size(186, 24)
        Me.resTWaterExitRight.SpezChar = ""
        Me.resTWaterExitRight.StandardValues = Nothing
        Me.resTWaterExitRight.StandardValuesExclusive = False
        Me.resTWaterExitRight.TabIndex = 6
        Me.resTWaterExitRight.TabStop = False
        Me.resTWaterExitRight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resTWaterExitRight.Tooltip = ""
        Me.resTWaterExitRight.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resTWaterExitRight.Unit = Tools.Interchange.clsUnits.eUnit.degC
        Me.resTWaterExitRight.UnitWidth = 22.0!
        '
        'resVWater
        '
        Me.resVWater.CommentID = ""
        Me.resVWater.CommentImage = Nothing
        Me.resVWater.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resVWater.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Information
        Me.resVWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.resVWater.ExtendedRangeMax = Nothing
        Me.resVWater.ExtendedRangeMin = Nothing
        Me.resVWater.InputWidth = 40.0!
        Me.resVWater.LabelID = "V water"
        Me.resVWater.LabelWidth = 85.0!
        Me.resVWater.Location = New System.Drawing.Point(2, 21)
        Me.resVWater.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resVWater.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resVWater.Name = "resVWater"
        Me.resVWater.NoValueProvidedText = ""
        Me.resVWater.RangeWidth = 1.0!
        Me.resVWater.ShowToolTips = False
        Me.resVWater.Size = New System.Drawing.Size(186, 24)
        Me.resVWater.SpezChar = ""
        Me.resVWater.StandardValues = Nothing
        Me.resVWater.StandardValuesExclusive = False
        Me.resVWater.TabIndex = 5
        Me.resVWater.TabStop = False
        Me.resVWater.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resVWater.Tooltip = ""
        Me.resVWater.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resVWater.Unit = Tools.Interchange.clsUnits.eUnit.WaterVolumeflow
        Me.resVWater.UnitWidth = 22.0!
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.grpDTWaterConst)
        Me.LayoutControl1.Controls.Add(Me.grpVWaterConst)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(388, 190)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(388, 190)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.grpVWaterConst
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(194, 190)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grpDTWaterConst
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(194, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(194, 190)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'AirWaterSystemsExtResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(1)
        Me.Name = "AirWaterSystemsExtResultControl"
        Me.Size = New System.Drawing.Size(388, 190)
        CType(Me.grpVWaterConst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVWaterConst.ResumeLayout(False)
        CType(Me.grpDTWaterConst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDTWaterConst.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpVWaterConst As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpDTWaterConst As DevExpress.XtraEditors.GroupControl
    Friend WithEvents resAverageAirWaterTDiffLeft As Core.Forms.InputControl
    Friend WithEvents resTWaterExitLeft As Core.Forms.InputControl
    Friend WithEvents resDeltaTWater As Core.Forms.InputControl
    Friend WithEvents resQLeft As Core.Forms.InputControl
    Friend WithEvents resDeltaPLeft As Core.Forms.InputControl
    Friend WithEvents resTWaterExitRight As Core.Forms.InputControl
    Friend WithEvents resVWater As Core.Forms.InputControl
    Friend WithEvents resQRight As Core.Forms.InputControl
    Friend WithEvents resAverageAirWaterTDiffRight As Core.Forms.InputControl
    Friend WithEvents resDeltaPRight As Core.Forms.InputControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
