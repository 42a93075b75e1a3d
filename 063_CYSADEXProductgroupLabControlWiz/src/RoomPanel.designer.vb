Partial Class RoomPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RoomPanel))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.pedInfoFactor = New DevExpress.XtraEditors.PictureEdit()
        Me.ttcMainController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.pedInfoBalanceOptimization = New DevExpress.XtraEditors.PictureEdit()
        Me.pedInfoSimultaneousnessControl = New DevExpress.XtraEditors.PictureEdit()
        Me.pedInfoAirTransfer = New DevExpress.XtraEditors.PictureEdit()
        Me.lueControlTypes = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueSystems = New DevExpress.XtraEditors.LookUpEdit()
        Me.pedInfoDinExhaust = New DevExpress.XtraEditors.PictureEdit()
        Me.pedInfoSystem = New DevExpress.XtraEditors.PictureEdit()
        Me.pedInfoDisplayEmerge = New DevExpress.XtraEditors.PictureEdit()
        Me.pedInfoDisplayStandby = New DevExpress.XtraEditors.PictureEdit()
        Me.inpAllowedTotalExhaust = New CYSADEX.Core.Forms.InputControl()
        Me.inpFactor = New CYSADEX.Core.Forms.InputControl()
        Me.inpEmergeExhaust = New CYSADEX.Core.Forms.InputControl()
        Me.inpStandbyExhaustSupply = New CYSADEX.Core.Forms.InputControl()
        Me.inpRoomPressure = New CYSADEX.Core.Forms.InputControl()
        Me.chkSimultaneousnessControl = New DevExpress.XtraEditors.CheckEdit()
        Me.chkExhaustBalanceOptimization = New DevExpress.XtraEditors.CheckEdit()
        Me.chkDisplayEmerge = New DevExpress.XtraEditors.CheckEdit()
        Me.chkRoomPressureControl = New DevExpress.XtraEditors.CheckEdit()
        Me.inpVolumeFlowShear = New CYSADEX.Core.Forms.InputControl()
        Me.mmeDinDeviationComment = New DevExpress.XtraEditors.MemoEdit()
        Me.inpMinimumRoomExhaust = New CYSADEX.Core.Forms.InputControl()
        Me.chkDisplayStandby = New DevExpress.XtraEditors.CheckEdit()
        Me.inpRoomSize = New CYSADEX.Core.Forms.InputControl()
        Me.inpOverflow = New CYSADEX.Core.Forms.InputControl()
        Me.inpPlannedExhaustSupply = New CYSADEX.Core.Forms.InputControl()
        Me.inpDinExhaust = New CYSADEX.Core.Forms.InputControl()
        Me.inpRoomHeight = New CYSADEX.Core.Forms.InputControl()
        Me.pedInfoControlType = New DevExpress.XtraEditors.PictureEdit()
        Me.txeLongDescription = New DevExpress.XtraEditors.TextEdit()
        Me.txeShortDescription = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.grpRoomDescription = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciShortDescription = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLongDescription = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.grpBaseData = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciRoomHeight = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDinExhaust = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciPlannedExhaust = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciMinimumRoomExhaust = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciUserComment = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRoomSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOverflow = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInfoDinExhaust = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSystems = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlTypes = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpExtendedData = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExhaustBalanceOptimization = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSimultaneousnessControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRoomPressure = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciStandbyExhaustSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciEmergeExhaustSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFactor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAllowedTotalExhaust = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciVolumeFlowShear = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciInfoSimultaneousnessControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciInfoExhaustBalanceOptimization = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInfoFactor = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.pedInfoFactor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoBalanceOptimization.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoSimultaneousnessControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoAirTransfer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueControlTypes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueSystems.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoDinExhaust.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoSystem.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoDisplayEmerge.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoDisplayStandby.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSimultaneousnessControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkExhaustBalanceOptimization.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDisplayEmerge.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRoomPressureControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mmeDinDeviationComment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDisplayStandby.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pedInfoControlType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeLongDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeShortDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRoomDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciShortDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLongDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpBaseData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRoomHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDinExhaust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciPlannedExhaust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciMinimumRoomExhaust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciUserComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRoomSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOverflow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfoDinExhaust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSystems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpExtendedData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExhaustBalanceOptimization, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSimultaneousnessControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRoomPressure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciStandbyExhaustSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciEmergeExhaustSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAllowedTotalExhaust, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeFlowShear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfoSimultaneousnessControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfoExhaustBalanceOptimization, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfoFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.LayoutControl1)
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1167, 615)
        Me.PanelControl1.TabIndex = 0
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.Controls.Add(Me.pedInfoFactor)
        Me.LayoutControl1.Controls.Add(Me.pedInfoBalanceOptimization)
        Me.LayoutControl1.Controls.Add(Me.pedInfoSimultaneousnessControl)
        Me.LayoutControl1.Controls.Add(Me.pedInfoAirTransfer)
        Me.LayoutControl1.Controls.Add(Me.lueControlTypes)
        Me.LayoutControl1.Controls.Add(Me.lueSystems)
        Me.LayoutControl1.Controls.Add(Me.pedInfoDinExhaust)
        Me.LayoutControl1.Controls.Add(Me.pedInfoSystem)
        Me.LayoutControl1.Controls.Add(Me.pedInfoDisplayEmerge)
        Me.LayoutControl1.Controls.Add(Me.pedInfoDisplayStandby)
        Me.LayoutControl1.Controls.Add(Me.inpAllowedTotalExhaust)
        Me.LayoutControl1.Controls.Add(Me.inpFactor)
        Me.LayoutControl1.Controls.Add(Me.inpEmergeExhaust)
        Me.LayoutControl1.Controls.Add(Me.inpStandbyExhaustSupply)
        Me.LayoutControl1.Controls.Add(Me.inpRoomPressure)
        Me.LayoutControl1.Controls.Add(Me.chkSimultaneousnessControl)
        Me.LayoutControl1.Controls.Add(Me.chkExhaustBalanceOptimization)
        Me.LayoutControl1.Controls.Add(Me.chkDisplayEmerge)
        Me.LayoutControl1.Controls.Add(Me.chkRoomPressureControl)
        Me.LayoutControl1.Controls.Add(Me.inpVolumeFlowShear)
        Me.LayoutControl1.Controls.Add(Me.mmeDinDeviationComment)
        Me.LayoutControl1.Controls.Add(Me.inpMinimumRoomExhaust)
        Me.LayoutControl1.Controls.Add(Me.chkDisplayStandby)
        Me.LayoutControl1.Controls.Add(Me.inpRoomSize)
        Me.LayoutControl1.Controls.Add(Me.inpOverflow)
        Me.LayoutControl1.Controls.Add(Me.inpPlannedExhaustSupply)
        Me.LayoutControl1.Controls.Add(Me.inpDinExhaust)
        Me.LayoutControl1.Controls.Add(Me.inpRoomHeight)
        Me.LayoutControl1.Controls.Add(Me.pedInfoControlType)
        Me.LayoutControl1.Controls.Add(Me.txeLongDescription)
        Me.LayoutControl1.Controls.Add(Me.txeShortDescription)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(414, 303, 1121, 779)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1167, 615)
        Me.LayoutControl1.TabIndex = 8
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'pedInfoFactor
        '
        Me.pedInfoFactor.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoFactor.EditValue = My.Resources.Resources.info
        Me.pedInfoFactor.Location = New System.Drawing.Point(1097, 560)
        Me.pedInfoFactor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoFactor.Name = "pedInfoFactor"
        Me.pedInfoFactor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoFactor.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoFactor.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoFactor.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.pedInfoFactor.Size = New System.Drawing.Size(18, 18)
        Me.pedInfoFactor.StyleController = Me.LayoutControl1
        Me.pedInfoFactor.TabIndex = 310
        Me.pedInfoFactor.ToolTipController = Me.ttcMainController
        '
        'ttcMainController
        '
        Me.ttcMainController.AutoPopDelay = 3600000
        '
        'pedInfoBalanceOptimization
        '
        Me.pedInfoBalanceOptimization.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoBalanceOptimization.EditValue = My.Resources.Resources.info
        Me.pedInfoBalanceOptimization.Location = New System.Drawing.Point(196, 536)
        Me.pedInfoBalanceOptimization.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoBalanceOptimization.Name = "pedInfoBalanceOptimization"
        Me.pedInfoBalanceOptimization.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoBalanceOptimization.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoBalanceOptimization.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoBalanceOptimization.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.pedInfoBalanceOptimization.Size = New System.Drawing.Size(18, 18)
        Me.pedInfoBalanceOptimization.StyleController = Me.LayoutControl1
        Me.pedInfoBalanceOptimization.TabIndex = 309
        Me.pedInfoBalanceOptimization.ToolTipController = Me.ttcMainController
        '
        'pedInfoSimultaneousnessControl
        '
        Me.pedInfoSimultaneousnessControl.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoSimultaneousnessControl.EditValue = My.Resources.Resources.info
        Me.pedInfoSimultaneousnessControl.Location = New System.Drawing.Point(196, 560)
        Me.pedInfoSimultaneousnessControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoSimultaneousnessControl.Name = "pedInfoSimultaneousnessControl"
        Me.pedInfoSimultaneousnessControl.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoSimultaneousnessControl.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoSimultaneousnessControl.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoSimultaneousnessControl.Properties.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pedInfoSimultaneousnessControl.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.pedInfoSimultaneousnessControl.Size = New System.Drawing.Size(18, 43)
        Me.pedInfoSimultaneousnessControl.StyleController = Me.LayoutControl1
        Me.pedInfoSimultaneousnessControl.TabIndex = 308
        Me.pedInfoSimultaneousnessControl.ToolTipController = Me.ttcMainController
        '
        'pedInfoAirTransfer
        '
        Me.pedInfoAirTransfer.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoAirTransfer.Cursor = System.Windows.Forms.Cursors.Default
        Me.pedInfoAirTransfer.EditValue = My.Resources.Resources.info
        Me.pedInfoAirTransfer.Location = New System.Drawing.Point(1095, 183)
        Me.pedInfoAirTransfer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoAirTransfer.Name = "pedInfoAirTransfer"
        Me.pedInfoAirTransfer.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoAirTransfer.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoAirTransfer.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoAirTransfer.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.pedInfoAirTransfer.Size = New System.Drawing.Size(20, 20)
        Me.pedInfoAirTransfer.StyleController = Me.LayoutControl1
        Me.pedInfoAirTransfer.TabIndex = 307
        Me.pedInfoAirTransfer.ToolTipController = Me.ttcMainController
        '
        'lueControlTypes
        '
        Me.lueControlTypes.Location = New System.Drawing.Point(768, 135)
        Me.lueControlTypes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueControlTypes.Name = "lueControlTypes"
        Me.lueControlTypes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueControlTypes.Properties.PopupSizeable = False
        Me.lueControlTypes.Properties.ShowFooter = False
        Me.lueControlTypes.Size = New System.Drawing.Size(321, 22)
        Me.lueControlTypes.StyleController = Me.LayoutControl1
        Me.lueControlTypes.TabIndex = 306
        '
        'lueSystems
        '
        Me.lueSystems.Location = New System.Drawing.Point(212, 135)
        Me.lueSystems.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lueSystems.Name = "lueSystems"
        Me.lueSystems.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueSystems.Properties.PopupSizeable = False
        Me.lueSystems.Properties.ShowFooter = False
        Me.lueSystems.Size = New System.Drawing.Size(344, 22)
        Me.lueSystems.StyleController = Me.LayoutControl1
        Me.lueSystems.TabIndex = 305
        '
        'pedInfoDinExhaust
        '
        Me.pedInfoDinExhaust.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoDinExhaust.Cursor = System.Windows.Forms.Cursors.Default
        Me.pedInfoDinExhaust.EditValue = CType(resources.GetObject("pedInfoDinExhaust.EditValue"), Object)
        Me.pedInfoDinExhaust.Location = New System.Drawing.Point(562, 231)
        Me.pedInfoDinExhaust.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoDinExhaust.Name = "pedInfoDinExhaust"
        Me.pedInfoDinExhaust.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoDinExhaust.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoDinExhaust.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoDinExhaust.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.pedInfoDinExhaust.Size = New System.Drawing.Size(18, 18)
        Me.pedInfoDinExhaust.StyleController = Me.LayoutControl1
        Me.pedInfoDinExhaust.TabIndex = 303
        Me.pedInfoDinExhaust.ToolTipController = Me.ttcMainController
        '
        'pedInfoSystem
        '
        Me.pedInfoSystem.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoSystem.Cursor = System.Windows.Forms.Cursors.Default
        Me.pedInfoSystem.EditValue = CType(resources.GetObject("pedInfoSystem.EditValue"), Object)
        Me.pedInfoSystem.Location = New System.Drawing.Point(562, 135)
        Me.pedInfoSystem.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoSystem.Name = "pedInfoSystem"
        Me.pedInfoSystem.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoSystem.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoSystem.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoSystem.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.pedInfoSystem.Size = New System.Drawing.Size(18, 42)
        Me.pedInfoSystem.StyleController = Me.LayoutControl1
        Me.pedInfoSystem.TabIndex = 302
        Me.pedInfoSystem.ToolTipController = Me.ttcMainController
        '
        'pedInfoDisplayEmerge
        '
        Me.pedInfoDisplayEmerge.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoDisplayEmerge.EditValue = CType(resources.GetObject("pedInfoDisplayEmerge.EditValue"), Object)
        Me.pedInfoDisplayEmerge.Location = New System.Drawing.Point(196, 512)
        Me.pedInfoDisplayEmerge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoDisplayEmerge.Name = "pedInfoDisplayEmerge"
        Me.pedInfoDisplayEmerge.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoDisplayEmerge.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoDisplayEmerge.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoDisplayEmerge.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.pedInfoDisplayEmerge.Size = New System.Drawing.Size(18, 18)
        Me.pedInfoDisplayEmerge.StyleController = Me.LayoutControl1
        Me.pedInfoDisplayEmerge.TabIndex = 36
        Me.pedInfoDisplayEmerge.ToolTipController = Me.ttcMainController
        '
        'pedInfoDisplayStandby
        '
        Me.pedInfoDisplayStandby.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoDisplayStandby.EditValue = CType(resources.GetObject("pedInfoDisplayStandby.EditValue"), Object)
        Me.pedInfoDisplayStandby.Location = New System.Drawing.Point(196, 488)
        Me.pedInfoDisplayStandby.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoDisplayStandby.Name = "pedInfoDisplayStandby"
        Me.pedInfoDisplayStandby.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoDisplayStandby.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoDisplayStandby.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoDisplayStandby.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.pedInfoDisplayStandby.Size = New System.Drawing.Size(18, 18)
        Me.pedInfoDisplayStandby.StyleController = Me.LayoutControl1
        Me.pedInfoDisplayStandby.TabIndex = 35
        Me.pedInfoDisplayStandby.ToolTipController = Me.ttcMainController
        '
        'inpAllowedTotalExhaust
        '
        Me.inpAllowedTotalExhaust.CommentID = ""
        Me.inpAllowedTotalExhaust.CommentImage = Nothing
        Me.inpAllowedTotalExhaust.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpAllowedTotalExhaust.ExtendedRangeMax = Nothing
        Me.inpAllowedTotalExhaust.ExtendedRangeMin = Nothing
        Me.inpAllowedTotalExhaust.InputWidth = 93.0!
        Me.inpAllowedTotalExhaust.IsOptional = True
        Me.inpAllowedTotalExhaust.LabelID = ""
        Me.inpAllowedTotalExhaust.LabelIsVisible = False
        Me.inpAllowedTotalExhaust.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpAllowedTotalExhaust.LabelWidth = 0!
        Me.inpAllowedTotalExhaust.Location = New System.Drawing.Point(741, 584)
        Me.inpAllowedTotalExhaust.LowerBoundIsIncluded = False
        Me.inpAllowedTotalExhaust.Margin = New System.Windows.Forms.Padding(0)
        Me.inpAllowedTotalExhaust.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpAllowedTotalExhaust.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpAllowedTotalExhaust.MinValue = 0R
        Me.inpAllowedTotalExhaust.Name = "inpAllowedTotalExhaust"
        Me.inpAllowedTotalExhaust.RangeWidth = 82.0!
        Me.inpAllowedTotalExhaust.Size = New System.Drawing.Size(374, 28)
        Me.inpAllowedTotalExhaust.SpezChar = ""
        Me.inpAllowedTotalExhaust.StandardValues = Nothing
        Me.inpAllowedTotalExhaust.StandardValuesExclusive = False
        Me.inpAllowedTotalExhaust.TabIndex = 34
        Me.inpAllowedTotalExhaust.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpAllowedTotalExhaust.Tooltip = ""
        Me.inpAllowedTotalExhaust.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpAllowedTotalExhaust.UnitWidth = 58.0!
        '
        'inpFactor
        '
        Me.inpFactor.CommentID = ""
        Me.inpFactor.CommentImage = Nothing
        Me.inpFactor.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpFactor.CustomDecimalPrecision = 0
        Me.inpFactor.Enabled = False
        Me.inpFactor.ExtendedRangeMax = Nothing
        Me.inpFactor.ExtendedRangeMin = Nothing
        Me.inpFactor.InputWidth = 93.0!
        Me.inpFactor.LabelID = ""
        Me.inpFactor.LabelIsVisible = False
        Me.inpFactor.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpFactor.LabelWidth = 0!
        Me.inpFactor.Location = New System.Drawing.Point(741, 560)
        Me.inpFactor.Margin = New System.Windows.Forms.Padding(0)
        Me.inpFactor.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpFactor.MaxValue = 100.0R
        Me.inpFactor.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpFactor.MinValue = 0R
        Me.inpFactor.Name = "inpFactor"
        Me.inpFactor.RangeWidth = 82.0!
        Me.inpFactor.Size = New System.Drawing.Size(350, 28)
        Me.inpFactor.SpezChar = ""
        Me.inpFactor.StandardValues = Nothing
        Me.inpFactor.StandardValuesExclusive = False
        Me.inpFactor.TabIndex = 33
        Me.inpFactor.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpFactor.Tooltip = ""
        Me.inpFactor.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpFactor.UnitWidth = 58.0!
        '
        'inpEmergeExhaust
        '
        Me.inpEmergeExhaust.CommentID = ""
        Me.inpEmergeExhaust.CommentImage = Nothing
        Me.inpEmergeExhaust.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpEmergeExhaust.Enabled = False
        Me.inpEmergeExhaust.ExtendedRangeMax = Nothing
        Me.inpEmergeExhaust.ExtendedRangeMin = Nothing
        Me.inpEmergeExhaust.InputWidth = 93.0!
        Me.inpEmergeExhaust.LabelID = ""
        Me.inpEmergeExhaust.LabelIsVisible = False
        Me.inpEmergeExhaust.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpEmergeExhaust.LabelWidth = 0!
        Me.inpEmergeExhaust.Location = New System.Drawing.Point(741, 512)
        Me.inpEmergeExhaust.Margin = New System.Windows.Forms.Padding(0)
        Me.inpEmergeExhaust.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpEmergeExhaust.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpEmergeExhaust.MinValue = 0R
        Me.inpEmergeExhaust.Name = "inpEmergeExhaust"
        Me.inpEmergeExhaust.RangeWidth = 82.0!
        Me.inpEmergeExhaust.Size = New System.Drawing.Size(374, 28)
        Me.inpEmergeExhaust.SpezChar = ""
        Me.inpEmergeExhaust.StandardValues = Nothing
        Me.inpEmergeExhaust.StandardValuesExclusive = False
        Me.inpEmergeExhaust.TabIndex = 32
        Me.inpEmergeExhaust.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpEmergeExhaust.Tooltip = ""
        Me.inpEmergeExhaust.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpEmergeExhaust.UnitWidth = 58.0!
        '
        'inpStandbyExhaustSupply
        '
        Me.inpStandbyExhaustSupply.CommentID = ""
        Me.inpStandbyExhaustSupply.CommentImage = Nothing
        Me.inpStandbyExhaustSupply.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpStandbyExhaustSupply.Enabled = False
        Me.inpStandbyExhaustSupply.ExtendedRangeMax = Nothing
        Me.inpStandbyExhaustSupply.ExtendedRangeMin = Nothing
        Me.inpStandbyExhaustSupply.InputWidth = 93.0!
        Me.inpStandbyExhaustSupply.LabelID = ""
        Me.inpStandbyExhaustSupply.LabelIsVisible = False
        Me.inpStandbyExhaustSupply.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpStandbyExhaustSupply.LabelWidth = 0!
        Me.inpStandbyExhaustSupply.Location = New System.Drawing.Point(741, 488)
        Me.inpStandbyExhaustSupply.Margin = New System.Windows.Forms.Padding(0)
        Me.inpStandbyExhaustSupply.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpStandbyExhaustSupply.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpStandbyExhaustSupply.MinValue = 0R
        Me.inpStandbyExhaustSupply.Name = "inpStandbyExhaustSupply"
        Me.inpStandbyExhaustSupply.RangeWidth = 82.0!
        Me.inpStandbyExhaustSupply.Size = New System.Drawing.Size(374, 28)
        Me.inpStandbyExhaustSupply.SpezChar = ""
        Me.inpStandbyExhaustSupply.StandardValues = Nothing
        Me.inpStandbyExhaustSupply.StandardValuesExclusive = False
        Me.inpStandbyExhaustSupply.TabIndex = 31
        Me.inpStandbyExhaustSupply.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpStandbyExhaustSupply.Tooltip = ""
        Me.inpStandbyExhaustSupply.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpStandbyExhaustSupply.UnitWidth = 58.0!
        '
        'inpRoomPressure
        '
        Me.inpRoomPressure.CommentID = ""
        Me.inpRoomPressure.CommentImage = Nothing
        Me.inpRoomPressure.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpRoomPressure.Enabled = False
        Me.inpRoomPressure.ExtendedRangeMax = Nothing
        Me.inpRoomPressure.ExtendedRangeMin = Nothing
        Me.inpRoomPressure.InputWidth = 93.0!
        Me.inpRoomPressure.LabelID = ""
        Me.inpRoomPressure.LabelIsVisible = False
        Me.inpRoomPressure.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpRoomPressure.LabelWidth = 0!
        Me.inpRoomPressure.Location = New System.Drawing.Point(741, 464)
        Me.inpRoomPressure.Margin = New System.Windows.Forms.Padding(0)
        Me.inpRoomPressure.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpRoomPressure.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpRoomPressure.Name = "inpRoomPressure"
        Me.inpRoomPressure.RangeWidth = 82.0!
        Me.inpRoomPressure.Size = New System.Drawing.Size(374, 28)
        Me.inpRoomPressure.SpezChar = ""
        Me.inpRoomPressure.StandardValues = Nothing
        Me.inpRoomPressure.StandardValuesExclusive = False
        Me.inpRoomPressure.TabIndex = 300
        Me.inpRoomPressure.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpRoomPressure.Tooltip = ""
        Me.inpRoomPressure.Unit = Tools.Interchange.clsUnits.eUnit.mbar
        Me.inpRoomPressure.UnitWidth = 58.0!
        '
        'chkSimultaneousnessControl
        '
        Me.chkSimultaneousnessControl.Location = New System.Drawing.Point(31, 560)
        Me.chkSimultaneousnessControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkSimultaneousnessControl.Name = "chkSimultaneousnessControl"
        Me.chkSimultaneousnessControl.Properties.Caption = "Gleichzeitigkeit"
        Me.chkSimultaneousnessControl.Size = New System.Drawing.Size(159, 20)
        Me.chkSimultaneousnessControl.StyleController = Me.LayoutControl1
        Me.chkSimultaneousnessControl.TabIndex = 29
        '
        'chkExhaustBalanceOptimization
        '
        Me.chkExhaustBalanceOptimization.Location = New System.Drawing.Point(31, 536)
        Me.chkExhaustBalanceOptimization.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkExhaustBalanceOptimization.Name = "chkExhaustBalanceOptimization"
        Me.chkExhaustBalanceOptimization.Properties.Caption = "Abluftbilanzoptimierung"
        Me.chkExhaustBalanceOptimization.Size = New System.Drawing.Size(159, 20)
        Me.chkExhaustBalanceOptimization.StyleController = Me.LayoutControl1
        Me.chkExhaustBalanceOptimization.TabIndex = 28
        '
        'chkDisplayEmerge
        '
        Me.chkDisplayEmerge.Location = New System.Drawing.Point(31, 512)
        Me.chkDisplayEmerge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkDisplayEmerge.Name = "chkDisplayEmerge"
        Me.chkDisplayEmerge.Properties.Caption = "Anzeige Emerge"
        Me.chkDisplayEmerge.Size = New System.Drawing.Size(159, 20)
        Me.chkDisplayEmerge.StyleController = Me.LayoutControl1
        Me.chkDisplayEmerge.TabIndex = 27
        '
        'chkRoomPressureControl
        '
        Me.chkRoomPressureControl.Location = New System.Drawing.Point(31, 464)
        Me.chkRoomPressureControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkRoomPressureControl.Name = "chkRoomPressureControl"
        Me.chkRoomPressureControl.Properties.Caption = "Raumdruckregelung"
        Me.chkRoomPressureControl.Size = New System.Drawing.Size(549, 20)
        Me.chkRoomPressureControl.StyleController = Me.LayoutControl1
        Me.chkRoomPressureControl.TabIndex = 25
        '
        'inpVolumeFlowShear
        '
        Me.inpVolumeFlowShear.CommentID = ""
        Me.inpVolumeFlowShear.CommentImage = Nothing
        Me.inpVolumeFlowShear.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeFlowShear.ExtendedRangeMax = Nothing
        Me.inpVolumeFlowShear.ExtendedRangeMin = Nothing
        Me.inpVolumeFlowShear.InputWidth = 93.0!
        Me.inpVolumeFlowShear.LabelID = ""
        Me.inpVolumeFlowShear.LabelIsVisible = False
        Me.inpVolumeFlowShear.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpVolumeFlowShear.LabelWidth = 0!
        Me.inpVolumeFlowShear.Location = New System.Drawing.Point(176, 609)
        Me.inpVolumeFlowShear.Margin = New System.Windows.Forms.Padding(0)
        Me.inpVolumeFlowShear.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpVolumeFlowShear.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpVolumeFlowShear.MinValue = 0R
        Me.inpVolumeFlowShear.Name = "inpVolumeFlowShear"
        Me.inpVolumeFlowShear.RangeWidth = 82.0!
        Me.inpVolumeFlowShear.Size = New System.Drawing.Size(387, 28)
        Me.inpVolumeFlowShear.SpezChar = ""
        Me.inpVolumeFlowShear.StandardValues = Nothing
        Me.inpVolumeFlowShear.StandardValuesExclusive = False
        Me.inpVolumeFlowShear.TabIndex = 23
        Me.inpVolumeFlowShear.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeFlowShear.Tooltip = ""
        Me.inpVolumeFlowShear.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpVolumeFlowShear.UnitWidth = 58.0!
        '
        'mmeDinDeviationComment
        '
        Me.mmeDinDeviationComment.Location = New System.Drawing.Point(768, 233)
        Me.mmeDinDeviationComment.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.mmeDinDeviationComment.MinimumSize = New System.Drawing.Size(0, 162)
        Me.mmeDinDeviationComment.Name = "mmeDinDeviationComment"
        Me.mmeDinDeviationComment.Size = New System.Drawing.Size(347, 162)
        Me.mmeDinDeviationComment.StyleController = Me.LayoutControl1
        Me.mmeDinDeviationComment.TabIndex = 22
        '
        'inpMinimumRoomExhaust
        '
        Me.inpMinimumRoomExhaust.CommentID = ""
        Me.inpMinimumRoomExhaust.CommentImage = Nothing
        Me.inpMinimumRoomExhaust.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpMinimumRoomExhaust.ExtendedRangeMax = Nothing
        Me.inpMinimumRoomExhaust.ExtendedRangeMin = Nothing
        Me.inpMinimumRoomExhaust.InputWidth = 93.0!
        Me.inpMinimumRoomExhaust.IsOptional = True
        Me.inpMinimumRoomExhaust.LabelID = ""
        Me.inpMinimumRoomExhaust.LabelIsVisible = False
        Me.inpMinimumRoomExhaust.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpMinimumRoomExhaust.LabelWidth = 0!
        Me.inpMinimumRoomExhaust.Location = New System.Drawing.Point(763, 209)
        Me.inpMinimumRoomExhaust.Margin = New System.Windows.Forms.Padding(0)
        Me.inpMinimumRoomExhaust.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpMinimumRoomExhaust.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpMinimumRoomExhaust.MinValue = 0R
        Me.inpMinimumRoomExhaust.Name = "inpMinimumRoomExhaust"
        Me.inpMinimumRoomExhaust.RangeWidth = 82.0!
        Me.inpMinimumRoomExhaust.Size = New System.Drawing.Size(352, 28)
        Me.inpMinimumRoomExhaust.SpezChar = ""
        Me.inpMinimumRoomExhaust.StandardValues = Nothing
        Me.inpMinimumRoomExhaust.StandardValuesExclusive = False
        Me.inpMinimumRoomExhaust.TabIndex = 21
        Me.inpMinimumRoomExhaust.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpMinimumRoomExhaust.Tooltip = ""
        Me.inpMinimumRoomExhaust.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpMinimumRoomExhaust.UnitWidth = 58.0!
        '
        'chkDisplayStandby
        '
        Me.chkDisplayStandby.Location = New System.Drawing.Point(31, 488)
        Me.chkDisplayStandby.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkDisplayStandby.Name = "chkDisplayStandby"
        Me.chkDisplayStandby.Properties.Caption = "Anzeige Standby"
        Me.chkDisplayStandby.Size = New System.Drawing.Size(159, 20)
        Me.chkDisplayStandby.StyleController = Me.LayoutControl1
        Me.chkDisplayStandby.TabIndex = 26
        '
        'inpRoomSize
        '
        Me.inpRoomSize.CommentID = ""
        Me.inpRoomSize.CommentImage = Nothing
        Me.inpRoomSize.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpRoomSize.ExtendedRangeMax = Nothing
        Me.inpRoomSize.ExtendedRangeMin = Nothing
        Me.inpRoomSize.InputWidth = 93.0!
        Me.inpRoomSize.IsOptional = True
        Me.inpRoomSize.LabelID = ""
        Me.inpRoomSize.LabelIsVisible = False
        Me.inpRoomSize.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpRoomSize.LabelWidth = 0!
        Me.inpRoomSize.Location = New System.Drawing.Point(207, 207)
        Me.inpRoomSize.LowerBoundIsIncluded = False
        Me.inpRoomSize.Margin = New System.Windows.Forms.Padding(0)
        Me.inpRoomSize.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpRoomSize.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpRoomSize.MinValue = 0R
        Me.inpRoomSize.Name = "inpRoomSize"
        Me.inpRoomSize.RangeWidth = 82.0!
        Me.inpRoomSize.Size = New System.Drawing.Size(373, 28)
        Me.inpRoomSize.SpezChar = ""
        Me.inpRoomSize.StandardValues = Nothing
        Me.inpRoomSize.StandardValuesExclusive = False
        Me.inpRoomSize.TabIndex = 20
        Me.inpRoomSize.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpRoomSize.Tooltip = ""
        Me.inpRoomSize.Unit = Tools.Interchange.clsUnits.eUnit.AreaText
        Me.inpRoomSize.UnitWidth = 58.0!
        Me.inpRoomSize.UpperBoundIsIncluded = False
        '
        'inpOverflow
        '
        Me.inpOverflow.CommentID = ""
        Me.inpOverflow.CommentImage = Nothing
        Me.inpOverflow.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpOverflow.ExtendedRangeMax = Nothing
        Me.inpOverflow.ExtendedRangeMin = Nothing
        Me.inpOverflow.InputWidth = 93.0!
        Me.inpOverflow.LabelID = ""
        Me.inpOverflow.LabelIsVisible = False
        Me.inpOverflow.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpOverflow.LabelWidth = 0!
        Me.inpOverflow.Location = New System.Drawing.Point(763, 183)
        Me.inpOverflow.Margin = New System.Windows.Forms.Padding(0)
        Me.inpOverflow.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpOverflow.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpOverflow.Name = "inpOverflow"
        Me.inpOverflow.RangeWidth = 82.0!
        Me.inpOverflow.Size = New System.Drawing.Size(326, 28)
        Me.inpOverflow.SpezChar = ""
        Me.inpOverflow.StandardValues = Nothing
        Me.inpOverflow.StandardValuesExclusive = False
        Me.inpOverflow.TabIndex = 16
        Me.inpOverflow.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpOverflow.Tooltip = ""
        Me.inpOverflow.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpOverflow.UnitWidth = 58.0!
        '
        'inpPlannedExhaustSupply
        '
        Me.inpPlannedExhaustSupply.CommentID = ""
        Me.inpPlannedExhaustSupply.CommentImage = Nothing
        Me.inpPlannedExhaustSupply.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpPlannedExhaustSupply.ExtendedRangeMax = Nothing
        Me.inpPlannedExhaustSupply.ExtendedRangeMin = Nothing
        Me.inpPlannedExhaustSupply.InputWidth = 93.0!
        Me.inpPlannedExhaustSupply.IsOptional = True
        Me.inpPlannedExhaustSupply.LabelID = ""
        Me.inpPlannedExhaustSupply.LabelIsVisible = False
        Me.inpPlannedExhaustSupply.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpPlannedExhaustSupply.LabelWidth = 0!
        Me.inpPlannedExhaustSupply.Location = New System.Drawing.Point(207, 255)
        Me.inpPlannedExhaustSupply.LowerBoundIsIncluded = False
        Me.inpPlannedExhaustSupply.Margin = New System.Windows.Forms.Padding(0)
        Me.inpPlannedExhaustSupply.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpPlannedExhaustSupply.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpPlannedExhaustSupply.MinValue = 0R
        Me.inpPlannedExhaustSupply.Name = "inpPlannedExhaustSupply"
        Me.inpPlannedExhaustSupply.RangeWidth = 82.0!
        Me.inpPlannedExhaustSupply.Size = New System.Drawing.Size(373, 28)
        Me.inpPlannedExhaustSupply.SpezChar = ""
        Me.inpPlannedExhaustSupply.StandardValues = Nothing
        Me.inpPlannedExhaustSupply.StandardValuesExclusive = False
        Me.inpPlannedExhaustSupply.TabIndex = 15
        Me.inpPlannedExhaustSupply.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpPlannedExhaustSupply.Tooltip = ""
        Me.inpPlannedExhaustSupply.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpPlannedExhaustSupply.UnitWidth = 58.0!
        '
        'inpDinExhaust
        '
        Me.inpDinExhaust.CommentID = ""
        Me.inpDinExhaust.CommentImage = Nothing
        Me.inpDinExhaust.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDinExhaust.Enabled = False
        Me.inpDinExhaust.ExtendedRangeMax = Nothing
        Me.inpDinExhaust.ExtendedRangeMin = Nothing
        Me.inpDinExhaust.InputWidth = 93.0!
        Me.inpDinExhaust.IsOptional = True
        Me.inpDinExhaust.LabelID = ""
        Me.inpDinExhaust.LabelIsVisible = False
        Me.inpDinExhaust.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpDinExhaust.LabelWidth = 0!
        Me.inpDinExhaust.Location = New System.Drawing.Point(207, 231)
        Me.inpDinExhaust.LowerBoundIsIncluded = False
        Me.inpDinExhaust.Margin = New System.Windows.Forms.Padding(0)
        Me.inpDinExhaust.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpDinExhaust.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpDinExhaust.MinValue = 0R
        Me.inpDinExhaust.Name = "inpDinExhaust"
        Me.inpDinExhaust.RangeIsVisible = False
        Me.inpDinExhaust.RangeWidth = 82.0!
        Me.inpDinExhaust.Size = New System.Drawing.Size(349, 28)
        Me.inpDinExhaust.SpezChar = ""
        Me.inpDinExhaust.StandardValues = Nothing
        Me.inpDinExhaust.StandardValuesExclusive = False
        Me.inpDinExhaust.TabIndex = 14
        Me.inpDinExhaust.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDinExhaust.Tooltip = ""
        Me.inpDinExhaust.Unit = Tools.Interchange.clsUnits.eUnit.Text0
        Me.inpDinExhaust.UnitWidth = 58.0!
        '
        'inpRoomHeight
        '
        Me.inpRoomHeight.CommentID = ""
        Me.inpRoomHeight.CommentImage = Nothing
        Me.inpRoomHeight.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpRoomHeight.ExtendedRangeMax = Nothing
        Me.inpRoomHeight.ExtendedRangeMin = Nothing
        Me.inpRoomHeight.InputWidth = 93.0!
        Me.inpRoomHeight.LabelID = ""
        Me.inpRoomHeight.LabelIsVisible = False
        Me.inpRoomHeight.LabelMargin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.inpRoomHeight.LabelWidth = 0!
        Me.inpRoomHeight.Location = New System.Drawing.Point(207, 183)
        Me.inpRoomHeight.LowerBoundIsIncluded = False
        Me.inpRoomHeight.Margin = New System.Windows.Forms.Padding(0)
        Me.inpRoomHeight.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.inpRoomHeight.MinimumSize = New System.Drawing.Size(0, 28)
        Me.inpRoomHeight.MinValue = 0R
        Me.inpRoomHeight.Name = "inpRoomHeight"
        Me.inpRoomHeight.RangeWidth = 82.0!
        Me.inpRoomHeight.Size = New System.Drawing.Size(373, 28)
        Me.inpRoomHeight.SpezChar = ""
        Me.inpRoomHeight.StandardValues = Nothing
        Me.inpRoomHeight.StandardValuesExclusive = False
        Me.inpRoomHeight.TabIndex = 13
        Me.inpRoomHeight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpRoomHeight.Tooltip = ""
        Me.inpRoomHeight.Unit = Tools.Interchange.clsUnits.eUnit.Text
        Me.inpRoomHeight.UnitWidth = 58.0!
        Me.inpRoomHeight.UpperBoundIsIncluded = False
        '
        'pedInfoControlType
        '
        Me.pedInfoControlType.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.[True]
        Me.pedInfoControlType.EditValue = CType(resources.GetObject("pedInfoControlType.EditValue"), Object)
        Me.pedInfoControlType.Location = New System.Drawing.Point(1095, 135)
        Me.pedInfoControlType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pedInfoControlType.Name = "pedInfoControlType"
        Me.pedInfoControlType.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pedInfoControlType.Properties.Appearance.Options.UseBackColor = True
        Me.pedInfoControlType.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pedInfoControlType.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.pedInfoControlType.Size = New System.Drawing.Size(18, 42)
        Me.pedInfoControlType.StyleController = Me.LayoutControl1
        Me.pedInfoControlType.TabIndex = 24
        Me.pedInfoControlType.ToolTipController = Me.ttcMainController
        '
        'txeLongDescription
        '
        Me.txeLongDescription.Location = New System.Drawing.Point(768, 54)
        Me.txeLongDescription.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeLongDescription.Name = "txeLongDescription"
        Me.txeLongDescription.Size = New System.Drawing.Size(347, 22)
        Me.txeLongDescription.StyleController = Me.LayoutControl1
        Me.txeLongDescription.TabIndex = 10
        '
        'txeShortDescription
        '
        Me.txeShortDescription.Location = New System.Drawing.Point(212, 54)
        Me.txeShortDescription.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txeShortDescription.Name = "txeShortDescription"
        Me.txeShortDescription.Size = New System.Drawing.Size(368, 22)
        Me.txeShortDescription.StyleController = Me.LayoutControl1
        Me.txeShortDescription.TabIndex = 9
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.grpRoomDescription, Me.grpBaseData, Me.grpExtendedData})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.OptionsItemText.TextToControlDistance = 5
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1146, 658)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'grpRoomDescription
        '
        Me.grpRoomDescription.CustomizationFormText = "LayoutControlGroup2"
        Me.grpRoomDescription.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciShortDescription, Me.lciLongDescription, Me.EmptySpaceItem2})
        Me.grpRoomDescription.Location = New System.Drawing.Point(0, 0)
        Me.grpRoomDescription.Name = "grpRoomDescription"
        Me.grpRoomDescription.OptionsItemText.TextToControlDistance = 5
        Me.grpRoomDescription.Size = New System.Drawing.Size(1120, 81)
        Me.grpRoomDescription.Text = "Raumbezeichnung"
        '
        'lciShortDescription
        '
        Me.lciShortDescription.AllowHtmlStringInCaption = True
        Me.lciShortDescription.Control = Me.txeShortDescription
        Me.lciShortDescription.CustomizationFormText = "Kurzbezeichnung"
        Me.lciShortDescription.Location = New System.Drawing.Point(0, 0)
        Me.lciShortDescription.Name = "lciShortDescription"
        Me.lciShortDescription.Size = New System.Drawing.Size(555, 28)
        Me.lciShortDescription.Text = "Kurzbezeichnung"
        Me.lciShortDescription.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciShortDescription.TextSize = New System.Drawing.Size(176, 13)
        Me.lciShortDescription.TextToControlDistance = 5
        '
        'lciLongDescription
        '
        Me.lciLongDescription.AllowHtmlStringInCaption = True
        Me.lciLongDescription.Control = Me.txeLongDescription
        Me.lciLongDescription.CustomizationFormText = "Langbezeichnung"
        Me.lciLongDescription.Location = New System.Drawing.Point(565, 0)
        Me.lciLongDescription.Name = "lciLongDescription"
        Me.lciLongDescription.Size = New System.Drawing.Size(525, 28)
        Me.lciLongDescription.Text = "Langbezeichnung"
        Me.lciLongDescription.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciLongDescription.TextSize = New System.Drawing.Size(167, 13)
        Me.lciLongDescription.TextToControlDistance = 5
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(555, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 28)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'grpBaseData
        '
        Me.grpBaseData.CustomizationFormText = "LayoutControlGroup2"
        Me.grpBaseData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciRoomHeight, Me.lciDinExhaust, Me.lciPlannedExhaust, Me.lciMinimumRoomExhaust, Me.lciUserComment, Me.LayoutControlItem3, Me.LayoutControlItem14, Me.lciRoomSize, Me.lciOverflow, Me.lciInfoDinExhaust, Me.EmptySpaceItem1, Me.lciSystems, Me.lciControlTypes, Me.EmptySpaceItem4, Me.LayoutControlItem1})
        Me.grpBaseData.Location = New System.Drawing.Point(0, 81)
        Me.grpBaseData.Name = "grpBaseData"
        Me.grpBaseData.OptionsItemText.TextToControlDistance = 5
        Me.grpBaseData.Size = New System.Drawing.Size(1120, 329)
        Me.grpBaseData.Text = "Basisdaten"
        '
        'lciRoomHeight
        '
        Me.lciRoomHeight.Control = Me.inpRoomHeight
        Me.lciRoomHeight.CustomizationFormText = "LayoutControlItem4"
        Me.lciRoomHeight.Location = New System.Drawing.Point(0, 48)
        Me.lciRoomHeight.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciRoomHeight.MinSize = New System.Drawing.Size(181, 24)
        Me.lciRoomHeight.Name = "lciRoomHeight"
        Me.lciRoomHeight.Size = New System.Drawing.Size(555, 24)
        Me.lciRoomHeight.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRoomHeight.Text = "Raumhöhe"
        Me.lciRoomHeight.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciRoomHeight.TextSize = New System.Drawing.Size(171, 13)
        Me.lciRoomHeight.TextToControlDistance = 5
        '
        'lciDinExhaust
        '
        Me.lciDinExhaust.Control = Me.inpDinExhaust
        Me.lciDinExhaust.CustomizationFormText = "LayoutControlItem5"
        Me.lciDinExhaust.Location = New System.Drawing.Point(0, 96)
        Me.lciDinExhaust.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciDinExhaust.MinSize = New System.Drawing.Size(181, 24)
        Me.lciDinExhaust.Name = "lciDinExhaust"
        Me.lciDinExhaust.Size = New System.Drawing.Size(531, 24)
        Me.lciDinExhaust.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDinExhaust.Text = "Abluft nach DIN"
        Me.lciDinExhaust.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciDinExhaust.TextSize = New System.Drawing.Size(171, 13)
        Me.lciDinExhaust.TextToControlDistance = 5
        '
        'lciPlannedExhaust
        '
        Me.lciPlannedExhaust.AllowHtmlStringInCaption = True
        Me.lciPlannedExhaust.Control = Me.inpPlannedExhaustSupply
        Me.lciPlannedExhaust.CustomizationFormText = "LayoutControlItem6"
        Me.lciPlannedExhaust.Location = New System.Drawing.Point(0, 120)
        Me.lciPlannedExhaust.Name = "lciPlannedExhaust"
        Me.lciPlannedExhaust.Size = New System.Drawing.Size(555, 146)
        Me.lciPlannedExhaust.Text = "Abluft laut Planungsvorgabe"
        Me.lciPlannedExhaust.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciPlannedExhaust.TextSize = New System.Drawing.Size(171, 13)
        Me.lciPlannedExhaust.TextToControlDistance = 5
        '
        'lciMinimumRoomExhaust
        '
        Me.lciMinimumRoomExhaust.Control = Me.inpMinimumRoomExhaust
        Me.lciMinimumRoomExhaust.CustomizationFormText = "Mindestraumabluft"
        Me.lciMinimumRoomExhaust.Location = New System.Drawing.Point(565, 74)
        Me.lciMinimumRoomExhaust.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciMinimumRoomExhaust.MinSize = New System.Drawing.Size(181, 24)
        Me.lciMinimumRoomExhaust.Name = "lciMinimumRoomExhaust"
        Me.lciMinimumRoomExhaust.Size = New System.Drawing.Size(525, 24)
        Me.lciMinimumRoomExhaust.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciMinimumRoomExhaust.Text = "Mindestraumabluft"
        Me.lciMinimumRoomExhaust.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciMinimumRoomExhaust.TextSize = New System.Drawing.Size(162, 13)
        Me.lciMinimumRoomExhaust.TextToControlDistance = 5
        '
        'lciUserComment
        '
        Me.lciUserComment.AllowHtmlStringInCaption = True
        Me.lciUserComment.AppearanceItemCaption.Options.UseTextOptions = True
        Me.lciUserComment.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lciUserComment.Control = Me.mmeDinDeviationComment
        Me.lciUserComment.CustomizationFormText = "Kommentar bei DIN Abweichung"
        Me.lciUserComment.Location = New System.Drawing.Point(565, 98)
        Me.lciUserComment.Name = "lciDinDeviationComment"
        Me.lciUserComment.Size = New System.Drawing.Size(525, 168)
        Me.lciUserComment.Text = "Kommentar bei<br>DIN Abweichung"
        Me.lciUserComment.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciUserComment.TextSize = New System.Drawing.Size(167, 26)
        Me.lciUserComment.TextToControlDistance = 5
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.pedInfoControlType
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(1064, 0)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(24, 48)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(24, 48)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(26, 48)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.pedInfoSystem
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(531, 0)
        Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(24, 48)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(24, 48)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(24, 48)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextVisible = False
        '
        'lciRoomSize
        '
        Me.lciRoomSize.AllowHtmlStringInCaption = True
        Me.lciRoomSize.Control = Me.inpRoomSize
        Me.lciRoomSize.CustomizationFormText = "Raumfläche"
        Me.lciRoomSize.Location = New System.Drawing.Point(0, 72)
        Me.lciRoomSize.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciRoomSize.MinSize = New System.Drawing.Size(181, 24)
        Me.lciRoomSize.Name = "lciRoomSize"
        Me.lciRoomSize.Size = New System.Drawing.Size(555, 24)
        Me.lciRoomSize.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRoomSize.Text = "Raumfläche"
        Me.lciRoomSize.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciRoomSize.TextSize = New System.Drawing.Size(171, 13)
        Me.lciRoomSize.TextToControlDistance = 5
        '
        'lciOverflow
        '
        Me.lciOverflow.Control = Me.inpOverflow
        Me.lciOverflow.CustomizationFormText = "LayoutControlItem7"
        Me.lciOverflow.Location = New System.Drawing.Point(565, 48)
        Me.lciOverflow.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciOverflow.MinSize = New System.Drawing.Size(181, 24)
        Me.lciOverflow.Name = "lciOverflow"
        Me.lciOverflow.Size = New System.Drawing.Size(499, 26)
        Me.lciOverflow.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciOverflow.Text = "Überströmung"
        Me.lciOverflow.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciOverflow.TextSize = New System.Drawing.Size(162, 13)
        Me.lciOverflow.TextToControlDistance = 5
        '
        'lciInfoDinExhaust
        '
        Me.lciInfoDinExhaust.Control = Me.pedInfoDinExhaust
        Me.lciInfoDinExhaust.CustomizationFormText = "LayoutControlItem2"
        Me.lciInfoDinExhaust.Location = New System.Drawing.Point(531, 96)
        Me.lciInfoDinExhaust.MaxSize = New System.Drawing.Size(24, 24)
        Me.lciInfoDinExhaust.MinSize = New System.Drawing.Size(24, 24)
        Me.lciInfoDinExhaust.Name = "lciInfoDinExhaust"
        Me.lciInfoDinExhaust.Size = New System.Drawing.Size(24, 24)
        Me.lciInfoDinExhaust.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoDinExhaust.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoDinExhaust.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(555, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 266)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSystems
        '
        Me.lciSystems.Control = Me.lueSystems
        Me.lciSystems.CustomizationFormText = "System"
        Me.lciSystems.Location = New System.Drawing.Point(0, 0)
        Me.lciSystems.Name = "lciSystems"
        Me.lciSystems.Size = New System.Drawing.Size(531, 48)
        Me.lciSystems.Text = "System"
        Me.lciSystems.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSystems.TextSize = New System.Drawing.Size(176, 13)
        Me.lciSystems.TextToControlDistance = 5
        '
        'lciControlTypes
        '
        Me.lciControlTypes.Control = Me.lueControlTypes
        Me.lciControlTypes.CustomizationFormText = "Regelvariante"
        Me.lciControlTypes.Location = New System.Drawing.Point(565, 0)
        Me.lciControlTypes.Name = "lciControlTypes"
        Me.lciControlTypes.Size = New System.Drawing.Size(499, 48)
        Me.lciControlTypes.Text = "Regelvariante"
        Me.lciControlTypes.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControlTypes.TextSize = New System.Drawing.Size(167, 13)
        Me.lciControlTypes.TextToControlDistance = 5
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 266)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(1090, 10)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.pedInfoAirTransfer
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(1064, 48)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(26, 26)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'grpExtendedData
        '
        Me.grpExtendedData.CustomizationFormText = "LayoutControlGroup2"
        Me.grpExtendedData.ExpandButtonVisible = True
        Me.grpExtendedData.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.grpExtendedData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem5, Me.LayoutControlItem4, Me.LayoutControlItem6, Me.lciExhaustBalanceOptimization, Me.lciSimultaneousnessControl, Me.lciRoomPressure, Me.lciStandbyExhaustSupply, Me.lciEmergeExhaustSupply, Me.lciFactor, Me.lciAllowedTotalExhaust, Me.EmptySpaceItem13, Me.LayoutControlItem12, Me.LayoutControlItem13, Me.EmptySpaceItem6, Me.EmptySpaceItem3, Me.lciVolumeFlowShear, Me.EmptySpaceItem5, Me.EmptySpaceItem7, Me.lciInfoSimultaneousnessControl, Me.EmptySpaceItem8, Me.lciInfoExhaustBalanceOptimization, Me.lciInfoFactor})
        Me.grpExtendedData.Location = New System.Drawing.Point(0, 410)
        Me.grpExtendedData.Name = "grpExtendedData"
        Me.grpExtendedData.OptionsItemText.TextToControlDistance = 5
        Me.grpExtendedData.Size = New System.Drawing.Size(1120, 222)
        Me.grpExtendedData.Text = "Erweiterte Daten"
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.chkDisplayStandby
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(165, 24)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(165, 24)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(165, 24)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.chkRoomPressureControl
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(0, 24)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(122, 24)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(555, 24)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.chkDisplayEmerge
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(165, 24)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(165, 24)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(165, 24)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'lciExhaustBalanceOptimization
        '
        Me.lciExhaustBalanceOptimization.Control = Me.chkExhaustBalanceOptimization
        Me.lciExhaustBalanceOptimization.CustomizationFormText = "LayoutControlItem7"
        Me.lciExhaustBalanceOptimization.Location = New System.Drawing.Point(0, 72)
        Me.lciExhaustBalanceOptimization.MaxSize = New System.Drawing.Size(165, 24)
        Me.lciExhaustBalanceOptimization.MinSize = New System.Drawing.Size(165, 24)
        Me.lciExhaustBalanceOptimization.Name = "lciExhaustBalanceOptimization"
        Me.lciExhaustBalanceOptimization.Size = New System.Drawing.Size(165, 24)
        Me.lciExhaustBalanceOptimization.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciExhaustBalanceOptimization.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExhaustBalanceOptimization.TextVisible = False
        '
        'lciSimultaneousnessControl
        '
        Me.lciSimultaneousnessControl.Control = Me.chkSimultaneousnessControl
        Me.lciSimultaneousnessControl.CustomizationFormText = "LayoutControlItem11"
        Me.lciSimultaneousnessControl.Location = New System.Drawing.Point(0, 96)
        Me.lciSimultaneousnessControl.MaxSize = New System.Drawing.Size(165, 49)
        Me.lciSimultaneousnessControl.MinSize = New System.Drawing.Size(165, 49)
        Me.lciSimultaneousnessControl.Name = "lciSimultaneousnessControl"
        Me.lciSimultaneousnessControl.Size = New System.Drawing.Size(165, 49)
        Me.lciSimultaneousnessControl.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSimultaneousnessControl.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSimultaneousnessControl.TextVisible = False
        '
        'lciRoomPressure
        '
        Me.lciRoomPressure.Control = Me.inpRoomPressure
        Me.lciRoomPressure.CustomizationFormText = "LayoutControlItem12"
        Me.lciRoomPressure.Location = New System.Drawing.Point(565, 0)
        Me.lciRoomPressure.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciRoomPressure.MinSize = New System.Drawing.Size(181, 24)
        Me.lciRoomPressure.Name = "lciRoomPressure"
        Me.lciRoomPressure.Size = New System.Drawing.Size(525, 24)
        Me.lciRoomPressure.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRoomPressure.Text = "Raumdruck"
        Me.lciRoomPressure.TextSize = New System.Drawing.Size(140, 16)
        '
        'lciStandbyExhaustSupply
        '
        Me.lciStandbyExhaustSupply.Control = Me.inpStandbyExhaustSupply
        Me.lciStandbyExhaustSupply.CustomizationFormText = "LayoutControlItem13"
        Me.lciStandbyExhaustSupply.Location = New System.Drawing.Point(565, 24)
        Me.lciStandbyExhaustSupply.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciStandbyExhaustSupply.MinSize = New System.Drawing.Size(181, 24)
        Me.lciStandbyExhaustSupply.Name = "lciStandbyExhaust"
        Me.lciStandbyExhaustSupply.Size = New System.Drawing.Size(525, 24)
        Me.lciStandbyExhaustSupply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciStandbyExhaustSupply.Text = "Abluft Standby"
        Me.lciStandbyExhaustSupply.TextSize = New System.Drawing.Size(140, 16)
        '
        'lciEmergeExhaustSupply
        '
        Me.lciEmergeExhaustSupply.Control = Me.inpEmergeExhaust
        Me.lciEmergeExhaustSupply.CustomizationFormText = "LayoutControlItem14"
        Me.lciEmergeExhaustSupply.Location = New System.Drawing.Point(565, 48)
        Me.lciEmergeExhaustSupply.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciEmergeExhaustSupply.MinSize = New System.Drawing.Size(181, 24)
        Me.lciEmergeExhaustSupply.Name = "lciEmergeExhaust"
        Me.lciEmergeExhaustSupply.Size = New System.Drawing.Size(525, 24)
        Me.lciEmergeExhaustSupply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciEmergeExhaustSupply.Text = "Abluft Emerge"
        Me.lciEmergeExhaustSupply.TextSize = New System.Drawing.Size(140, 16)
        '
        'lciFactor
        '
        Me.lciFactor.Control = Me.inpFactor
        Me.lciFactor.CustomizationFormText = "LayoutControlItem15"
        Me.lciFactor.Location = New System.Drawing.Point(565, 96)
        Me.lciFactor.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciFactor.MinSize = New System.Drawing.Size(181, 24)
        Me.lciFactor.Name = "lciFactor"
        Me.lciFactor.Size = New System.Drawing.Size(501, 24)
        Me.lciFactor.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciFactor.Text = "Faktor"
        Me.lciFactor.TextSize = New System.Drawing.Size(140, 16)
        '
        'lciAllowedTotalExhaust
        '
        Me.lciAllowedTotalExhaust.Control = Me.inpAllowedTotalExhaust
        Me.lciAllowedTotalExhaust.CustomizationFormText = "LayoutControlItem16"
        Me.lciAllowedTotalExhaust.Location = New System.Drawing.Point(565, 120)
        Me.lciAllowedTotalExhaust.MaxSize = New System.Drawing.Size(0, 25)
        Me.lciAllowedTotalExhaust.MinSize = New System.Drawing.Size(181, 25)
        Me.lciAllowedTotalExhaust.Name = "lciAllowedTotalExhaust"
        Me.lciAllowedTotalExhaust.Size = New System.Drawing.Size(525, 49)
        Me.lciAllowedTotalExhaust.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAllowedTotalExhaust.Text = "Zulässige Gesamtabluft"
        Me.lciAllowedTotalExhaust.TextSize = New System.Drawing.Size(140, 16)
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.CustomizationFormText = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(565, 72)
        Me.EmptySpaceItem13.MaxSize = New System.Drawing.Size(0, 24)
        Me.EmptySpaceItem13.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(525, 24)
        Me.EmptySpaceItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.pedInfoDisplayStandby
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(165, 24)
        Me.LayoutControlItem12.MaxSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.pedInfoDisplayEmerge
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.ImageOptions.Image = CType(resources.GetObject("LayoutControlItem13.ImageOptions.Image"), System.Drawing.Image)
        Me.LayoutControlItem13.Location = New System.Drawing.Point(165, 48)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(189, 24)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(0, 48)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(104, 48)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(366, 48)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(555, 0)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(10, 169)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciVolumeFlowShear
        '
        Me.lciVolumeFlowShear.Control = Me.inpVolumeFlowShear
        Me.lciVolumeFlowShear.CustomizationFormText = "Volumenstromschiebung"
        Me.lciVolumeFlowShear.Location = New System.Drawing.Point(0, 145)
        Me.lciVolumeFlowShear.MaxSize = New System.Drawing.Size(0, 24)
        Me.lciVolumeFlowShear.MinSize = New System.Drawing.Size(181, 24)
        Me.lciVolumeFlowShear.Name = "lciVolumeFlowShear"
        Me.lciVolumeFlowShear.Size = New System.Drawing.Size(538, 24)
        Me.lciVolumeFlowShear.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciVolumeFlowShear.Text = "Volumenstromschiebung"
        Me.lciVolumeFlowShear.TextSize = New System.Drawing.Size(140, 16)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(189, 72)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(0, 24)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(366, 24)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(538, 145)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(0, 24)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(17, 24)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciInfoSimultaneousnessControl
        '
        Me.lciInfoSimultaneousnessControl.Control = Me.pedInfoSimultaneousnessControl
        Me.lciInfoSimultaneousnessControl.CustomizationFormText = "LayoutControlItem7"
        Me.lciInfoSimultaneousnessControl.Location = New System.Drawing.Point(165, 96)
        Me.lciInfoSimultaneousnessControl.MaxSize = New System.Drawing.Size(24, 49)
        Me.lciInfoSimultaneousnessControl.MinSize = New System.Drawing.Size(24, 49)
        Me.lciInfoSimultaneousnessControl.Name = "lciInfoSimultaneousnessControl"
        Me.lciInfoSimultaneousnessControl.Size = New System.Drawing.Size(24, 49)
        Me.lciInfoSimultaneousnessControl.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoSimultaneousnessControl.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoSimultaneousnessControl.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(189, 96)
        Me.EmptySpaceItem8.MaxSize = New System.Drawing.Size(0, 49)
        Me.EmptySpaceItem8.MinSize = New System.Drawing.Size(10, 49)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(366, 49)
        Me.EmptySpaceItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciInfoExhaustBalanceOptimization
        '
        Me.lciInfoExhaustBalanceOptimization.Control = Me.pedInfoBalanceOptimization
        Me.lciInfoExhaustBalanceOptimization.CustomizationFormText = "LayoutControlItem8"
        Me.lciInfoExhaustBalanceOptimization.Location = New System.Drawing.Point(165, 72)
        Me.lciInfoExhaustBalanceOptimization.MaxSize = New System.Drawing.Size(24, 24)
        Me.lciInfoExhaustBalanceOptimization.MinSize = New System.Drawing.Size(24, 24)
        Me.lciInfoExhaustBalanceOptimization.Name = "lciInfoExhaustBalanceOptimization"
        Me.lciInfoExhaustBalanceOptimization.Size = New System.Drawing.Size(24, 24)
        Me.lciInfoExhaustBalanceOptimization.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoExhaustBalanceOptimization.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoExhaustBalanceOptimization.TextVisible = False
        '
        'lciInfoFactor
        '
        Me.lciInfoFactor.Control = Me.pedInfoFactor
        Me.lciInfoFactor.CustomizationFormText = "LayoutControlItem9"
        Me.lciInfoFactor.Location = New System.Drawing.Point(1066, 96)
        Me.lciInfoFactor.MaxSize = New System.Drawing.Size(24, 24)
        Me.lciInfoFactor.MinSize = New System.Drawing.Size(24, 24)
        Me.lciInfoFactor.Name = "lciInfoFactor"
        Me.lciInfoFactor.Size = New System.Drawing.Size(24, 24)
        Me.lciInfoFactor.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoFactor.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoFactor.TextVisible = False
        '
        'RoomPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "RoomPanel"
        Me.Size = New System.Drawing.Size(1167, 615)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.pedInfoFactor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoBalanceOptimization.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoSimultaneousnessControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoAirTransfer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueControlTypes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueSystems.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoDinExhaust.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoSystem.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoDisplayEmerge.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoDisplayStandby.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSimultaneousnessControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkExhaustBalanceOptimization.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDisplayEmerge.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRoomPressureControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mmeDinDeviationComment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDisplayStandby.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pedInfoControlType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeLongDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeShortDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpRoomDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciShortDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLongDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpBaseData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRoomHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDinExhaust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciPlannedExhaust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciMinimumRoomExhaust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciUserComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRoomSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOverflow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfoDinExhaust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSystems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpExtendedData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExhaustBalanceOptimization, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSimultaneousnessControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRoomPressure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciStandbyExhaustSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciEmergeExhaustSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAllowedTotalExhaust, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeFlowShear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfoSimultaneousnessControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfoExhaustBalanceOptimization, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfoFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
