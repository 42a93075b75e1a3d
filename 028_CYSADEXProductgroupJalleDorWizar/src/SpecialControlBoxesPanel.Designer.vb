Partial Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btnDummyCalculateBox = New DevExpress.XtraEditors.SimpleButton()
        Me.pbxProductImage = New DevExpress.XtraEditors.PictureEdit()
        Me.txeSlavesCount = New DevExpress.XtraEditors.TextEdit()
        Me.lblDisplayK = New DevExpress.XtraEditors.LabelControl()
        Me.lblASIPowerK = New DevExpress.XtraEditors.LabelControl()
        Me.chkExpertMode = New DevExpress.XtraEditors.CheckEdit()
        Me.txeReserveModulesSpace = New DevExpress.XtraEditors.TextEdit()
        Me.txeSpecialControllerCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeSpecialControllerMinCount = New DevExpress.XtraEditors.TextEdit()
        Me.lblCable = New DevExpress.XtraEditors.LabelControl()
        Me.lblSwitchingPowerSupply = New DevExpress.XtraEditors.LabelControl()
        Me.lblRelay = New DevExpress.XtraEditors.LabelControl()
        Me.lblRepeater = New DevExpress.XtraEditors.LabelControl()
        Me.lblController = New DevExpress.XtraEditors.LabelControl()
        Me.lblDisplays = New DevExpress.XtraEditors.LabelControl()
        Me.lblASIPowerSupply = New DevExpress.XtraEditors.LabelControl()
        Me.lblSelectedControlBox = New DevExpress.XtraEditors.LabelControl()
        Me.btnDeleteCable = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteSwitchingPowerSupply = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteRelay = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteController = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteRepeater = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteDisplays = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteASIPowerSupply = New DevExpress.XtraEditors.SimpleButton()
        Me.lblRepeaterK = New DevExpress.XtraEditors.LabelControl()
        Me.lblTotalK = New DevExpress.XtraEditors.LabelControl()
        Me.lblSpecialControlBox = New DevExpress.XtraEditors.LabelControl()
        Me.btnAddCable = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddRelay = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddRepeater = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddASIPowerSupply = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddDisplays = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddSwitchingPowerSupply = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddController = New DevExpress.XtraEditors.SimpleButton()
        Me.tcControlBoxes = New DevExpress.XtraTab.XtraTabControl()
        Me.lueCable = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblSwitchK = New DevExpress.XtraEditors.LabelControl()
        Me.lblRelayK = New DevExpress.XtraEditors.LabelControl()
        Me.lblControlK = New DevExpress.XtraEditors.LabelControl()
        Me.btnDeleteControlBox = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddControlBox = New DevExpress.XtraEditors.SimpleButton()
        Me.txeRepeaterCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeCableCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeRelayCount = New DevExpress.XtraEditors.TextEdit()
        Me.lueRelay = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueRepeater = New DevExpress.XtraEditors.LookUpEdit()
        Me.txeSwitchingPowerSupplyCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeDisplaysCount = New DevExpress.XtraEditors.TextEdit()
        Me.lueDisplays = New DevExpress.XtraEditors.LookUpEdit()
        Me.txeControllerCount = New DevExpress.XtraEditors.TextEdit()
        Me.lueSwitchingPowerSupply = New DevExpress.XtraEditors.LookUpEdit()
        Me.txeASIPowerSupplyCount = New DevExpress.XtraEditors.TextEdit()
        Me.lueController = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueASiPowerSupply = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lgSpecialControlBoxItems = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRepeater = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRelay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSwitchingPowerSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCable = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRepeaterLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRelayLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSwitchingPowerSupplyLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCableLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddRepeater = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteRepeater = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddRelay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteRelay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddSwitchingPowerSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteSwitchingPowerSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddCable = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteCable = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSelectedControlxBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddController = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRepeaterCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRelayCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSwitchingPowerSupplyCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCableCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDisplays = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDisplaysCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddDisplays = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteDisplays = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDisplaysLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciASIPowerSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciASIPowerSupplyCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciaddASiPowerSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcideleteASIPowerSupply = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciASIPowerSupplyLabel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciProductImage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSpecialControlBoxes = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciControlBoxes = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciUpdate = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDelete = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciReserveModulesSpace = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciDummyCalculateBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSpecialControlBoxInfo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciControlK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSwitchK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRelayK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRepeaterK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTotalK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSpecialControlBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciASIPowerK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDisplayK = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSpecialSystemInfo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSpecialControllerMinCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSpecialControllerCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExpertMode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciSlaves = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciControllerAdd = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.SimpleLabelItem1 = New DevExpress.XtraLayout.SimpleLabelItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.pbxProductImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSlavesCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkExpertMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeReserveModulesSpace.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSpecialControllerCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSpecialControllerMinCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcControlBoxes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueCable.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeRepeaterCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCableCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeRelayCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueRelay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueRepeater.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSwitchingPowerSupplyCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeDisplaysCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueDisplays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeControllerCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueSwitchingPowerSupply.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeASIPowerSupplyCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueController.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueASiPowerSupply.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lgSpecialControlBoxItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRepeater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSwitchingPowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRepeaterLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRelayLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSwitchingPowerSupplyLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCableLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddRepeater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteRepeater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddRelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteRelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddSwitchingPowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteSwitchingPowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSelectedControlxBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddController, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRepeaterCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRelayCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSwitchingPowerSupplyCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCableCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDisplays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDisplaysCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddDisplays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteDisplays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDisplaysLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciASIPowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciASIPowerSupplyCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciaddASiPowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcideleteASIPowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciASIPowerSupplyLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProductImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSpecialControlBoxes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlBoxes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciReserveModulesSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDummyCalculateBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSpecialControlBoxInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSwitchK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRelayK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRepeaterK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTotalK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSpecialControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciASIPowerK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDisplayK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSpecialSystemInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSpecialControllerMinCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSpecialControllerCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExpertMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleLabelItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btnDummyCalculateBox)
        Me.LayoutControl1.Controls.Add(Me.pbxProductImage)
        Me.LayoutControl1.Controls.Add(Me.txeSlavesCount)
        Me.LayoutControl1.Controls.Add(Me.lblDisplayK)
        Me.LayoutControl1.Controls.Add(Me.lblASIPowerK)
        Me.LayoutControl1.Controls.Add(Me.chkExpertMode)
        Me.LayoutControl1.Controls.Add(Me.txeReserveModulesSpace)
        Me.LayoutControl1.Controls.Add(Me.txeSpecialControllerCount)
        Me.LayoutControl1.Controls.Add(Me.txeSpecialControllerMinCount)
        Me.LayoutControl1.Controls.Add(Me.lblCable)
        Me.LayoutControl1.Controls.Add(Me.lblSwitchingPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.lblRelay)
        Me.LayoutControl1.Controls.Add(Me.lblRepeater)
        Me.LayoutControl1.Controls.Add(Me.lblController)
        Me.LayoutControl1.Controls.Add(Me.lblDisplays)
        Me.LayoutControl1.Controls.Add(Me.lblASIPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.lblSelectedControlBox)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteCable)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteSwitchingPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteRelay)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteController)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteRepeater)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteDisplays)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteASIPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.lblRepeaterK)
        Me.LayoutControl1.Controls.Add(Me.lblTotalK)
        Me.LayoutControl1.Controls.Add(Me.lblSpecialControlBox)
        Me.LayoutControl1.Controls.Add(Me.btnAddCable)
        Me.LayoutControl1.Controls.Add(Me.btnAddRelay)
        Me.LayoutControl1.Controls.Add(Me.btnAddRepeater)
        Me.LayoutControl1.Controls.Add(Me.btnAddASIPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.btnAddDisplays)
        Me.LayoutControl1.Controls.Add(Me.btnAddSwitchingPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.btnAddController)
        Me.LayoutControl1.Controls.Add(Me.tcControlBoxes)
        Me.LayoutControl1.Controls.Add(Me.lueCable)
        Me.LayoutControl1.Controls.Add(Me.lblSwitchK)
        Me.LayoutControl1.Controls.Add(Me.lblRelayK)
        Me.LayoutControl1.Controls.Add(Me.lblControlK)
        Me.LayoutControl1.Controls.Add(Me.btnDeleteControlBox)
        Me.LayoutControl1.Controls.Add(Me.btnAddControlBox)
        Me.LayoutControl1.Controls.Add(Me.txeRepeaterCount)
        Me.LayoutControl1.Controls.Add(Me.txeCableCount)
        Me.LayoutControl1.Controls.Add(Me.txeRelayCount)
        Me.LayoutControl1.Controls.Add(Me.lueRelay)
        Me.LayoutControl1.Controls.Add(Me.lueRepeater)
        Me.LayoutControl1.Controls.Add(Me.txeSwitchingPowerSupplyCount)
        Me.LayoutControl1.Controls.Add(Me.txeDisplaysCount)
        Me.LayoutControl1.Controls.Add(Me.lueDisplays)
        Me.LayoutControl1.Controls.Add(Me.txeControllerCount)
        Me.LayoutControl1.Controls.Add(Me.lueSwitchingPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.txeASIPowerSupplyCount)
        Me.LayoutControl1.Controls.Add(Me.lueController)
        Me.LayoutControl1.Controls.Add(Me.lueASiPowerSupply)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(796, 185, 540, 710)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1082, 747)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btnDummyCalculateBox
        '
        Me.btnDummyCalculateBox.Location = New System.Drawing.Point(428, 411)
        Me.btnDummyCalculateBox.Name = "btnDummyCalculateBox"
        Me.btnDummyCalculateBox.Size = New System.Drawing.Size(174, 22)
        Me.btnDummyCalculateBox.StyleController = Me.LayoutControl1
        Me.btnDummyCalculateBox.TabIndex = 74
        Me.btnDummyCalculateBox.Text = "show box calculating"
        '
        'pbxProductImage
        '
        Me.pbxProductImage.Location = New System.Drawing.Point(806, 158)
        Me.pbxProductImage.Name = "pbxProductImage"
        Me.pbxProductImage.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pbxProductImage.Properties.Appearance.Options.UseBackColor = True
        Me.pbxProductImage.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pbxProductImage.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.pbxProductImage.Size = New System.Drawing.Size(252, 206)
        Me.pbxProductImage.StyleController = Me.LayoutControl1
        Me.pbxProductImage.TabIndex = 73
        '
        'txeSlavesCount
        '
        Me.txeSlavesCount.Location = New System.Drawing.Point(436, 39)
        Me.txeSlavesCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.Name = "txeSlavesCount"
        Me.txeSlavesCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSlavesCount.Properties.Appearance.Options.UseFont = True
        Me.txeSlavesCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSlavesCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSlavesCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSlavesCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSlavesCount.Properties.ReadOnly = True
        Me.txeSlavesCount.Size = New System.Drawing.Size(50, 20)
        Me.txeSlavesCount.StyleController = Me.LayoutControl1
        Me.txeSlavesCount.TabIndex = 71
        Me.txeSlavesCount.TabStop = False
        '
        'lblDisplayK
        '
        Me.lblDisplayK.Location = New System.Drawing.Point(916, 446)
        Me.lblDisplayK.Name = "lblDisplayK"
        Me.lblDisplayK.Size = New System.Drawing.Size(129, 13)
        Me.lblDisplayK.StyleController = Me.LayoutControl1
        Me.lblDisplayK.TabIndex = 70
        '
        'lblASIPowerK
        '
        Me.lblASIPowerK.Location = New System.Drawing.Point(916, 429)
        Me.lblASIPowerK.Name = "lblASIPowerK"
        Me.lblASIPowerK.Size = New System.Drawing.Size(129, 13)
        Me.lblASIPowerK.StyleController = Me.LayoutControl1
        Me.lblASIPowerK.TabIndex = 69
        '
        'chkExpertMode
        '
        Me.chkExpertMode.Location = New System.Drawing.Point(923, 39)
        Me.chkExpertMode.MaximumSize = New System.Drawing.Size(16, 0)
        Me.chkExpertMode.Name = "chkExpertMode"
        Me.chkExpertMode.Properties.Caption = ""
        Me.chkExpertMode.Size = New System.Drawing.Size(16, 19)
        Me.chkExpertMode.StyleController = Me.LayoutControl1
        Me.chkExpertMode.TabIndex = 68
        '
        'txeReserveModulesSpace
        '
        Me.txeReserveModulesSpace.Enabled = False
        Me.txeReserveModulesSpace.Location = New System.Drawing.Point(838, 411)
        Me.txeReserveModulesSpace.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeReserveModulesSpace.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeReserveModulesSpace.Name = "txeReserveModulesSpace"
        Me.txeReserveModulesSpace.Size = New System.Drawing.Size(50, 20)
        Me.txeReserveModulesSpace.StyleController = Me.LayoutControl1
        Me.txeReserveModulesSpace.TabIndex = 67
        Me.txeReserveModulesSpace.TabStop = False
        '
        'txeSpecialControllerCount
        '
        Me.txeSpecialControllerCount.Location = New System.Drawing.Point(337, 39)
        Me.txeSpecialControllerCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeSpecialControllerCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeSpecialControllerCount.Name = "txeSpecialControllerCount"
        Me.txeSpecialControllerCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSpecialControllerCount.Properties.Appearance.Options.UseFont = True
        Me.txeSpecialControllerCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSpecialControllerCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSpecialControllerCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSpecialControllerCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSpecialControllerCount.Properties.ReadOnly = True
        Me.txeSpecialControllerCount.Size = New System.Drawing.Size(50, 20)
        Me.txeSpecialControllerCount.StyleController = Me.LayoutControl1
        Me.txeSpecialControllerCount.TabIndex = 66
        Me.txeSpecialControllerCount.TabStop = False
        '
        'txeSpecialControllerMinCount
        '
        Me.txeSpecialControllerMinCount.Location = New System.Drawing.Point(160, 39)
        Me.txeSpecialControllerMinCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeSpecialControllerMinCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeSpecialControllerMinCount.Name = "txeSpecialControllerMinCount"
        Me.txeSpecialControllerMinCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSpecialControllerMinCount.Properties.Appearance.Options.UseFont = True
        Me.txeSpecialControllerMinCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSpecialControllerMinCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSpecialControllerMinCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSpecialControllerMinCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSpecialControllerMinCount.Properties.ReadOnly = True
        Me.txeSpecialControllerMinCount.Size = New System.Drawing.Size(50, 20)
        Me.txeSpecialControllerMinCount.StyleController = Me.LayoutControl1
        Me.txeSpecialControllerMinCount.TabIndex = 65
        Me.txeSpecialControllerMinCount.TabStop = False
        '
        'lblCable
        '
        Me.lblCable.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblCable.Appearance.Options.UseFont = True
        Me.lblCable.Location = New System.Drawing.Point(778, 342)
        Me.lblCable.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblCable.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblCable.Name = "lblCable"
        Me.lblCable.Size = New System.Drawing.Size(24, 18)
        Me.lblCable.StyleController = Me.LayoutControl1
        Me.lblCable.TabIndex = 63
        Me.lblCable.Text = "0"
        '
        'lblSwitchingPowerSupply
        '
        Me.lblSwitchingPowerSupply.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblSwitchingPowerSupply.Appearance.Options.UseFont = True
        Me.lblSwitchingPowerSupply.Location = New System.Drawing.Point(778, 290)
        Me.lblSwitchingPowerSupply.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblSwitchingPowerSupply.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblSwitchingPowerSupply.Name = "lblSwitchingPowerSupply"
        Me.lblSwitchingPowerSupply.Size = New System.Drawing.Size(24, 18)
        Me.lblSwitchingPowerSupply.StyleController = Me.LayoutControl1
        Me.lblSwitchingPowerSupply.TabIndex = 62
        Me.lblSwitchingPowerSupply.Text = "0"
        '
        'lblRelay
        '
        Me.lblRelay.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblRelay.Appearance.Options.UseFont = True
        Me.lblRelay.Location = New System.Drawing.Point(778, 264)
        Me.lblRelay.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblRelay.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblRelay.Name = "lblRelay"
        Me.lblRelay.Size = New System.Drawing.Size(24, 18)
        Me.lblRelay.StyleController = Me.LayoutControl1
        Me.lblRelay.TabIndex = 61
        Me.lblRelay.Text = "0"
        '
        'lblRepeater
        '
        Me.lblRepeater.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblRepeater.Appearance.Options.UseFont = True
        Me.lblRepeater.Location = New System.Drawing.Point(778, 238)
        Me.lblRepeater.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblRepeater.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblRepeater.Name = "lblRepeater"
        Me.lblRepeater.Size = New System.Drawing.Size(24, 18)
        Me.lblRepeater.StyleController = Me.LayoutControl1
        Me.lblRepeater.TabIndex = 60
        Me.lblRepeater.Text = "0"
        '
        'lblController
        '
        Me.lblController.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblController.Appearance.Options.UseFont = True
        Me.lblController.Location = New System.Drawing.Point(778, 212)
        Me.lblController.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblController.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblController.Name = "lblController"
        Me.lblController.Size = New System.Drawing.Size(24, 18)
        Me.lblController.StyleController = Me.LayoutControl1
        Me.lblController.TabIndex = 59
        Me.lblController.Text = "0"
        '
        'lblDisplays
        '
        Me.lblDisplays.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblDisplays.Appearance.Options.UseFont = True
        Me.lblDisplays.Location = New System.Drawing.Point(778, 186)
        Me.lblDisplays.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblDisplays.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblDisplays.Name = "lblDisplays"
        Me.lblDisplays.Size = New System.Drawing.Size(24, 18)
        Me.lblDisplays.StyleController = Me.LayoutControl1
        Me.lblDisplays.TabIndex = 58
        Me.lblDisplays.Text = "0"
        '
        'lblASIPowerSupply
        '
        Me.lblASIPowerSupply.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!)
        Me.lblASIPowerSupply.Appearance.Options.UseFont = True
        Me.lblASIPowerSupply.Location = New System.Drawing.Point(778, 316)
        Me.lblASIPowerSupply.MaximumSize = New System.Drawing.Size(24, 18)
        Me.lblASIPowerSupply.MinimumSize = New System.Drawing.Size(24, 18)
        Me.lblASIPowerSupply.Name = "lblASIPowerSupply"
        Me.lblASIPowerSupply.Size = New System.Drawing.Size(24, 18)
        Me.lblASIPowerSupply.StyleController = Me.LayoutControl1
        Me.lblASIPowerSupply.TabIndex = 57
        Me.lblASIPowerSupply.Text = "0"
        '
        'lblSelectedControlBox
        '
        Me.lblSelectedControlBox.Appearance.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Bold)
        Me.lblSelectedControlBox.Appearance.Options.UseFont = True
        Me.lblSelectedControlBox.Appearance.Options.UseTextOptions = True
        Me.lblSelectedControlBox.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblSelectedControlBox.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblSelectedControlBox.Location = New System.Drawing.Point(24, 158)
        Me.lblSelectedControlBox.MinimumSize = New System.Drawing.Size(0, 24)
        Me.lblSelectedControlBox.Name = "lblSelectedControlBox"
        Me.lblSelectedControlBox.Size = New System.Drawing.Size(778, 24)
        Me.lblSelectedControlBox.StyleController = Me.LayoutControl1
        Me.lblSelectedControlBox.TabIndex = 56
        '
        'btnDeleteCable
        '
        Me.btnDeleteCable.Enabled = False
        Me.btnDeleteCable.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteCable.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteCable.Location = New System.Drawing.Point(752, 342)
        Me.btnDeleteCable.MaximumSize = New System.Drawing.Size(24, 0)
        Me.btnDeleteCable.Name = "btnDeleteCable"
        Me.btnDeleteCable.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteCable.StyleController = Me.LayoutControl1
        Me.btnDeleteCable.TabIndex = 48
        '
        'btnDeleteSwitchingPowerSupply
        '
        Me.btnDeleteSwitchingPowerSupply.Enabled = False
        Me.btnDeleteSwitchingPowerSupply.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteSwitchingPowerSupply.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteSwitchingPowerSupply.Location = New System.Drawing.Point(752, 290)
        Me.btnDeleteSwitchingPowerSupply.MaximumSize = New System.Drawing.Size(24, 0)
        Me.btnDeleteSwitchingPowerSupply.Name = "btnDeleteSwitchingPowerSupply"
        Me.btnDeleteSwitchingPowerSupply.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteSwitchingPowerSupply.StyleController = Me.LayoutControl1
        Me.btnDeleteSwitchingPowerSupply.TabIndex = 47
        '
        'btnDeleteRelay
        '
        Me.btnDeleteRelay.Enabled = False
        Me.btnDeleteRelay.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteRelay.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteRelay.Location = New System.Drawing.Point(752, 264)
        Me.btnDeleteRelay.MaximumSize = New System.Drawing.Size(24, 0)
        Me.btnDeleteRelay.Name = "btnDeleteRelay"
        Me.btnDeleteRelay.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteRelay.StyleController = Me.LayoutControl1
        Me.btnDeleteRelay.TabIndex = 46
        '
        'btnDeleteController
        '
        Me.btnDeleteController.Enabled = False
        Me.btnDeleteController.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteController.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteController.Location = New System.Drawing.Point(752, 212)
        Me.btnDeleteController.MaximumSize = New System.Drawing.Size(24, 0)
        Me.btnDeleteController.Name = "btnDeleteController"
        Me.btnDeleteController.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteController.StyleController = Me.LayoutControl1
        Me.btnDeleteController.TabIndex = 45
        '
        'btnDeleteRepeater
        '
        Me.btnDeleteRepeater.Enabled = False
        Me.btnDeleteRepeater.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteRepeater.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteRepeater.Location = New System.Drawing.Point(752, 238)
        Me.btnDeleteRepeater.MaximumSize = New System.Drawing.Size(24, 0)
        Me.btnDeleteRepeater.Name = "btnDeleteRepeater"
        Me.btnDeleteRepeater.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteRepeater.StyleController = Me.LayoutControl1
        Me.btnDeleteRepeater.TabIndex = 44
        '
        'btnDeleteDisplays
        '
        Me.btnDeleteDisplays.Enabled = False
        Me.btnDeleteDisplays.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteDisplays.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteDisplays.Location = New System.Drawing.Point(752, 186)
        Me.btnDeleteDisplays.MaximumSize = New System.Drawing.Size(24, 0)
        Me.btnDeleteDisplays.Name = "btnDeleteDisplays"
        Me.btnDeleteDisplays.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteDisplays.StyleController = Me.LayoutControl1
        Me.btnDeleteDisplays.TabIndex = 43
        '
        'btnDeleteASIPowerSupply
        '
        Me.btnDeleteASIPowerSupply.Enabled = False
        Me.btnDeleteASIPowerSupply.ImageOptions.Image = My.Resources.Resources.minus
        Me.btnDeleteASIPowerSupply.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnDeleteASIPowerSupply.Location = New System.Drawing.Point(752, 316)
        Me.btnDeleteASIPowerSupply.MaximumSize = New System.Drawing.Size(22, 0)
        Me.btnDeleteASIPowerSupply.Name = "btnDeleteASIPowerSupply"
        Me.btnDeleteASIPowerSupply.Size = New System.Drawing.Size(22, 22)
        Me.btnDeleteASIPowerSupply.StyleController = Me.LayoutControl1
        Me.btnDeleteASIPowerSupply.TabIndex = 42
        '
        'lblRepeaterK
        '
        Me.lblRepeaterK.Location = New System.Drawing.Point(916, 514)
        Me.lblRepeaterK.Name = "lblRepeaterK"
        Me.lblRepeaterK.Size = New System.Drawing.Size(129, 13)
        Me.lblRepeaterK.StyleController = Me.LayoutControl1
        Me.lblRepeaterK.TabIndex = 41
        '
        'lblTotalK
        '
        Me.lblTotalK.Location = New System.Drawing.Point(916, 531)
        Me.lblTotalK.Name = "lblTotalK"
        Me.lblTotalK.Size = New System.Drawing.Size(129, 13)
        Me.lblTotalK.StyleController = Me.LayoutControl1
        Me.lblTotalK.TabIndex = 40
        '
        'lblSpecialControlBox
        '
        Me.lblSpecialControlBox.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSpecialControlBox.Appearance.Options.UseFont = True
        Me.lblSpecialControlBox.Location = New System.Drawing.Point(916, 632)
        Me.lblSpecialControlBox.Name = "lblSpecialControlBox"
        Me.lblSpecialControlBox.Size = New System.Drawing.Size(129, 13)
        Me.lblSpecialControlBox.StyleController = Me.LayoutControl1
        Me.lblSpecialControlBox.TabIndex = 39
        '
        'btnAddCable
        '
        Me.btnAddCable.Enabled = False
        Me.btnAddCable.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddCable.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddCable.Location = New System.Drawing.Point(726, 342)
        Me.btnAddCable.Name = "btnAddCable"
        Me.btnAddCable.Size = New System.Drawing.Size(22, 22)
        Me.btnAddCable.StyleController = Me.LayoutControl1
        Me.btnAddCable.TabIndex = 21
        '
        'btnAddRelay
        '
        Me.btnAddRelay.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddRelay.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddRelay.Location = New System.Drawing.Point(726, 264)
        Me.btnAddRelay.Name = "btnAddRelay"
        Me.btnAddRelay.Size = New System.Drawing.Size(22, 22)
        Me.btnAddRelay.StyleController = Me.LayoutControl1
        Me.btnAddRelay.TabIndex = 15
        '
        'btnAddRepeater
        '
        Me.btnAddRepeater.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddRepeater.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddRepeater.Location = New System.Drawing.Point(726, 238)
        Me.btnAddRepeater.Name = "btnAddRepeater"
        Me.btnAddRepeater.Size = New System.Drawing.Size(22, 22)
        Me.btnAddRepeater.StyleController = Me.LayoutControl1
        Me.btnAddRepeater.TabIndex = 12
        '
        'btnAddASIPowerSupply
        '
        Me.btnAddASIPowerSupply.Enabled = False
        Me.btnAddASIPowerSupply.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddASIPowerSupply.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddASIPowerSupply.Location = New System.Drawing.Point(726, 316)
        Me.btnAddASIPowerSupply.MaximumSize = New System.Drawing.Size(22, 0)
        Me.btnAddASIPowerSupply.Name = "btnAddASIPowerSupply"
        Me.btnAddASIPowerSupply.Size = New System.Drawing.Size(22, 22)
        Me.btnAddASIPowerSupply.StyleController = Me.LayoutControl1
        Me.btnAddASIPowerSupply.TabIndex = 3
        '
        'btnAddDisplays
        '
        Me.btnAddDisplays.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddDisplays.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddDisplays.Location = New System.Drawing.Point(726, 186)
        Me.btnAddDisplays.Name = "btnAddDisplays"
        Me.btnAddDisplays.Size = New System.Drawing.Size(22, 22)
        Me.btnAddDisplays.StyleController = Me.LayoutControl1
        Me.btnAddDisplays.TabIndex = 6
        '
        'btnAddSwitchingPowerSupply
        '
        Me.btnAddSwitchingPowerSupply.Enabled = False
        Me.btnAddSwitchingPowerSupply.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddSwitchingPowerSupply.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddSwitchingPowerSupply.Location = New System.Drawing.Point(726, 290)
        Me.btnAddSwitchingPowerSupply.Name = "btnAddSwitchingPowerSupply"
        Me.btnAddSwitchingPowerSupply.Size = New System.Drawing.Size(22, 22)
        Me.btnAddSwitchingPowerSupply.StyleController = Me.LayoutControl1
        Me.btnAddSwitchingPowerSupply.TabIndex = 18
        '
        'btnAddController
        '
        Me.btnAddController.ImageOptions.Image = My.Resources.Resources.plus
        Me.btnAddController.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnAddController.Location = New System.Drawing.Point(726, 212)
        Me.btnAddController.Name = "btnAddController"
        Me.btnAddController.Size = New System.Drawing.Size(22, 22)
        Me.btnAddController.StyleController = Me.LayoutControl1
        Me.btnAddController.TabIndex = 9
        '
        'tcControlBoxes
        '
        Me.tcControlBoxes.AllowDrop = True
        Me.tcControlBoxes.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tcControlBoxes.Appearance.Options.UseBackColor = True
        Me.tcControlBoxes.Location = New System.Drawing.Point(24, 447)
        Me.tcControlBoxes.Name = "tcControlBoxes"
        Me.tcControlBoxes.Size = New System.Drawing.Size(864, 276)
        Me.tcControlBoxes.TabIndex = 30
        Me.tcControlBoxes.Visible = False
        '
        'lueCable
        '
        Me.lueCable.Enabled = False
        Me.lueCable.Location = New System.Drawing.Point(144, 342)
        Me.lueCable.Name = "lueCable"
        Me.lueCable.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueCable.Properties.BestFitRowCount = 3
        Me.lueCable.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueCable.Properties.ShowFooter = False
        Me.lueCable.Properties.ShowHeader = False
        Me.lueCable.Properties.ShowLines = False
        Me.lueCable.Size = New System.Drawing.Size(554, 20)
        Me.lueCable.StyleController = Me.LayoutControl1
        Me.lueCable.TabIndex = 19
        '
        'lblSwitchK
        '
        Me.lblSwitchK.Location = New System.Drawing.Point(916, 480)
        Me.lblSwitchK.Name = "lblSwitchK"
        Me.lblSwitchK.Size = New System.Drawing.Size(129, 13)
        Me.lblSwitchK.StyleController = Me.LayoutControl1
        Me.lblSwitchK.TabIndex = 28
        '
        'lblRelayK
        '
        Me.lblRelayK.Location = New System.Drawing.Point(916, 497)
        Me.lblRelayK.Name = "lblRelayK"
        Me.lblRelayK.Size = New System.Drawing.Size(129, 13)
        Me.lblRelayK.StyleController = Me.LayoutControl1
        Me.lblRelayK.TabIndex = 27
        '
        'lblControlK
        '
        Me.lblControlK.Location = New System.Drawing.Point(916, 463)
        Me.lblControlK.Name = "lblControlK"
        Me.lblControlK.Size = New System.Drawing.Size(129, 13)
        Me.lblControlK.StyleController = Me.LayoutControl1
        Me.lblControlK.TabIndex = 26
        '
        'btnDeleteControlBox
        '
        Me.btnDeleteControlBox.Appearance.Options.UseTextOptions = True
        Me.btnDeleteControlBox.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnDeleteControlBox.Enabled = False
        Me.btnDeleteControlBox.ImageOptions.Image = My.Resources.Resources.delete_controlbox
        Me.btnDeleteControlBox.Location = New System.Drawing.Point(172, 411)
        Me.btnDeleteControlBox.MinimumSize = New System.Drawing.Size(0, 24)
        Me.btnDeleteControlBox.Name = "btnDeleteControlBox"
        Me.btnDeleteControlBox.Size = New System.Drawing.Size(252, 24)
        Me.btnDeleteControlBox.StyleController = Me.LayoutControl1
        Me.btnDeleteControlBox.TabIndex = 25
        Me.btnDeleteControlBox.Text = "delete controlbox"
        '
        'btnAddControlBox
        '
        Me.btnAddControlBox.Appearance.Options.UseTextOptions = True
        Me.btnAddControlBox.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnAddControlBox.ImageOptions.Image = My.Resources.Resources.new_controlbox
        Me.btnAddControlBox.Location = New System.Drawing.Point(24, 411)
        Me.btnAddControlBox.MinimumSize = New System.Drawing.Size(0, 24)
        Me.btnAddControlBox.Name = "btnAddControlBox"
        Me.btnAddControlBox.Size = New System.Drawing.Size(144, 24)
        Me.btnAddControlBox.StyleController = Me.LayoutControl1
        Me.btnAddControlBox.TabIndex = 23
        Me.btnAddControlBox.Text = "add controlbox"
        '
        'txeRepeaterCount
        '
        Me.txeRepeaterCount.EditValue = "1"
        Me.txeRepeaterCount.Location = New System.Drawing.Point(702, 238)
        Me.txeRepeaterCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeRepeaterCount.Name = "txeRepeaterCount"
        Me.txeRepeaterCount.Size = New System.Drawing.Size(20, 20)
        Me.txeRepeaterCount.StyleController = Me.LayoutControl1
        Me.txeRepeaterCount.TabIndex = 11
        '
        'txeCableCount
        '
        Me.txeCableCount.EditValue = "1"
        Me.txeCableCount.Enabled = False
        Me.txeCableCount.Location = New System.Drawing.Point(702, 342)
        Me.txeCableCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeCableCount.Name = "txeCableCount"
        Me.txeCableCount.Size = New System.Drawing.Size(20, 20)
        Me.txeCableCount.StyleController = Me.LayoutControl1
        Me.txeCableCount.TabIndex = 20
        '
        'txeRelayCount
        '
        Me.txeRelayCount.EditValue = "1"
        Me.txeRelayCount.Location = New System.Drawing.Point(702, 264)
        Me.txeRelayCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeRelayCount.Name = "txeRelayCount"
        Me.txeRelayCount.Size = New System.Drawing.Size(20, 20)
        Me.txeRelayCount.StyleController = Me.LayoutControl1
        Me.txeRelayCount.TabIndex = 14
        '
        'lueRelay
        '
        Me.lueRelay.Location = New System.Drawing.Point(144, 264)
        Me.lueRelay.Name = "lueRelay"
        Me.lueRelay.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueRelay.Properties.BestFitRowCount = 3
        Me.lueRelay.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueRelay.Properties.ShowFooter = False
        Me.lueRelay.Properties.ShowHeader = False
        Me.lueRelay.Properties.ShowLines = False
        Me.lueRelay.Size = New System.Drawing.Size(554, 20)
        Me.lueRelay.StyleController = Me.LayoutControl1
        Me.lueRelay.TabIndex = 13
        '
        'lueRepeater
        '
        Me.lueRepeater.Location = New System.Drawing.Point(144, 238)
        Me.lueRepeater.Name = "lueRepeater"
        Me.lueRepeater.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueRepeater.Properties.BestFitRowCount = 3
        Me.lueRepeater.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueRepeater.Properties.ShowFooter = False
        Me.lueRepeater.Properties.ShowHeader = False
        Me.lueRepeater.Properties.ShowLines = False
        Me.lueRepeater.Size = New System.Drawing.Size(554, 20)
        Me.lueRepeater.StyleController = Me.LayoutControl1
        Me.lueRepeater.TabIndex = 10
        '
        'txeSwitchingPowerSupplyCount
        '
        Me.txeSwitchingPowerSupplyCount.EditValue = "1"
        Me.txeSwitchingPowerSupplyCount.Enabled = False
        Me.txeSwitchingPowerSupplyCount.Location = New System.Drawing.Point(702, 290)
        Me.txeSwitchingPowerSupplyCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeSwitchingPowerSupplyCount.Name = "txeSwitchingPowerSupplyCount"
        Me.txeSwitchingPowerSupplyCount.Size = New System.Drawing.Size(20, 20)
        Me.txeSwitchingPowerSupplyCount.StyleController = Me.LayoutControl1
        Me.txeSwitchingPowerSupplyCount.TabIndex = 17
        '
        'txeDisplaysCount
        '
        Me.txeDisplaysCount.EditValue = "1"
        Me.txeDisplaysCount.Location = New System.Drawing.Point(702, 186)
        Me.txeDisplaysCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeDisplaysCount.Name = "txeDisplaysCount"
        Me.txeDisplaysCount.Size = New System.Drawing.Size(20, 20)
        Me.txeDisplaysCount.StyleController = Me.LayoutControl1
        Me.txeDisplaysCount.TabIndex = 5
        '
        'lueDisplays
        '
        Me.lueDisplays.Location = New System.Drawing.Point(144, 186)
        Me.lueDisplays.Name = "lueDisplays"
        Me.lueDisplays.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueDisplays.Properties.BestFitRowCount = 3
        Me.lueDisplays.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueDisplays.Properties.ShowFooter = False
        Me.lueDisplays.Properties.ShowHeader = False
        Me.lueDisplays.Properties.ShowLines = False
        Me.lueDisplays.Size = New System.Drawing.Size(554, 20)
        Me.lueDisplays.StyleController = Me.LayoutControl1
        Me.lueDisplays.TabIndex = 4
        '
        'txeControllerCount
        '
        Me.txeControllerCount.EditValue = "1"
        Me.txeControllerCount.Location = New System.Drawing.Point(702, 212)
        Me.txeControllerCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeControllerCount.Name = "txeControllerCount"
        Me.txeControllerCount.Size = New System.Drawing.Size(20, 20)
        Me.txeControllerCount.StyleController = Me.LayoutControl1
        Me.txeControllerCount.TabIndex = 8
        '
        'lueSwitchingPowerSupply
        '
        Me.lueSwitchingPowerSupply.Location = New System.Drawing.Point(144, 290)
        Me.lueSwitchingPowerSupply.Name = "lueSwitchingPowerSupply"
        Me.lueSwitchingPowerSupply.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueSwitchingPowerSupply.Properties.BestFitRowCount = 3
        Me.lueSwitchingPowerSupply.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueSwitchingPowerSupply.Properties.ShowFooter = False
        Me.lueSwitchingPowerSupply.Properties.ShowHeader = False
        Me.lueSwitchingPowerSupply.Properties.ShowLines = False
        Me.lueSwitchingPowerSupply.Size = New System.Drawing.Size(554, 20)
        Me.lueSwitchingPowerSupply.StyleController = Me.LayoutControl1
        Me.lueSwitchingPowerSupply.TabIndex = 16
        '
        'txeASIPowerSupplyCount
        '
        Me.txeASIPowerSupplyCount.EditValue = "1"
        Me.txeASIPowerSupplyCount.Enabled = False
        Me.txeASIPowerSupplyCount.Location = New System.Drawing.Point(702, 316)
        Me.txeASIPowerSupplyCount.MaximumSize = New System.Drawing.Size(24, 0)
        Me.txeASIPowerSupplyCount.Name = "txeASIPowerSupplyCount"
        Me.txeASIPowerSupplyCount.Size = New System.Drawing.Size(20, 20)
        Me.txeASIPowerSupplyCount.StyleController = Me.LayoutControl1
        Me.txeASIPowerSupplyCount.TabIndex = 2
        '
        'lueController
        '
        Me.lueController.Location = New System.Drawing.Point(144, 212)
        Me.lueController.Name = "lueController"
        Me.lueController.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueController.Properties.BestFitRowCount = 3
        Me.lueController.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueController.Properties.ShowFooter = False
        Me.lueController.Properties.ShowHeader = False
        Me.lueController.Properties.ShowLines = False
        Me.lueController.Size = New System.Drawing.Size(554, 20)
        Me.lueController.StyleController = Me.LayoutControl1
        Me.lueController.TabIndex = 7
        '
        'lueASiPowerSupply
        '
        Me.lueASiPowerSupply.Location = New System.Drawing.Point(144, 316)
        Me.lueASiPowerSupply.Name = "lueASiPowerSupply"
        Me.lueASiPowerSupply.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFit
        Me.lueASiPowerSupply.Properties.BestFitRowCount = 3
        Me.lueASiPowerSupply.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.lueASiPowerSupply.Properties.ShowFooter = False
        Me.lueASiPowerSupply.Properties.ShowHeader = False
        Me.lueASiPowerSupply.Properties.ShowLines = False
        Me.lueASiPowerSupply.Size = New System.Drawing.Size(554, 20)
        Me.lueASiPowerSupply.StyleController = Me.LayoutControl1
        Me.lueASiPowerSupply.TabIndex = 1
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lgSpecialControlBoxItems, Me.lcgSpecialControlBoxes, Me.lcgSpecialControlBoxInfo, Me.lcgSpecialSystemInfo})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1082, 747)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lgSpecialControlBoxItems
        '
        Me.lgSpecialControlBoxItems.CustomizationFormText = "LayoutControlGroup2"
        Me.lgSpecialControlBoxItems.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciController, Me.lciRepeater, Me.lciRelay, Me.lciSwitchingPowerSupply, Me.lciCable, Me.lciControllerLabel, Me.lciRepeaterLabel, Me.lciRelayLabel, Me.lciSwitchingPowerSupplyLabel, Me.lciCableLabel, Me.lcideleteController, Me.lciaddRepeater, Me.lcideleteRepeater, Me.lciaddRelay, Me.lcideleteRelay, Me.lciaddSwitchingPowerSupply, Me.lcideleteSwitchingPowerSupply, Me.lciaddCable, Me.lcideleteCable, Me.lciSelectedControlxBox, Me.lciaddController, Me.lciControllerCount, Me.lciRepeaterCount, Me.lciRelayCount, Me.lciSwitchingPowerSupplyCount, Me.lciCableCount, Me.lciDisplays, Me.lciDisplaysCount, Me.lciaddDisplays, Me.lcideleteDisplays, Me.lciDisplaysLabel, Me.lciASIPowerSupply, Me.lciASIPowerSupplyCount, Me.lciaddASiPowerSupply, Me.lcideleteASIPowerSupply, Me.lciASIPowerSupplyLabel, Me.lciProductImage})
        Me.lgSpecialControlBoxItems.Location = New System.Drawing.Point(0, 115)
        Me.lgSpecialControlBoxItems.Name = "lgSpecialControlBoxItems"
        Me.lgSpecialControlBoxItems.Size = New System.Drawing.Size(1062, 253)
        '
        'lciController
        '
        Me.lciController.Control = Me.lueController
        Me.lciController.CustomizationFormText = "lciController"
        Me.lciController.Location = New System.Drawing.Point(0, 54)
        Me.lciController.Name = "lciController"
        Me.lciController.Size = New System.Drawing.Size(678, 26)
        Me.lciController.Tag = "translate"
        Me.lciController.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciRepeater
        '
        Me.lciRepeater.Control = Me.lueRepeater
        Me.lciRepeater.CustomizationFormText = "lciRepeater"
        Me.lciRepeater.Location = New System.Drawing.Point(0, 80)
        Me.lciRepeater.Name = "lciRepeater"
        Me.lciRepeater.Size = New System.Drawing.Size(678, 26)
        Me.lciRepeater.Tag = "translate"
        Me.lciRepeater.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciRelay
        '
        Me.lciRelay.Control = Me.lueRelay
        Me.lciRelay.CustomizationFormText = "lciRelay"
        Me.lciRelay.Location = New System.Drawing.Point(0, 106)
        Me.lciRelay.Name = "lciRelay"
        Me.lciRelay.Size = New System.Drawing.Size(678, 26)
        Me.lciRelay.Tag = "translate"
        Me.lciRelay.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciSwitchingPowerSupply
        '
        Me.lciSwitchingPowerSupply.Control = Me.lueSwitchingPowerSupply
        Me.lciSwitchingPowerSupply.CustomizationFormText = "lciSwitchingPowerSupply"
        Me.lciSwitchingPowerSupply.Location = New System.Drawing.Point(0, 132)
        Me.lciSwitchingPowerSupply.Name = "lciSwitchingPowerSupply"
        Me.lciSwitchingPowerSupply.Size = New System.Drawing.Size(678, 26)
        Me.lciSwitchingPowerSupply.Tag = "translate"
        Me.lciSwitchingPowerSupply.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciCable
        '
        Me.lciCable.Control = Me.lueCable
        Me.lciCable.CustomizationFormText = "lciCable"
        Me.lciCable.Location = New System.Drawing.Point(0, 184)
        Me.lciCable.Name = "lciCable"
        Me.lciCable.Size = New System.Drawing.Size(678, 26)
        Me.lciCable.Tag = "translate"
        Me.lciCable.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciControllerLabel
        '
        Me.lciControllerLabel.Control = Me.lblController
        Me.lciControllerLabel.CustomizationFormText = "lciControllerLabel"
        Me.lciControllerLabel.Location = New System.Drawing.Point(754, 54)
        Me.lciControllerLabel.Name = "lciControllerLabel"
        Me.lciControllerLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciControllerLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControllerLabel.TextVisible = False
        '
        'lciRepeaterLabel
        '
        Me.lciRepeaterLabel.Control = Me.lblRepeater
        Me.lciRepeaterLabel.CustomizationFormText = "lciRepeaterLabel"
        Me.lciRepeaterLabel.Location = New System.Drawing.Point(754, 80)
        Me.lciRepeaterLabel.Name = "lciRepeaterLabel"
        Me.lciRepeaterLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciRepeaterLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRepeaterLabel.TextVisible = False
        '
        'lciRelayLabel
        '
        Me.lciRelayLabel.Control = Me.lblRelay
        Me.lciRelayLabel.CustomizationFormText = "lciRelayLabel"
        Me.lciRelayLabel.Location = New System.Drawing.Point(754, 106)
        Me.lciRelayLabel.Name = "lciRelayLabel"
        Me.lciRelayLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciRelayLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRelayLabel.TextVisible = False
        '
        'lciSwitchingPowerSupplyLabel
        '
        Me.lciSwitchingPowerSupplyLabel.Control = Me.lblSwitchingPowerSupply
        Me.lciSwitchingPowerSupplyLabel.CustomizationFormText = "lciSwitchingPowerSupplyLabel"
        Me.lciSwitchingPowerSupplyLabel.Location = New System.Drawing.Point(754, 132)
        Me.lciSwitchingPowerSupplyLabel.Name = "lciSwitchingPowerSupplyLabel"
        Me.lciSwitchingPowerSupplyLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciSwitchingPowerSupplyLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSwitchingPowerSupplyLabel.TextVisible = False
        '
        'lciCableLabel
        '
        Me.lciCableLabel.Control = Me.lblCable
        Me.lciCableLabel.CustomizationFormText = "lciCableLabel"
        Me.lciCableLabel.Location = New System.Drawing.Point(754, 184)
        Me.lciCableLabel.Name = "lciCableLabel"
        Me.lciCableLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciCableLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCableLabel.TextVisible = False
        '
        'lcideleteController
        '
        Me.lcideleteController.Control = Me.btnDeleteController
        Me.lcideleteController.CustomizationFormText = "LayoutControlItem11"
        Me.lcideleteController.Location = New System.Drawing.Point(728, 54)
        Me.lcideleteController.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteController.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteController.Name = "lcideleteController"
        Me.lcideleteController.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteController.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteController.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteController.TextVisible = False
        '
        'lciaddRepeater
        '
        Me.lciaddRepeater.Control = Me.btnAddRepeater
        Me.lciaddRepeater.CustomizationFormText = "LayoutControlItem5"
        Me.lciaddRepeater.Location = New System.Drawing.Point(702, 80)
        Me.lciaddRepeater.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddRepeater.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddRepeater.Name = "lciaddRepeater"
        Me.lciaddRepeater.Size = New System.Drawing.Size(26, 26)
        Me.lciaddRepeater.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddRepeater.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddRepeater.TextVisible = False
        '
        'lcideleteRepeater
        '
        Me.lcideleteRepeater.Control = Me.btnDeleteRepeater
        Me.lcideleteRepeater.CustomizationFormText = "LayoutControlItem10"
        Me.lcideleteRepeater.Location = New System.Drawing.Point(728, 80)
        Me.lcideleteRepeater.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteRepeater.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteRepeater.Name = "lcideleteRepeater"
        Me.lcideleteRepeater.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteRepeater.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteRepeater.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteRepeater.TextVisible = False
        '
        'lciaddRelay
        '
        Me.lciaddRelay.Control = Me.btnAddRelay
        Me.lciaddRelay.CustomizationFormText = "LayoutControlItem6"
        Me.lciaddRelay.Location = New System.Drawing.Point(702, 106)
        Me.lciaddRelay.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddRelay.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddRelay.Name = "lciaddRelay"
        Me.lciaddRelay.Size = New System.Drawing.Size(26, 26)
        Me.lciaddRelay.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddRelay.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddRelay.TextVisible = False
        '
        'lcideleteRelay
        '
        Me.lcideleteRelay.Control = Me.btnDeleteRelay
        Me.lcideleteRelay.CustomizationFormText = "LayoutControlItem12"
        Me.lcideleteRelay.Location = New System.Drawing.Point(728, 106)
        Me.lcideleteRelay.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteRelay.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteRelay.Name = "lcideleteRelay"
        Me.lcideleteRelay.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteRelay.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteRelay.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteRelay.TextVisible = False
        '
        'lciaddSwitchingPowerSupply
        '
        Me.lciaddSwitchingPowerSupply.Control = Me.btnAddSwitchingPowerSupply
        Me.lciaddSwitchingPowerSupply.CustomizationFormText = "lciaddSwitchingPowerSupply"
        Me.lciaddSwitchingPowerSupply.Location = New System.Drawing.Point(702, 132)
        Me.lciaddSwitchingPowerSupply.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddSwitchingPowerSupply.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddSwitchingPowerSupply.Name = "lciaddSwitchingPowerSupply"
        Me.lciaddSwitchingPowerSupply.Size = New System.Drawing.Size(26, 26)
        Me.lciaddSwitchingPowerSupply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddSwitchingPowerSupply.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddSwitchingPowerSupply.TextVisible = False
        '
        'lcideleteSwitchingPowerSupply
        '
        Me.lcideleteSwitchingPowerSupply.Control = Me.btnDeleteSwitchingPowerSupply
        Me.lcideleteSwitchingPowerSupply.CustomizationFormText = "lcideleteSwitchingPowerSupply"
        Me.lcideleteSwitchingPowerSupply.Location = New System.Drawing.Point(728, 132)
        Me.lcideleteSwitchingPowerSupply.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteSwitchingPowerSupply.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteSwitchingPowerSupply.Name = "lcideleteSwitchingPowerSupply"
        Me.lcideleteSwitchingPowerSupply.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteSwitchingPowerSupply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteSwitchingPowerSupply.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteSwitchingPowerSupply.TextVisible = False
        '
        'lciaddCable
        '
        Me.lciaddCable.Control = Me.btnAddCable
        Me.lciaddCable.CustomizationFormText = "lciaddCable"
        Me.lciaddCable.Location = New System.Drawing.Point(702, 184)
        Me.lciaddCable.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddCable.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddCable.Name = "lciaddCable"
        Me.lciaddCable.Size = New System.Drawing.Size(26, 26)
        Me.lciaddCable.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddCable.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddCable.TextVisible = False
        '
        'lcideleteCable
        '
        Me.lcideleteCable.Control = Me.btnDeleteCable
        Me.lcideleteCable.CustomizationFormText = "lcideleteCable"
        Me.lcideleteCable.Location = New System.Drawing.Point(728, 184)
        Me.lcideleteCable.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteCable.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteCable.Name = "lcideleteCable"
        Me.lcideleteCable.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteCable.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteCable.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteCable.TextVisible = False
        '
        'lciSelectedControlxBox
        '
        Me.lciSelectedControlxBox.Control = Me.lblSelectedControlBox
        Me.lciSelectedControlxBox.CustomizationFormText = "lciSelectedControlxBox"
        Me.lciSelectedControlxBox.Location = New System.Drawing.Point(0, 0)
        Me.lciSelectedControlxBox.Name = "lciSelectedControlxBox"
        Me.lciSelectedControlxBox.Size = New System.Drawing.Size(782, 28)
        Me.lciSelectedControlxBox.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSelectedControlxBox.TextVisible = False
        '
        'lciaddController
        '
        Me.lciaddController.Control = Me.btnAddController
        Me.lciaddController.CustomizationFormText = "LayoutControlItem2"
        Me.lciaddController.Location = New System.Drawing.Point(702, 54)
        Me.lciaddController.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddController.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddController.Name = "lciaddController"
        Me.lciaddController.Size = New System.Drawing.Size(26, 26)
        Me.lciaddController.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddController.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddController.TextVisible = False
        '
        'lciControllerCount
        '
        Me.lciControllerCount.Control = Me.txeControllerCount
        Me.lciControllerCount.CustomizationFormText = "lciControllerCount"
        Me.lciControllerCount.Location = New System.Drawing.Point(678, 54)
        Me.lciControllerCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciControllerCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciControllerCount.Name = "lciControllerCount"
        Me.lciControllerCount.Size = New System.Drawing.Size(24, 26)
        Me.lciControllerCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControllerCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControllerCount.TextVisible = False
        '
        'lciRepeaterCount
        '
        Me.lciRepeaterCount.Control = Me.txeRepeaterCount
        Me.lciRepeaterCount.CustomizationFormText = "lciRepeaterCount"
        Me.lciRepeaterCount.Location = New System.Drawing.Point(678, 80)
        Me.lciRepeaterCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciRepeaterCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciRepeaterCount.Name = "lciRepeaterCount"
        Me.lciRepeaterCount.Size = New System.Drawing.Size(24, 26)
        Me.lciRepeaterCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRepeaterCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRepeaterCount.TextVisible = False
        '
        'lciRelayCount
        '
        Me.lciRelayCount.Control = Me.txeRelayCount
        Me.lciRelayCount.CustomizationFormText = "lciRelayCount"
        Me.lciRelayCount.Location = New System.Drawing.Point(678, 106)
        Me.lciRelayCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciRelayCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciRelayCount.Name = "lciRelayCount"
        Me.lciRelayCount.Size = New System.Drawing.Size(24, 26)
        Me.lciRelayCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRelayCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRelayCount.TextVisible = False
        '
        'lciSwitchingPowerSupplyCount
        '
        Me.lciSwitchingPowerSupplyCount.Control = Me.txeSwitchingPowerSupplyCount
        Me.lciSwitchingPowerSupplyCount.CustomizationFormText = "lciSwitchingPowerSupplyCount"
        Me.lciSwitchingPowerSupplyCount.Location = New System.Drawing.Point(678, 132)
        Me.lciSwitchingPowerSupplyCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciSwitchingPowerSupplyCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciSwitchingPowerSupplyCount.Name = "lciSwitchingPowerSupplyCount"
        Me.lciSwitchingPowerSupplyCount.Size = New System.Drawing.Size(24, 26)
        Me.lciSwitchingPowerSupplyCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSwitchingPowerSupplyCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSwitchingPowerSupplyCount.TextVisible = False
        '
        'lciCableCount
        '
        Me.lciCableCount.Control = Me.txeCableCount
        Me.lciCableCount.CustomizationFormText = "lciCableCount"
        Me.lciCableCount.Location = New System.Drawing.Point(678, 184)
        Me.lciCableCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciCableCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciCableCount.Name = "lciCableCount"
        Me.lciCableCount.Size = New System.Drawing.Size(24, 26)
        Me.lciCableCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCableCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCableCount.TextVisible = False
        '
        'lciDisplays
        '
        Me.lciDisplays.Control = Me.lueDisplays
        Me.lciDisplays.CustomizationFormText = "lciDisplays"
        Me.lciDisplays.Location = New System.Drawing.Point(0, 28)
        Me.lciDisplays.Name = "lciDisplays"
        Me.lciDisplays.Size = New System.Drawing.Size(678, 26)
        Me.lciDisplays.Tag = "translate"
        Me.lciDisplays.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciDisplaysCount
        '
        Me.lciDisplaysCount.Control = Me.txeDisplaysCount
        Me.lciDisplaysCount.CustomizationFormText = "txeDisplaysCount"
        Me.lciDisplaysCount.Location = New System.Drawing.Point(678, 28)
        Me.lciDisplaysCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciDisplaysCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciDisplaysCount.Name = "lciDisplaysCount"
        Me.lciDisplaysCount.Size = New System.Drawing.Size(24, 26)
        Me.lciDisplaysCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDisplaysCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDisplaysCount.TextVisible = False
        '
        'lciaddDisplays
        '
        Me.lciaddDisplays.Control = Me.btnAddDisplays
        Me.lciaddDisplays.CustomizationFormText = "LayoutControlItem4"
        Me.lciaddDisplays.Location = New System.Drawing.Point(702, 28)
        Me.lciaddDisplays.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddDisplays.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddDisplays.Name = "lciaddDisplays"
        Me.lciaddDisplays.Size = New System.Drawing.Size(26, 26)
        Me.lciaddDisplays.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddDisplays.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddDisplays.TextVisible = False
        '
        'lcideleteDisplays
        '
        Me.lcideleteDisplays.Control = Me.btnDeleteDisplays
        Me.lcideleteDisplays.CustomizationFormText = "LayoutControlItem9"
        Me.lcideleteDisplays.Location = New System.Drawing.Point(728, 28)
        Me.lcideleteDisplays.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteDisplays.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteDisplays.Name = "lcideleteDisplays"
        Me.lcideleteDisplays.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteDisplays.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteDisplays.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteDisplays.TextVisible = False
        '
        'lciDisplaysLabel
        '
        Me.lciDisplaysLabel.Control = Me.lblDisplays
        Me.lciDisplaysLabel.CustomizationFormText = "lciDisplaysLabel"
        Me.lciDisplaysLabel.Location = New System.Drawing.Point(754, 28)
        Me.lciDisplaysLabel.Name = "lciDisplaysLabel"
        Me.lciDisplaysLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciDisplaysLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDisplaysLabel.TextVisible = False
        '
        'lciASIPowerSupply
        '
        Me.lciASIPowerSupply.Control = Me.lueASiPowerSupply
        Me.lciASIPowerSupply.CustomizationFormText = "lciASIPowerSupply"
        Me.lciASIPowerSupply.Location = New System.Drawing.Point(0, 158)
        Me.lciASIPowerSupply.Name = "lciASIPowerSupply"
        Me.lciASIPowerSupply.Size = New System.Drawing.Size(678, 26)
        Me.lciASIPowerSupply.Tag = "translate"
        Me.lciASIPowerSupply.TextSize = New System.Drawing.Size(117, 13)
        '
        'lciASIPowerSupplyCount
        '
        Me.lciASIPowerSupplyCount.Control = Me.txeASIPowerSupplyCount
        Me.lciASIPowerSupplyCount.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lciASIPowerSupplyCount.CustomizationFormText = "lciASIPowerSupplyCount"
        Me.lciASIPowerSupplyCount.Location = New System.Drawing.Point(678, 158)
        Me.lciASIPowerSupplyCount.MaxSize = New System.Drawing.Size(24, 0)
        Me.lciASIPowerSupplyCount.MinSize = New System.Drawing.Size(24, 24)
        Me.lciASIPowerSupplyCount.Name = "lciASIPowerSupplyCount"
        Me.lciASIPowerSupplyCount.Size = New System.Drawing.Size(24, 26)
        Me.lciASIPowerSupplyCount.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciASIPowerSupplyCount.TextSize = New System.Drawing.Size(0, 0)
        Me.lciASIPowerSupplyCount.TextVisible = False
        '
        'lciaddASiPowerSupply
        '
        Me.lciaddASiPowerSupply.Control = Me.btnAddASIPowerSupply
        Me.lciaddASiPowerSupply.CustomizationFormText = "lciaddASiPowerSupply"
        Me.lciaddASiPowerSupply.Location = New System.Drawing.Point(702, 158)
        Me.lciaddASiPowerSupply.MaxSize = New System.Drawing.Size(26, 26)
        Me.lciaddASiPowerSupply.MinSize = New System.Drawing.Size(26, 26)
        Me.lciaddASiPowerSupply.Name = "lciaddASiPowerSupply"
        Me.lciaddASiPowerSupply.Size = New System.Drawing.Size(26, 26)
        Me.lciaddASiPowerSupply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciaddASiPowerSupply.TextSize = New System.Drawing.Size(0, 0)
        Me.lciaddASiPowerSupply.TextVisible = False
        '
        'lcideleteASIPowerSupply
        '
        Me.lcideleteASIPowerSupply.Control = Me.btnDeleteASIPowerSupply
        Me.lcideleteASIPowerSupply.CustomizationFormText = "lcideleteASIPowerSupply"
        Me.lcideleteASIPowerSupply.Location = New System.Drawing.Point(728, 158)
        Me.lcideleteASIPowerSupply.MaxSize = New System.Drawing.Size(26, 26)
        Me.lcideleteASIPowerSupply.MinSize = New System.Drawing.Size(26, 26)
        Me.lcideleteASIPowerSupply.Name = "lcideleteASIPowerSupply"
        Me.lcideleteASIPowerSupply.Size = New System.Drawing.Size(26, 26)
        Me.lcideleteASIPowerSupply.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lcideleteASIPowerSupply.TextSize = New System.Drawing.Size(0, 0)
        Me.lcideleteASIPowerSupply.TextVisible = False
        '
        'lciASIPowerSupplyLabel
        '
        Me.lciASIPowerSupplyLabel.Control = Me.lblASIPowerSupply
        Me.lciASIPowerSupplyLabel.CustomizationFormText = "lciASIPowerSupplyLabel"
        Me.lciASIPowerSupplyLabel.Location = New System.Drawing.Point(754, 158)
        Me.lciASIPowerSupplyLabel.Name = "lciASIPowerSupplyLabel"
        Me.lciASIPowerSupplyLabel.Size = New System.Drawing.Size(28, 26)
        Me.lciASIPowerSupplyLabel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciASIPowerSupplyLabel.TextVisible = False
        '
        'lciProductImage
        '
        Me.lciProductImage.AppearanceItemCaption.Options.UseTextOptions = True
        Me.lciProductImage.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lciProductImage.Control = Me.pbxProductImage
        Me.lciProductImage.CustomizationFormText = "lcipProductImage"
        Me.lciProductImage.Location = New System.Drawing.Point(782, 0)
        Me.lciProductImage.MaxSize = New System.Drawing.Size(256, 0)
        Me.lciProductImage.MinSize = New System.Drawing.Size(256, 40)
        Me.lciProductImage.Name = "lciProductImage"
        Me.lciProductImage.Size = New System.Drawing.Size(256, 210)
        Me.lciProductImage.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciProductImage.TextLocation = DevExpress.Utils.Locations.Top
        Me.lciProductImage.TextSize = New System.Drawing.Size(0, 0)
        Me.lciProductImage.TextVisible = False
        '
        'lcgSpecialControlBoxes
        '
        Me.lcgSpecialControlBoxes.CustomizationFormText = "LayoutControlGroup3"
        Me.lcgSpecialControlBoxes.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciControlBoxes, Me.lciUpdate, Me.lciDelete, Me.EmptySpaceItem7, Me.lciReserveModulesSpace, Me.EmptySpaceItem2, Me.lciDummyCalculateBox})
        Me.lcgSpecialControlBoxes.Location = New System.Drawing.Point(0, 368)
        Me.lcgSpecialControlBoxes.Name = "lcgSpecialControlBoxes"
        Me.lcgSpecialControlBoxes.Size = New System.Drawing.Size(892, 359)
        '
        'lciControlBoxes
        '
        Me.lciControlBoxes.Control = Me.tcControlBoxes
        Me.lciControlBoxes.CustomizationFormText = "lciControlBoxes"
        Me.lciControlBoxes.Location = New System.Drawing.Point(0, 36)
        Me.lciControlBoxes.MinSize = New System.Drawing.Size(48, 24)
        Me.lciControlBoxes.Name = "lciControlBoxes"
        Me.lciControlBoxes.Size = New System.Drawing.Size(868, 280)
        Me.lciControlBoxes.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlBoxes.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControlBoxes.TextVisible = False
        Me.lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciUpdate
        '
        Me.lciUpdate.BestFitWeight = 33
        Me.lciUpdate.Control = Me.btnAddControlBox
        Me.lciUpdate.CustomizationFormText = "lciUpdate"
        Me.lciUpdate.Location = New System.Drawing.Point(0, 0)
        Me.lciUpdate.MaxSize = New System.Drawing.Size(148, 26)
        Me.lciUpdate.MinSize = New System.Drawing.Size(148, 26)
        Me.lciUpdate.Name = "lciUpdate"
        Me.lciUpdate.Size = New System.Drawing.Size(148, 26)
        Me.lciUpdate.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciUpdate.TextSize = New System.Drawing.Size(0, 0)
        Me.lciUpdate.TextVisible = False
        '
        'lciDelete
        '
        Me.lciDelete.BestFitWeight = 33
        Me.lciDelete.Control = Me.btnDeleteControlBox
        Me.lciDelete.CustomizationFormText = "lciDelete"
        Me.lciDelete.Location = New System.Drawing.Point(148, 0)
        Me.lciDelete.MaxSize = New System.Drawing.Size(256, 26)
        Me.lciDelete.MinSize = New System.Drawing.Size(256, 26)
        Me.lciDelete.Name = "lciDelete"
        Me.lciDelete.Size = New System.Drawing.Size(256, 26)
        Me.lciDelete.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDelete.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDelete.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(1, 10)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(868, 10)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciReserveModulesSpace
        '
        Me.lciReserveModulesSpace.AppearanceItemCaption.Options.UseTextOptions = True
        Me.lciReserveModulesSpace.AppearanceItemCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lciReserveModulesSpace.Control = Me.txeReserveModulesSpace
        Me.lciReserveModulesSpace.CustomizationFormText = "lciReserveModulesSpace"
        Me.lciReserveModulesSpace.Location = New System.Drawing.Point(694, 0)
        Me.lciReserveModulesSpace.Name = "lciReserveModulesSpace"
        Me.lciReserveModulesSpace.Size = New System.Drawing.Size(174, 26)
        Me.lciReserveModulesSpace.TextSize = New System.Drawing.Size(117, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(582, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(112, 26)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciDummyCalculateBox
        '
        Me.lciDummyCalculateBox.Control = Me.btnDummyCalculateBox
        Me.lciDummyCalculateBox.CustomizationFormText = "LayoutControlItem1"
        Me.lciDummyCalculateBox.Location = New System.Drawing.Point(404, 0)
        Me.lciDummyCalculateBox.Name = "lciDummyCalculateBox"
        Me.lciDummyCalculateBox.Size = New System.Drawing.Size(178, 26)
        Me.lciDummyCalculateBox.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDummyCalculateBox.TextVisible = True
        '
        'lcgSpecialControlBoxInfo
        '
        Me.lcgSpecialControlBoxInfo.CustomizationFormText = "lgSpecialControlBoxInfo"
        Me.lcgSpecialControlBoxInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem5, Me.lciControlK, Me.lciSwitchK, Me.lciRelayK, Me.lciRepeaterK, Me.lciTotalK, Me.EmptySpaceItem4, Me.lciSpecialControlBox, Me.EmptySpaceItem3, Me.EmptySpaceItem8, Me.lciASIPowerK, Me.lciDisplayK})
        Me.lcgSpecialControlBoxInfo.Location = New System.Drawing.Point(892, 368)
        Me.lcgSpecialControlBoxInfo.Name = "lcgSpecialControlBoxInfo"
        Me.lcgSpecialControlBoxInfo.Size = New System.Drawing.Size(170, 359)
        Me.lcgSpecialControlBoxInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(133, 18)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciControlK
        '
        Me.lciControlK.Control = Me.lblControlK
        Me.lciControlK.CustomizationFormText = "lciControlK"
        Me.lciControlK.Location = New System.Drawing.Point(0, 52)
        Me.lciControlK.Name = "lciControlK"
        Me.lciControlK.Size = New System.Drawing.Size(133, 17)
        Me.lciControlK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControlK.TextVisible = False
        '
        'lciSwitchK
        '
        Me.lciSwitchK.Control = Me.lblSwitchK
        Me.lciSwitchK.CustomizationFormText = "lciSwitchK"
        Me.lciSwitchK.Location = New System.Drawing.Point(0, 69)
        Me.lciSwitchK.Name = "lciSwitchK"
        Me.lciSwitchK.Size = New System.Drawing.Size(133, 17)
        Me.lciSwitchK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSwitchK.TextVisible = False
        '
        'lciRelayK
        '
        Me.lciRelayK.Control = Me.lblRelayK
        Me.lciRelayK.CustomizationFormText = "lciRelayK"
        Me.lciRelayK.Location = New System.Drawing.Point(0, 86)
        Me.lciRelayK.Name = "lciRelayK"
        Me.lciRelayK.Size = New System.Drawing.Size(133, 17)
        Me.lciRelayK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRelayK.TextVisible = False
        '
        'lciRepeaterK
        '
        Me.lciRepeaterK.Control = Me.lblRepeaterK
        Me.lciRepeaterK.CustomizationFormText = "lciRepeaterK"
        Me.lciRepeaterK.Location = New System.Drawing.Point(0, 103)
        Me.lciRepeaterK.Name = "lciRepeaterK"
        Me.lciRepeaterK.Size = New System.Drawing.Size(133, 17)
        Me.lciRepeaterK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRepeaterK.TextVisible = False
        '
        'lciTotalK
        '
        Me.lciTotalK.Control = Me.lblTotalK
        Me.lciTotalK.CustomizationFormText = "lciTotalK"
        Me.lciTotalK.Location = New System.Drawing.Point(0, 120)
        Me.lciTotalK.Name = "lciTotalK"
        Me.lciTotalK.Size = New System.Drawing.Size(133, 17)
        Me.lciTotalK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTotalK.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 137)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(133, 84)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSpecialControlBox
        '
        Me.lciSpecialControlBox.Control = Me.lblSpecialControlBox
        Me.lciSpecialControlBox.CustomizationFormText = "lciSpecialControlBox"
        Me.lciSpecialControlBox.Location = New System.Drawing.Point(0, 221)
        Me.lciSpecialControlBox.Name = "lciSpecialControlBox"
        Me.lciSpecialControlBox.Size = New System.Drawing.Size(133, 17)
        Me.lciSpecialControlBox.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSpecialControlBox.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 238)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(133, 78)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(133, 0)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(13, 316)
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciASIPowerK
        '
        Me.lciASIPowerK.Control = Me.lblASIPowerK
        Me.lciASIPowerK.CustomizationFormText = "lciASIPowerK"
        Me.lciASIPowerK.Location = New System.Drawing.Point(0, 18)
        Me.lciASIPowerK.Name = "lciASIPowerK"
        Me.lciASIPowerK.Size = New System.Drawing.Size(133, 17)
        Me.lciASIPowerK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciASIPowerK.TextVisible = False
        '
        'lciDisplayK
        '
        Me.lciDisplayK.Control = Me.lblDisplayK
        Me.lciDisplayK.CustomizationFormText = "lciDisplayK"
        Me.lciDisplayK.Location = New System.Drawing.Point(0, 35)
        Me.lciDisplayK.Name = "lciDisplayK"
        Me.lciDisplayK.Size = New System.Drawing.Size(133, 17)
        Me.lciDisplayK.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDisplayK.TextVisible = False
        '
        'lcgSpecialSystemInfo
        '
        Me.lcgSpecialSystemInfo.CustomizationFormText = "lcgSpecialSystemInfo"
        Me.lcgSpecialSystemInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSpecialControllerMinCount, Me.lciSpecialControllerCount, Me.lciExpertMode, Me.EmptySpaceItem6, Me.lciSlaves, Me.EmptySpaceItem9})
        Me.lcgSpecialSystemInfo.Location = New System.Drawing.Point(0, 0)
        Me.lcgSpecialSystemInfo.Name = "lcgSpecialSystemInfo"
        Me.lcgSpecialSystemInfo.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.lcgSpecialSystemInfo.Size = New System.Drawing.Size(1062, 115)
        '
        'lciSpecialControllerMinCount
        '
        Me.lciSpecialControllerMinCount.Control = Me.txeSpecialControllerMinCount
        Me.lciSpecialControllerMinCount.CustomizationFormText = "lciControllerMinCount"
        Me.lciSpecialControllerMinCount.Location = New System.Drawing.Point(0, 0)
        Me.lciSpecialControllerMinCount.Name = "lciSpecialControllerMinCount"
        Me.lciSpecialControllerMinCount.Size = New System.Drawing.Size(194, 30)
        Me.lciSpecialControllerMinCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciSpecialControllerMinCount.TextSize = New System.Drawing.Size(135, 26)
        Me.lciSpecialControllerMinCount.TextToControlDistance = 5
        '
        'lciSpecialControllerCount
        '
        Me.lciSpecialControllerCount.Control = Me.txeSpecialControllerCount
        Me.lciSpecialControllerCount.CustomizationFormText = "lciSpecialControllerCount"
        Me.lciSpecialControllerCount.Location = New System.Drawing.Point(194, 0)
        Me.lciSpecialControllerCount.Name = "lciSpecialControllerCount"
        Me.lciSpecialControllerCount.Size = New System.Drawing.Size(177, 30)
        Me.lciSpecialControllerCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciSpecialControllerCount.TextSize = New System.Drawing.Size(118, 13)
        Me.lciSpecialControllerCount.TextToControlDistance = 5
        '
        'lciExpertMode
        '
        Me.lciExpertMode.Control = Me.chkExpertMode
        Me.lciExpertMode.CustomizationFormText = "lciExpertMode"
        Me.lciExpertMode.Location = New System.Drawing.Point(903, 0)
        Me.lciExpertMode.Name = "lciExpertMode"
        Me.lciExpertMode.Size = New System.Drawing.Size(143, 30)
        Me.lciExpertMode.TextLocation = DevExpress.Utils.Locations.Left
        Me.lciExpertMode.TextSize = New System.Drawing.Size(117, 13)
        Me.lciExpertMode.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(470, 0)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(433, 30)
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciSlaves
        '
        Me.lciSlaves.Control = Me.txeSlavesCount
        Me.lciSlaves.CustomizationFormText = "lciSlaves"
        Me.lciSlaves.Location = New System.Drawing.Point(371, 0)
        Me.lciSlaves.Name = "lciSlaves"
        Me.lciSlaves.Size = New System.Drawing.Size(99, 30)
        Me.lciSlaves.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciSlaves.TextSize = New System.Drawing.Size(40, 13)
        Me.lciSlaves.TextToControlDistance = 5
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(0, 30)
        Me.EmptySpaceItem9.MaxSize = New System.Drawing.Size(0, 50)
        Me.EmptySpaceItem9.MinSize = New System.Drawing.Size(104, 50)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(1046, 50)
        Me.EmptySpaceItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciControllerAdd
        '
        Me.lciControllerAdd.CustomizationFormText = "lciControllerAdd"
        Me.lciControllerAdd.Location = New System.Drawing.Point(333, 24)
        Me.lciControllerAdd.Name = "lciControllerAdd"
        Me.lciControllerAdd.Size = New System.Drawing.Size(104, 24)
        Me.lciControllerAdd.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControllerAdd.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 232)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(648, 229)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(558, 236)
        Me.XtraTabPage1.Text = "XtraTabPage1"
        '
        'SimpleLabelItem1
        '
        Me.SimpleLabelItem1.AllowHotTrack = False
        Me.SimpleLabelItem1.CustomizationFormText = "LabelSimpleLabelItem1"
        Me.SimpleLabelItem1.Location = New System.Drawing.Point(420, 0)
        Me.SimpleLabelItem1.Name = "SimpleLabelItem1"
        Me.SimpleLabelItem1.Size = New System.Drawing.Size(138, 26)
        Me.SimpleLabelItem1.TextSize = New System.Drawing.Size(134, 13)
        '
        'SpecialControlBoxesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "SpecialControlBoxesPanel"
        Me.Size = New System.Drawing.Size(1082, 747)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.pbxProductImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSlavesCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkExpertMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeReserveModulesSpace.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSpecialControllerCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSpecialControllerMinCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcControlBoxes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueCable.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeRepeaterCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCableCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeRelayCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueRelay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueRepeater.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSwitchingPowerSupplyCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeDisplaysCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueDisplays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeControllerCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueSwitchingPowerSupply.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeASIPowerSupplyCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueController.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueASiPowerSupply.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lgSpecialControlBoxItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRepeater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSwitchingPowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRepeaterLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRelayLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSwitchingPowerSupplyLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCableLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddRepeater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteRepeater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddRelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteRelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddSwitchingPowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteSwitchingPowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSelectedControlxBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddController, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRepeaterCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRelayCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSwitchingPowerSupplyCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCableCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDisplays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDisplaysCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddDisplays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteDisplays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDisplaysLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciASIPowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciASIPowerSupplyCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciaddASiPowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcideleteASIPowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciASIPowerSupplyLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProductImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSpecialControlBoxes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlBoxes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciReserveModulesSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDummyCalculateBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSpecialControlBoxInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSwitchK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRelayK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRepeaterK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTotalK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSpecialControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciASIPowerK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDisplayK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSpecialSystemInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSpecialControllerMinCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSpecialControllerCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExpertMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleLabelItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
