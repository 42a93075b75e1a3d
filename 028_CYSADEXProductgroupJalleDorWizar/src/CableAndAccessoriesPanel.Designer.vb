<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CableAndAccessoriesPanel
    Inherits CYSADEX.Productgroup.JalleDor.Wizards.AbstractSubPanel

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
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CableAndAccessoriesPanel))
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem8 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.txeSlavesCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeControllerCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeControllerMinCount = New DevExpress.XtraEditors.TextEdit()
        Me.txeSumLightSwitches = New DevExpress.XtraEditors.TextEdit()
        Me.txeSumRelay = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMModulesSD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMCModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEMModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountASEPModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.picAdditionalASEMCModulesInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeAdditionalASEPModules = New DevExpress.XtraEditors.TextEdit()
        Me.chkTPRemoteSoftware = New DevExpress.XtraEditors.CheckEdit()
        Me.picTPRemoteSoftwareInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picRepeaterCount = New DevExpress.XtraEditors.PictureEdit()
        Me.lblCableLengthUnit = New DevExpress.XtraEditors.LabelControl()
        Me.picAddressDevicesInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picAdapterShrinkSleevesInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picAdapterEndSleevesInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picLightSwitchesInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picDistributorsInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeAddressDevices = New DevExpress.XtraEditors.TextEdit()
        Me.txeAdapterShrinkSleeves = New DevExpress.XtraEditors.TextEdit()
        Me.txeAdapterEndSleeves = New DevExpress.XtraEditors.TextEdit()
        Me.txeLightSwitches = New DevExpress.XtraEditors.TextEdit()
        Me.txeDistributors = New DevExpress.XtraEditors.TextEdit()
        Me.picCableLengthInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeCableLength = New DevExpress.XtraEditors.TextEdit()
        Me.txeCountRepeater = New DevExpress.XtraEditors.TextEdit()
        Me.chkInControlBox = New DevExpress.XtraEditors.CheckEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lgRepeater = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.esiRepeaterUnitSpacer = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciCountRepeater = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInControlBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgCable = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciCableLength = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCableLengthInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCableLengthUnit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgAccessories = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciDistributors = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdapterEndSleeves = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdapterShrinkSleeves = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAddressDevices = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDistributorsInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdapterEndSleevesInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdapterShrinkSleevesInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAddressDevicesInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiUnitSpacer = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciTPRemoteSoftwareInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTPRemoteSoftware = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLightSwitches = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLightSwitchesInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdditionalASEPModules = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdditionalASEMCModulesInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSummaryModules = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSumASEPModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMCModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumASEMModulesSD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumRelay = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSumLightSwitches = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSystemInfo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciControllerMinCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControllerCount = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSlaves = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.txeSlavesCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeControllerCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeControllerMinCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSumLightSwitches.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSumRelay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAdditionalASEMCModulesInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAdditionalASEPModules.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTPRemoteSoftware.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTPRemoteSoftwareInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRepeaterCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddressDevicesInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAdapterShrinkSleevesInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAdapterEndSleevesInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLightSwitchesInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDistributorsInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAddressDevices.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAdapterShrinkSleeves.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAdapterEndSleeves.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeLightSwitches.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeDistributors.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCableLengthInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCableLength.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountRepeater.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkInControlBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lgRepeater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiRepeaterUnitSpacer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCountRepeater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCableLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCableLengthInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCableLengthUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDistributors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdapterEndSleeves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdapterShrinkSleeves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAddressDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDistributorsInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdapterEndSleevesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdapterShrinkSleevesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAddressDevicesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiUnitSpacer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTPRemoteSoftwareInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTPRemoteSoftware, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLightSwitches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLightSwitchesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalASEPModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalASEMCModulesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSummaryModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEPModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMCModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumASEMModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumRelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSumLightSwitches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSystemInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerMinCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.txeSlavesCount)
        Me.lcMain.Controls.Add(Me.txeControllerCount)
        Me.lcMain.Controls.Add(Me.txeControllerMinCount)
        Me.lcMain.Controls.Add(Me.txeSumLightSwitches)
        Me.lcMain.Controls.Add(Me.txeSumRelay)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesSD)
        Me.lcMain.Controls.Add(Me.txeCountASEMCModulesFD)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesFD)
        Me.lcMain.Controls.Add(Me.txeCountASEPModulesFD)
        Me.lcMain.Controls.Add(Me.picAdditionalASEMCModulesInfo)
        Me.lcMain.Controls.Add(Me.txeAdditionalASEPModules)
        Me.lcMain.Controls.Add(Me.chkTPRemoteSoftware)
        Me.lcMain.Controls.Add(Me.picTPRemoteSoftwareInfo)
        Me.lcMain.Controls.Add(Me.picRepeaterCount)
        Me.lcMain.Controls.Add(Me.lblCableLengthUnit)
        Me.lcMain.Controls.Add(Me.picAddressDevicesInfo)
        Me.lcMain.Controls.Add(Me.picAdapterShrinkSleevesInfo)
        Me.lcMain.Controls.Add(Me.picAdapterEndSleevesInfo)
        Me.lcMain.Controls.Add(Me.picLightSwitchesInfo)
        Me.lcMain.Controls.Add(Me.picDistributorsInfo)
        Me.lcMain.Controls.Add(Me.txeAddressDevices)
        Me.lcMain.Controls.Add(Me.txeAdapterShrinkSleeves)
        Me.lcMain.Controls.Add(Me.txeAdapterEndSleeves)
        Me.lcMain.Controls.Add(Me.txeLightSwitches)
        Me.lcMain.Controls.Add(Me.txeDistributors)
        Me.lcMain.Controls.Add(Me.picCableLengthInfo)
        Me.lcMain.Controls.Add(Me.txeCableLength)
        Me.lcMain.Controls.Add(Me.txeCountRepeater)
        Me.lcMain.Controls.Add(Me.chkInControlBox)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1152, 332, 634, 720)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1033, 600)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'txeSlavesCount
        '
        Me.txeSlavesCount.Location = New System.Drawing.Point(427, 43)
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
        Me.txeSlavesCount.StyleController = Me.lcMain
        Me.txeSlavesCount.TabIndex = 32
        Me.txeSlavesCount.TabStop = False
        '
        'txeControllerCount
        '
        Me.txeControllerCount.Location = New System.Drawing.Point(328, 43)
        Me.txeControllerCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.Name = "txeControllerCount"
        Me.txeControllerCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeControllerCount.Properties.Appearance.Options.UseFont = True
        Me.txeControllerCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeControllerCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeControllerCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeControllerCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeControllerCount.Properties.ReadOnly = True
        Me.txeControllerCount.Size = New System.Drawing.Size(50, 20)
        Me.txeControllerCount.StyleController = Me.lcMain
        Me.txeControllerCount.TabIndex = 31
        Me.txeControllerCount.TabStop = False
        '
        'txeControllerMinCount
        '
        Me.txeControllerMinCount.Location = New System.Drawing.Point(184, 43)
        Me.txeControllerMinCount.MaximumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.MinimumSize = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.Name = "txeControllerMinCount"
        Me.txeControllerMinCount.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeControllerMinCount.Properties.Appearance.Options.UseFont = True
        Me.txeControllerMinCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txeControllerMinCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeControllerMinCount.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeControllerMinCount.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeControllerMinCount.Properties.ReadOnly = True
        Me.txeControllerMinCount.Size = New System.Drawing.Size(50, 20)
        Me.txeControllerMinCount.StyleController = Me.lcMain
        Me.txeControllerMinCount.TabIndex = 30
        Me.txeControllerMinCount.TabStop = False
        '
        'txeSumLightSwitches
        '
        Me.txeSumLightSwitches.Location = New System.Drawing.Point(805, 91)
        Me.txeSumLightSwitches.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSumLightSwitches.Name = "txeSumLightSwitches"
        Me.txeSumLightSwitches.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSumLightSwitches.Properties.Appearance.Options.UseFont = True
        Me.txeSumLightSwitches.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSumLightSwitches.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSumLightSwitches.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSumLightSwitches.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSumLightSwitches.Properties.ReadOnly = True
        Me.txeSumLightSwitches.Size = New System.Drawing.Size(50, 20)
        Me.txeSumLightSwitches.StyleController = Me.lcMain
        Me.txeSumLightSwitches.TabIndex = 29
        '
        'txeSumRelay
        '
        Me.txeSumRelay.Location = New System.Drawing.Point(805, 67)
        Me.txeSumRelay.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSumRelay.Name = "txeSumRelay"
        Me.txeSumRelay.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeSumRelay.Properties.Appearance.Options.UseFont = True
        Me.txeSumRelay.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSumRelay.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSumRelay.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeSumRelay.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeSumRelay.Properties.ReadOnly = True
        Me.txeSumRelay.Size = New System.Drawing.Size(50, 20)
        Me.txeSumRelay.StyleController = Me.lcMain
        Me.txeSumRelay.TabIndex = 28
        '
        'txeCountASEMModulesSD
        '
        Me.txeCountASEMModulesSD.Location = New System.Drawing.Point(805, 43)
        Me.txeCountASEMModulesSD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesSD.Name = "txeCountASEMModulesSD"
        Me.txeCountASEMModulesSD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMModulesSD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMModulesSD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMModulesSD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMModulesSD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMModulesSD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMModulesSD.Properties.ReadOnly = True
        Me.txeCountASEMModulesSD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMModulesSD.StyleController = Me.lcMain
        Me.txeCountASEMModulesSD.TabIndex = 27
        '
        'txeCountASEMCModulesFD
        '
        Me.txeCountASEMCModulesFD.Location = New System.Drawing.Point(628, 91)
        Me.txeCountASEMCModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMCModulesFD.Name = "txeCountASEMCModulesFD"
        Me.txeCountASEMCModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMCModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMCModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMCModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMCModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMCModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMCModulesFD.Properties.ReadOnly = True
        Me.txeCountASEMCModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMCModulesFD.StyleController = Me.lcMain
        Me.txeCountASEMCModulesFD.TabIndex = 26
        '
        'txeCountASEMModulesFD
        '
        Me.txeCountASEMModulesFD.Location = New System.Drawing.Point(628, 67)
        Me.txeCountASEMModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesFD.Name = "txeCountASEMModulesFD"
        Me.txeCountASEMModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMModulesFD.Properties.ReadOnly = True
        Me.txeCountASEMModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMModulesFD.StyleController = Me.lcMain
        Me.txeCountASEMModulesFD.TabIndex = 25
        '
        'txeCountASEPModulesFD
        '
        Me.txeCountASEPModulesFD.Location = New System.Drawing.Point(628, 43)
        Me.txeCountASEPModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEPModulesFD.Name = "txeCountASEPModulesFD"
        Me.txeCountASEPModulesFD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEPModulesFD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEPModulesFD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEPModulesFD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEPModulesFD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEPModulesFD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEPModulesFD.Properties.ReadOnly = True
        Me.txeCountASEPModulesFD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEPModulesFD.StyleController = Me.lcMain
        Me.txeCountASEPModulesFD.TabIndex = 24
        '
        'picAdditionalASEMCModulesInfo
        '
        Me.picAdditionalASEMCModulesInfo.EditValue = My.Resources.Resources.info
        Me.picAdditionalASEMCModulesInfo.Location = New System.Drawing.Point(271, 323)
        Me.picAdditionalASEMCModulesInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picAdditionalASEMCModulesInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picAdditionalASEMCModulesInfo.Name = "picAdditionalASEMCModulesInfo"
        Me.picAdditionalASEMCModulesInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picAdditionalASEMCModulesInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picAdditionalASEMCModulesInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picAdditionalASEMCModulesInfo.Size = New System.Drawing.Size(20, 20)
        Me.picAdditionalASEMCModulesInfo.StyleController = Me.lcMain
        ToolTipItem1.Appearance.Image = My.Resources.Resources.Leuchttaster
        ToolTipItem1.Appearance.Options.UseImage = True
        ToolTipItem1.Image = My.Resources.Resources.Leuchttaster
        ToolTipItem1.Text = "SuperTooltip"
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.picAdditionalASEMCModulesInfo.SuperTip = SuperToolTip1
        Me.picAdditionalASEMCModulesInfo.TabIndex = 23
        '
        'txeAdditionalASEPModules
        '
        Me.txeAdditionalASEPModules.Location = New System.Drawing.Point(147, 323)
        Me.txeAdditionalASEPModules.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAdditionalASEPModules.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAdditionalASEPModules.Name = "txeAdditionalASEPModules"
        Me.txeAdditionalASEPModules.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAdditionalASEPModules.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAdditionalASEPModules.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAdditionalASEPModules.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAdditionalASEPModules.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAdditionalASEPModules.Size = New System.Drawing.Size(50, 20)
        Me.txeAdditionalASEPModules.StyleController = Me.lcMain
        Me.txeAdditionalASEPModules.TabIndex = 22
        '
        'chkTPRemoteSoftware
        '
        Me.chkTPRemoteSoftware.Location = New System.Drawing.Point(147, 515)
        Me.chkTPRemoteSoftware.Name = "chkTPRemoteSoftware"
        Me.chkTPRemoteSoftware.Properties.Caption = ""
        Me.chkTPRemoteSoftware.Size = New System.Drawing.Size(50, 19)
        Me.chkTPRemoteSoftware.StyleController = Me.lcMain
        Me.chkTPRemoteSoftware.TabIndex = 21
        '
        'picTPRemoteSoftwareInfo
        '
        Me.picTPRemoteSoftwareInfo.EditValue = CType(resources.GetObject("picTPRemoteSoftwareInfo.EditValue"), Object)
        Me.picTPRemoteSoftwareInfo.Location = New System.Drawing.Point(271, 515)
        Me.picTPRemoteSoftwareInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picTPRemoteSoftwareInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picTPRemoteSoftwareInfo.Name = "picTPRemoteSoftwareInfo"
        Me.picTPRemoteSoftwareInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picTPRemoteSoftwareInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picTPRemoteSoftwareInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picTPRemoteSoftwareInfo.Size = New System.Drawing.Size(20, 20)
        Me.picTPRemoteSoftwareInfo.StyleController = Me.lcMain
        ToolTipItem2.Appearance.Image = My.Resources.Resources.Adressiergeraet
        ToolTipItem2.Appearance.Options.UseImage = True
        ToolTipItem2.Image = My.Resources.Resources.Adressiergeraet
        ToolTipItem2.Text = "SuperTooltip"
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.picTPRemoteSoftwareInfo.SuperTip = SuperToolTip2
        Me.picTPRemoteSoftwareInfo.TabIndex = 20
        '
        'picRepeaterCount
        '
        Me.picRepeaterCount.EditValue = CType(resources.GetObject("picRepeaterCount.EditValue"), Object)
        Me.picRepeaterCount.Location = New System.Drawing.Point(271, 158)
        Me.picRepeaterCount.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picRepeaterCount.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picRepeaterCount.Name = "picRepeaterCount"
        Me.picRepeaterCount.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picRepeaterCount.Properties.Appearance.Options.UseBackColor = True
        Me.picRepeaterCount.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picRepeaterCount.Size = New System.Drawing.Size(20, 20)
        Me.picRepeaterCount.StyleController = Me.lcMain
        ToolTipItem3.Appearance.Image = My.Resources.Resources.Repeater
        ToolTipItem3.Appearance.Options.UseImage = True
        ToolTipItem3.Image = My.Resources.Resources.Repeater
        ToolTipItem3.Text = "SuperTooltip"
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.picRepeaterCount.SuperTip = SuperToolTip3
        Me.picRepeaterCount.TabIndex = 19
        '
        'lblCableLengthUnit
        '
        Me.lblCableLengthUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblCableLengthUnit.Location = New System.Drawing.Point(201, 256)
        Me.lblCableLengthUnit.Name = "lblCableLengthUnit"
        Me.lblCableLengthUnit.Size = New System.Drawing.Size(66, 20)
        Me.lblCableLengthUnit.StyleController = Me.lcMain
        Me.lblCableLengthUnit.TabIndex = 18
        Me.lblCableLengthUnit.Text = "m"
        '
        'picAddressDevicesInfo
        '
        Me.picAddressDevicesInfo.EditValue = CType(resources.GetObject("picAddressDevicesInfo.EditValue"), Object)
        Me.picAddressDevicesInfo.Location = New System.Drawing.Point(271, 483)
        Me.picAddressDevicesInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picAddressDevicesInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picAddressDevicesInfo.Name = "picAddressDevicesInfo"
        Me.picAddressDevicesInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picAddressDevicesInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picAddressDevicesInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picAddressDevicesInfo.Size = New System.Drawing.Size(20, 20)
        Me.picAddressDevicesInfo.StyleController = Me.lcMain
        ToolTipItem4.Appearance.Image = My.Resources.Resources.Adressiergeraet
        ToolTipItem4.Appearance.Options.UseImage = True
        ToolTipItem4.Image = My.Resources.Resources.Adressiergeraet
        ToolTipItem4.Text = "SuperTooltip"
        SuperToolTip4.Items.Add(ToolTipItem4)
        Me.picAddressDevicesInfo.SuperTip = SuperToolTip4
        Me.picAddressDevicesInfo.TabIndex = 17
        '
        'picAdapterShrinkSleevesInfo
        '
        Me.picAdapterShrinkSleevesInfo.EditValue = CType(resources.GetObject("picAdapterShrinkSleevesInfo.EditValue"), Object)
        Me.picAdapterShrinkSleevesInfo.Location = New System.Drawing.Point(271, 451)
        Me.picAdapterShrinkSleevesInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picAdapterShrinkSleevesInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picAdapterShrinkSleevesInfo.Name = "picAdapterShrinkSleevesInfo"
        Me.picAdapterShrinkSleevesInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picAdapterShrinkSleevesInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picAdapterShrinkSleevesInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picAdapterShrinkSleevesInfo.Size = New System.Drawing.Size(20, 20)
        Me.picAdapterShrinkSleevesInfo.StyleController = Me.lcMain
        ToolTipItem5.Appearance.Image = My.Resources.Resources.Schrumpfschlauch
        ToolTipItem5.Appearance.Options.UseImage = True
        ToolTipItem5.Image = My.Resources.Resources.Schrumpfschlauch
        ToolTipItem5.Text = "SuperTooltip"
        SuperToolTip5.Items.Add(ToolTipItem5)
        Me.picAdapterShrinkSleevesInfo.SuperTip = SuperToolTip5
        Me.picAdapterShrinkSleevesInfo.TabIndex = 16
        '
        'picAdapterEndSleevesInfo
        '
        Me.picAdapterEndSleevesInfo.EditValue = CType(resources.GetObject("picAdapterEndSleevesInfo.EditValue"), Object)
        Me.picAdapterEndSleevesInfo.Location = New System.Drawing.Point(271, 419)
        Me.picAdapterEndSleevesInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picAdapterEndSleevesInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picAdapterEndSleevesInfo.Name = "picAdapterEndSleevesInfo"
        Me.picAdapterEndSleevesInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picAdapterEndSleevesInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picAdapterEndSleevesInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picAdapterEndSleevesInfo.Size = New System.Drawing.Size(20, 20)
        Me.picAdapterEndSleevesInfo.StyleController = Me.lcMain
        ToolTipItem6.Appearance.Image = My.Resources.Resources.Endhuelse
        ToolTipItem6.Appearance.Options.UseImage = True
        ToolTipItem6.Image = My.Resources.Resources.Endhuelse
        ToolTipItem6.Text = "SuperTooltip"
        SuperToolTip6.Items.Add(ToolTipItem6)
        Me.picAdapterEndSleevesInfo.SuperTip = SuperToolTip6
        Me.picAdapterEndSleevesInfo.TabIndex = 15
        '
        'picLightSwitchesInfo
        '
        Me.picLightSwitchesInfo.EditValue = CType(resources.GetObject("picLightSwitchesInfo.EditValue"), Object)
        Me.picLightSwitchesInfo.Location = New System.Drawing.Point(271, 355)
        Me.picLightSwitchesInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picLightSwitchesInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picLightSwitchesInfo.Name = "picLightSwitchesInfo"
        Me.picLightSwitchesInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picLightSwitchesInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picLightSwitchesInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picLightSwitchesInfo.Size = New System.Drawing.Size(20, 20)
        Me.picLightSwitchesInfo.StyleController = Me.lcMain
        Me.picLightSwitchesInfo.SuperTip = SuperToolTip1
        Me.picLightSwitchesInfo.TabIndex = 14
        '
        'picDistributorsInfo
        '
        Me.picDistributorsInfo.EditValue = CType(resources.GetObject("picDistributorsInfo.EditValue"), Object)
        Me.picDistributorsInfo.Location = New System.Drawing.Point(271, 387)
        Me.picDistributorsInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picDistributorsInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picDistributorsInfo.Name = "picDistributorsInfo"
        Me.picDistributorsInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picDistributorsInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picDistributorsInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picDistributorsInfo.Size = New System.Drawing.Size(20, 20)
        Me.picDistributorsInfo.StyleController = Me.lcMain
        ToolTipItem7.Appearance.Image = My.Resources.Resources.Flachkabelverteiler
        ToolTipItem7.Appearance.Options.UseImage = True
        ToolTipItem7.Image = My.Resources.Resources.Flachkabelverteiler
        ToolTipItem7.Text = "SuperTooltip"
        SuperToolTip7.Items.Add(ToolTipItem7)
        Me.picDistributorsInfo.SuperTip = SuperToolTip7
        Me.picDistributorsInfo.TabIndex = 13
        '
        'txeAddressDevices
        '
        Me.txeAddressDevices.Location = New System.Drawing.Point(147, 483)
        Me.txeAddressDevices.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAddressDevices.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAddressDevices.Name = "txeAddressDevices"
        Me.txeAddressDevices.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAddressDevices.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAddressDevices.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAddressDevices.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAddressDevices.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAddressDevices.Size = New System.Drawing.Size(50, 20)
        Me.txeAddressDevices.StyleController = Me.lcMain
        Me.txeAddressDevices.TabIndex = 12
        '
        'txeAdapterShrinkSleeves
        '
        Me.txeAdapterShrinkSleeves.Location = New System.Drawing.Point(147, 451)
        Me.txeAdapterShrinkSleeves.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAdapterShrinkSleeves.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAdapterShrinkSleeves.Name = "txeAdapterShrinkSleeves"
        Me.txeAdapterShrinkSleeves.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAdapterShrinkSleeves.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAdapterShrinkSleeves.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAdapterShrinkSleeves.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAdapterShrinkSleeves.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAdapterShrinkSleeves.Size = New System.Drawing.Size(50, 20)
        Me.txeAdapterShrinkSleeves.StyleController = Me.lcMain
        Me.txeAdapterShrinkSleeves.TabIndex = 11
        '
        'txeAdapterEndSleeves
        '
        Me.txeAdapterEndSleeves.Location = New System.Drawing.Point(147, 419)
        Me.txeAdapterEndSleeves.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAdapterEndSleeves.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAdapterEndSleeves.Name = "txeAdapterEndSleeves"
        Me.txeAdapterEndSleeves.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAdapterEndSleeves.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAdapterEndSleeves.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAdapterEndSleeves.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAdapterEndSleeves.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAdapterEndSleeves.Size = New System.Drawing.Size(50, 20)
        Me.txeAdapterEndSleeves.StyleController = Me.lcMain
        Me.txeAdapterEndSleeves.TabIndex = 10
        '
        'txeLightSwitches
        '
        Me.txeLightSwitches.Location = New System.Drawing.Point(147, 355)
        Me.txeLightSwitches.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeLightSwitches.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeLightSwitches.Name = "txeLightSwitches"
        Me.txeLightSwitches.Properties.Appearance.Options.UseTextOptions = True
        Me.txeLightSwitches.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeLightSwitches.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeLightSwitches.Properties.Mask.EditMask = "[0-9]*"
        Me.txeLightSwitches.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeLightSwitches.Size = New System.Drawing.Size(50, 20)
        Me.txeLightSwitches.StyleController = Me.lcMain
        Me.txeLightSwitches.TabIndex = 9
        '
        'txeDistributors
        '
        Me.txeDistributors.Location = New System.Drawing.Point(147, 387)
        Me.txeDistributors.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeDistributors.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeDistributors.Name = "txeDistributors"
        Me.txeDistributors.Properties.Appearance.Options.UseTextOptions = True
        Me.txeDistributors.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeDistributors.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeDistributors.Properties.Mask.EditMask = "[0-9]*"
        Me.txeDistributors.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeDistributors.Size = New System.Drawing.Size(50, 20)
        Me.txeDistributors.StyleController = Me.lcMain
        Me.txeDistributors.TabIndex = 8
        '
        'picCableLengthInfo
        '
        Me.picCableLengthInfo.EditValue = CType(resources.GetObject("picCableLengthInfo.EditValue"), Object)
        Me.picCableLengthInfo.Location = New System.Drawing.Point(271, 256)
        Me.picCableLengthInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picCableLengthInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picCableLengthInfo.Name = "picCableLengthInfo"
        Me.picCableLengthInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picCableLengthInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picCableLengthInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picCableLengthInfo.Size = New System.Drawing.Size(20, 20)
        Me.picCableLengthInfo.StyleController = Me.lcMain
        ToolTipItem8.Appearance.Image = My.Resources.Resources.Kabellaenge
        ToolTipItem8.Appearance.Options.UseImage = True
        ToolTipItem8.Image = My.Resources.Resources.Kabellaenge
        ToolTipItem8.Text = "SuperTooltip"
        SuperToolTip8.Items.Add(ToolTipItem8)
        Me.picCableLengthInfo.SuperTip = SuperToolTip8
        Me.picCableLengthInfo.TabIndex = 7
        '
        'txeCableLength
        '
        Me.txeCableLength.Enabled = False
        Me.txeCableLength.Location = New System.Drawing.Point(147, 256)
        Me.txeCableLength.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCableLength.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeCableLength.Name = "txeCableLength"
        Me.txeCableLength.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCableLength.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCableLength.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeCableLength.Properties.Mask.EditMask = "[0-9]*"
        Me.txeCableLength.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeCableLength.Size = New System.Drawing.Size(50, 20)
        Me.txeCableLength.StyleController = Me.lcMain
        Me.txeCableLength.TabIndex = 6
        '
        'txeCountRepeater
        '
        Me.txeCountRepeater.Location = New System.Drawing.Point(147, 158)
        Me.txeCountRepeater.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountRepeater.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeCountRepeater.Name = "txeCountRepeater"
        Me.txeCountRepeater.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountRepeater.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountRepeater.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeCountRepeater.Properties.Mask.EditMask = "[0-9]*"
        Me.txeCountRepeater.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeCountRepeater.Size = New System.Drawing.Size(50, 20)
        Me.txeCountRepeater.StyleController = Me.lcMain
        Me.txeCountRepeater.TabIndex = 4
        '
        'chkInControlBox
        '
        Me.chkInControlBox.Location = New System.Drawing.Point(147, 190)
        Me.chkInControlBox.Name = "chkInControlBox"
        Me.chkInControlBox.Properties.Caption = ""
        Me.chkInControlBox.Size = New System.Drawing.Size(50, 19)
        Me.chkInControlBox.StyleController = Me.lcMain
        Me.chkInControlBox.TabIndex = 5
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lgRepeater, Me.lcgCable, Me.lcgAccessories, Me.lcgSummaryModules, Me.lcgSystemInfo})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(1033, 600)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lgRepeater
        '
        Me.lgRepeater.CustomizationFormText = "lgRepeater"
        Me.lgRepeater.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.esiRepeaterUnitSpacer, Me.lciCountRepeater, Me.lciInControlBox, Me.LayoutControlItem1})
        Me.lgRepeater.Location = New System.Drawing.Point(0, 115)
        Me.lgRepeater.Name = "lgRepeater"
        Me.lgRepeater.Size = New System.Drawing.Size(1013, 98)
        Me.lgRepeater.Text = "lgRepeater"
        '
        'esiRepeaterUnitSpacer
        '
        Me.esiRepeaterUnitSpacer.AllowHotTrack = False
        Me.esiRepeaterUnitSpacer.CustomizationFormText = "esiRepeaterUnitSpacer"
        Me.esiRepeaterUnitSpacer.Location = New System.Drawing.Point(177, 0)
        Me.esiRepeaterUnitSpacer.MaxSize = New System.Drawing.Size(70, 0)
        Me.esiRepeaterUnitSpacer.MinSize = New System.Drawing.Size(70, 24)
        Me.esiRepeaterUnitSpacer.Name = "esiRepeaterUnitSpacer"
        Me.esiRepeaterUnitSpacer.Size = New System.Drawing.Size(70, 55)
        Me.esiRepeaterUnitSpacer.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiRepeaterUnitSpacer.Text = "esiRepeaterUnitSpacer"
        Me.esiRepeaterUnitSpacer.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciCountRepeater
        '
        Me.lciCountRepeater.Control = Me.txeCountRepeater
        Me.lciCountRepeater.CustomizationFormText = "lciCountRepeater"
        Me.lciCountRepeater.Location = New System.Drawing.Point(0, 0)
        Me.lciCountRepeater.Name = "lciCountRepeater"
        Me.lciCountRepeater.Size = New System.Drawing.Size(177, 32)
        Me.lciCountRepeater.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciCountRepeater.Text = "lciCountRepeater"
        Me.lciCountRepeater.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciInControlBox
        '
        Me.lciInControlBox.Control = Me.chkInControlBox
        Me.lciInControlBox.CustomizationFormText = "lciInControlBox"
        Me.lciInControlBox.Location = New System.Drawing.Point(0, 32)
        Me.lciInControlBox.Name = "lciInControlBox"
        Me.lciInControlBox.Size = New System.Drawing.Size(177, 23)
        Me.lciInControlBox.Text = "lciInControlBox"
        Me.lciInControlBox.TextSize = New System.Drawing.Size(120, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.picRepeaterCount
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(247, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(742, 55)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'lcgCable
        '
        Me.lcgCable.CustomizationFormText = "lcgCable"
        Me.lcgCable.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciCableLength, Me.lciCableLengthInfo, Me.lciCableLengthUnit})
        Me.lcgCable.Location = New System.Drawing.Point(0, 213)
        Me.lcgCable.Name = "lcgCable"
        Me.lcgCable.Size = New System.Drawing.Size(1013, 67)
        Me.lcgCable.Text = "lcgCable"
        '
        'lciCableLength
        '
        Me.lciCableLength.Control = Me.txeCableLength
        Me.lciCableLength.CustomizationFormText = "lciCableLength"
        Me.lciCableLength.Location = New System.Drawing.Point(0, 0)
        Me.lciCableLength.Name = "lciCableLength"
        Me.lciCableLength.Size = New System.Drawing.Size(177, 24)
        Me.lciCableLength.Text = "lciCableLength"
        Me.lciCableLength.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciCableLengthInfo
        '
        Me.lciCableLengthInfo.Control = Me.picCableLengthInfo
        Me.lciCableLengthInfo.CustomizationFormText = "lciCableLengthInfo"
        Me.lciCableLengthInfo.Location = New System.Drawing.Point(247, 0)
        Me.lciCableLengthInfo.Name = "lciCableLengthInfo"
        Me.lciCableLengthInfo.Size = New System.Drawing.Size(742, 24)
        Me.lciCableLengthInfo.Text = "lciCableLengthInfo"
        Me.lciCableLengthInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCableLengthInfo.TextToControlDistance = 0
        Me.lciCableLengthInfo.TextVisible = False
        '
        'lciCableLengthUnit
        '
        Me.lciCableLengthUnit.Control = Me.lblCableLengthUnit
        Me.lciCableLengthUnit.CustomizationFormText = "lciCableLengthUnit"
        Me.lciCableLengthUnit.Location = New System.Drawing.Point(177, 0)
        Me.lciCableLengthUnit.MaxSize = New System.Drawing.Size(70, 0)
        Me.lciCableLengthUnit.MinSize = New System.Drawing.Size(70, 17)
        Me.lciCableLengthUnit.Name = "lciCableLengthUnit"
        Me.lciCableLengthUnit.Size = New System.Drawing.Size(70, 24)
        Me.lciCableLengthUnit.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCableLengthUnit.Text = "lciCableLengthUnit"
        Me.lciCableLengthUnit.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCableLengthUnit.TextToControlDistance = 0
        Me.lciCableLengthUnit.TextVisible = False
        '
        'lcgAccessories
        '
        Me.lcgAccessories.CustomizationFormText = "lcgAccessories"
        Me.lcgAccessories.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciDistributors, Me.lciAdapterEndSleeves, Me.lciAdapterShrinkSleeves, Me.lciAddressDevices, Me.lciDistributorsInfo, Me.lciAdapterEndSleevesInfo, Me.lciAdapterShrinkSleevesInfo, Me.lciAddressDevicesInfo, Me.esiUnitSpacer, Me.lciTPRemoteSoftwareInfo, Me.lciTPRemoteSoftware, Me.lciLightSwitches, Me.lciLightSwitchesInfo, Me.lciAdditionalASEPModules, Me.lciAdditionalASEMCModulesInfo})
        Me.lcgAccessories.Location = New System.Drawing.Point(0, 280)
        Me.lcgAccessories.Name = "lcgAccessories"
        Me.lcgAccessories.Size = New System.Drawing.Size(1013, 300)
        Me.lcgAccessories.Text = "lcgAccessories"
        '
        'lciDistributors
        '
        Me.lciDistributors.Control = Me.txeDistributors
        Me.lciDistributors.CustomizationFormText = "lciDistributor"
        Me.lciDistributors.Location = New System.Drawing.Point(0, 64)
        Me.lciDistributors.Name = "lciDistributors"
        Me.lciDistributors.Size = New System.Drawing.Size(177, 32)
        Me.lciDistributors.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciDistributors.Text = "lciDistributors"
        Me.lciDistributors.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciAdapterEndSleeves
        '
        Me.lciAdapterEndSleeves.Control = Me.txeAdapterEndSleeves
        Me.lciAdapterEndSleeves.CustomizationFormText = "lciAdapterEndSleeve"
        Me.lciAdapterEndSleeves.Location = New System.Drawing.Point(0, 96)
        Me.lciAdapterEndSleeves.Name = "lciAdapterEndSleeves"
        Me.lciAdapterEndSleeves.Size = New System.Drawing.Size(177, 32)
        Me.lciAdapterEndSleeves.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAdapterEndSleeves.Text = "lciAdapterEndSleeves"
        Me.lciAdapterEndSleeves.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciAdapterShrinkSleeves
        '
        Me.lciAdapterShrinkSleeves.Control = Me.txeAdapterShrinkSleeves
        Me.lciAdapterShrinkSleeves.CustomizationFormText = "lciAdapterShrinkSleeve"
        Me.lciAdapterShrinkSleeves.Location = New System.Drawing.Point(0, 128)
        Me.lciAdapterShrinkSleeves.Name = "lciAdapterShrinkSleeves"
        Me.lciAdapterShrinkSleeves.Size = New System.Drawing.Size(177, 32)
        Me.lciAdapterShrinkSleeves.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAdapterShrinkSleeves.Text = "lciAdapterShrinkSleeves"
        Me.lciAdapterShrinkSleeves.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciAddressDevices
        '
        Me.lciAddressDevices.Control = Me.txeAddressDevices
        Me.lciAddressDevices.CustomizationFormText = "lciAddressDevice"
        Me.lciAddressDevices.Location = New System.Drawing.Point(0, 160)
        Me.lciAddressDevices.Name = "lciAddressDevices"
        Me.lciAddressDevices.Size = New System.Drawing.Size(177, 32)
        Me.lciAddressDevices.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAddressDevices.Text = "lciAddressDevices"
        Me.lciAddressDevices.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciDistributorsInfo
        '
        Me.lciDistributorsInfo.Control = Me.picDistributorsInfo
        Me.lciDistributorsInfo.CustomizationFormText = "lciDistributorInfo"
        Me.lciDistributorsInfo.Location = New System.Drawing.Point(247, 64)
        Me.lciDistributorsInfo.Name = "lciDistributorsInfo"
        Me.lciDistributorsInfo.Size = New System.Drawing.Size(742, 32)
        Me.lciDistributorsInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciDistributorsInfo.Text = "lciDistributorsInfo"
        Me.lciDistributorsInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDistributorsInfo.TextToControlDistance = 0
        Me.lciDistributorsInfo.TextVisible = False
        '
        'lciAdapterEndSleevesInfo
        '
        Me.lciAdapterEndSleevesInfo.Control = Me.picAdapterEndSleevesInfo
        Me.lciAdapterEndSleevesInfo.CustomizationFormText = "lciAdapterEndSleeveInfo"
        Me.lciAdapterEndSleevesInfo.Location = New System.Drawing.Point(247, 96)
        Me.lciAdapterEndSleevesInfo.Name = "lciAdapterEndSleevesInfo"
        Me.lciAdapterEndSleevesInfo.Size = New System.Drawing.Size(742, 32)
        Me.lciAdapterEndSleevesInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAdapterEndSleevesInfo.Text = "lciAdapterEndSleevesInfo"
        Me.lciAdapterEndSleevesInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAdapterEndSleevesInfo.TextToControlDistance = 0
        Me.lciAdapterEndSleevesInfo.TextVisible = False
        '
        'lciAdapterShrinkSleevesInfo
        '
        Me.lciAdapterShrinkSleevesInfo.Control = Me.picAdapterShrinkSleevesInfo
        Me.lciAdapterShrinkSleevesInfo.CustomizationFormText = "lciAdapterShrinkSleeveInfo"
        Me.lciAdapterShrinkSleevesInfo.Location = New System.Drawing.Point(247, 128)
        Me.lciAdapterShrinkSleevesInfo.Name = "lciAdapterShrinkSleevesInfo"
        Me.lciAdapterShrinkSleevesInfo.Size = New System.Drawing.Size(742, 32)
        Me.lciAdapterShrinkSleevesInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAdapterShrinkSleevesInfo.Text = "lciAdapterShrinkSleevesInfo"
        Me.lciAdapterShrinkSleevesInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAdapterShrinkSleevesInfo.TextToControlDistance = 0
        Me.lciAdapterShrinkSleevesInfo.TextVisible = False
        '
        'lciAddressDevicesInfo
        '
        Me.lciAddressDevicesInfo.Control = Me.picAddressDevicesInfo
        Me.lciAddressDevicesInfo.CustomizationFormText = "lciAddressDeviceInfo"
        Me.lciAddressDevicesInfo.Location = New System.Drawing.Point(247, 160)
        Me.lciAddressDevicesInfo.Name = "lciAddressDevicesInfo"
        Me.lciAddressDevicesInfo.Size = New System.Drawing.Size(742, 32)
        Me.lciAddressDevicesInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAddressDevicesInfo.Text = "lciAddressDevicesInfo"
        Me.lciAddressDevicesInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAddressDevicesInfo.TextToControlDistance = 0
        Me.lciAddressDevicesInfo.TextVisible = False
        '
        'esiUnitSpacer
        '
        Me.esiUnitSpacer.AllowHotTrack = False
        Me.esiUnitSpacer.CustomizationFormText = "esiUnitSpacer"
        Me.esiUnitSpacer.Location = New System.Drawing.Point(177, 0)
        Me.esiUnitSpacer.MaxSize = New System.Drawing.Size(70, 0)
        Me.esiUnitSpacer.MinSize = New System.Drawing.Size(70, 24)
        Me.esiUnitSpacer.Name = "esiUnitSpacer"
        Me.esiUnitSpacer.Size = New System.Drawing.Size(70, 257)
        Me.esiUnitSpacer.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiUnitSpacer.Text = "esiUnitSpacer"
        Me.esiUnitSpacer.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciTPRemoteSoftwareInfo
        '
        Me.lciTPRemoteSoftwareInfo.Control = Me.picTPRemoteSoftwareInfo
        Me.lciTPRemoteSoftwareInfo.CustomizationFormText = "lciTPRemoteSoftwareInfo"
        Me.lciTPRemoteSoftwareInfo.Location = New System.Drawing.Point(247, 192)
        Me.lciTPRemoteSoftwareInfo.Name = "lciTPRemoteSoftwareInfo"
        Me.lciTPRemoteSoftwareInfo.Size = New System.Drawing.Size(742, 65)
        Me.lciTPRemoteSoftwareInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciTPRemoteSoftwareInfo.Text = "lciTPRemoteSoftwareInfo"
        Me.lciTPRemoteSoftwareInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTPRemoteSoftwareInfo.TextToControlDistance = 0
        Me.lciTPRemoteSoftwareInfo.TextVisible = False
        '
        'lciTPRemoteSoftware
        '
        Me.lciTPRemoteSoftware.Control = Me.chkTPRemoteSoftware
        Me.lciTPRemoteSoftware.CustomizationFormText = "lciTPRemoteSoftware"
        Me.lciTPRemoteSoftware.Location = New System.Drawing.Point(0, 192)
        Me.lciTPRemoteSoftware.Name = "lciTPRemoteSoftware"
        Me.lciTPRemoteSoftware.Size = New System.Drawing.Size(177, 65)
        Me.lciTPRemoteSoftware.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciTPRemoteSoftware.Text = "lciTPRemoteSoftware"
        Me.lciTPRemoteSoftware.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciLightSwitches
        '
        Me.lciLightSwitches.Control = Me.txeLightSwitches
        Me.lciLightSwitches.CustomizationFormText = "lciLightSwitch"
        Me.lciLightSwitches.Location = New System.Drawing.Point(0, 32)
        Me.lciLightSwitches.Name = "lciLightSwitches"
        Me.lciLightSwitches.Size = New System.Drawing.Size(177, 32)
        Me.lciLightSwitches.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciLightSwitches.Text = "lciLightSwitches"
        Me.lciLightSwitches.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciLightSwitchesInfo
        '
        Me.lciLightSwitchesInfo.Control = Me.picLightSwitchesInfo
        Me.lciLightSwitchesInfo.CustomizationFormText = "lciLightSwitchInfo"
        Me.lciLightSwitchesInfo.Location = New System.Drawing.Point(247, 32)
        Me.lciLightSwitchesInfo.Name = "lciLightSwitchesInfo"
        Me.lciLightSwitchesInfo.Size = New System.Drawing.Size(742, 32)
        Me.lciLightSwitchesInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciLightSwitchesInfo.Text = "lciLightSwitchesInfo"
        Me.lciLightSwitchesInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLightSwitchesInfo.TextToControlDistance = 0
        Me.lciLightSwitchesInfo.TextVisible = False
        '
        'lciAdditionalASEPModules
        '
        Me.lciAdditionalASEPModules.Control = Me.txeAdditionalASEPModules
        Me.lciAdditionalASEPModules.CustomizationFormText = "lciLightSwitch"
        Me.lciAdditionalASEPModules.Location = New System.Drawing.Point(0, 0)
        Me.lciAdditionalASEPModules.Name = "lciAdditionalASEPModules"
        Me.lciAdditionalASEPModules.Size = New System.Drawing.Size(177, 32)
        Me.lciAdditionalASEPModules.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAdditionalASEPModules.Text = "lciAdditionalASEPModules"
        Me.lciAdditionalASEPModules.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciAdditionalASEMCModulesInfo
        '
        Me.lciAdditionalASEMCModulesInfo.Control = Me.picAdditionalASEMCModulesInfo
        Me.lciAdditionalASEMCModulesInfo.CustomizationFormText = "lciAdditionalASEMCModulesInfo"
        Me.lciAdditionalASEMCModulesInfo.Location = New System.Drawing.Point(247, 0)
        Me.lciAdditionalASEMCModulesInfo.Name = "lciAdditionalASEMCModulesInfo"
        Me.lciAdditionalASEMCModulesInfo.Size = New System.Drawing.Size(742, 32)
        Me.lciAdditionalASEMCModulesInfo.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.lciAdditionalASEMCModulesInfo.Text = "lciAdditionalASEMCModulesInfo"
        Me.lciAdditionalASEMCModulesInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAdditionalASEMCModulesInfo.TextToControlDistance = 0
        Me.lciAdditionalASEMCModulesInfo.TextVisible = False
        '
        'lcgSummaryModules
        '
        Me.lcgSummaryModules.CustomizationFormText = "lcgSummaryModules"
        Me.lcgSummaryModules.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSumASEPModulesFD, Me.lciSumASEMModulesFD, Me.lciSumASEMCModulesFD, Me.lciSumASEMModulesSD, Me.lciSumRelay, Me.lciSumLightSwitches})
        Me.lcgSummaryModules.Location = New System.Drawing.Point(481, 0)
        Me.lcgSummaryModules.Name = "lcgSummaryModules"
        Me.lcgSummaryModules.Size = New System.Drawing.Size(532, 115)
        Me.lcgSummaryModules.Text = "lcgSummaryModules"
        '
        'lciSumASEPModulesFD
        '
        Me.lciSumASEPModulesFD.Control = Me.txeCountASEPModulesFD
        Me.lciSumASEPModulesFD.CustomizationFormText = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.Location = New System.Drawing.Point(0, 0)
        Me.lciSumASEPModulesFD.Name = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.Size = New System.Drawing.Size(177, 24)
        Me.lciSumASEPModulesFD.Text = "lciSumASEPModulesFD"
        Me.lciSumASEPModulesFD.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciSumASEMModulesFD
        '
        Me.lciSumASEMModulesFD.Control = Me.txeCountASEMModulesFD
        Me.lciSumASEMModulesFD.CustomizationFormText = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.Location = New System.Drawing.Point(0, 24)
        Me.lciSumASEMModulesFD.Name = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.Size = New System.Drawing.Size(177, 24)
        Me.lciSumASEMModulesFD.Text = "lciSumASEMModulesFD"
        Me.lciSumASEMModulesFD.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciSumASEMCModulesFD
        '
        Me.lciSumASEMCModulesFD.Control = Me.txeCountASEMCModulesFD
        Me.lciSumASEMCModulesFD.CustomizationFormText = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.Location = New System.Drawing.Point(0, 48)
        Me.lciSumASEMCModulesFD.Name = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.Size = New System.Drawing.Size(177, 24)
        Me.lciSumASEMCModulesFD.Text = "lciSumASEMCModulesFD"
        Me.lciSumASEMCModulesFD.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciSumASEMModulesSD
        '
        Me.lciSumASEMModulesSD.Control = Me.txeCountASEMModulesSD
        Me.lciSumASEMModulesSD.CustomizationFormText = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.Location = New System.Drawing.Point(177, 0)
        Me.lciSumASEMModulesSD.Name = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.Size = New System.Drawing.Size(331, 24)
        Me.lciSumASEMModulesSD.Text = "lciSumASEMModulesSD"
        Me.lciSumASEMModulesSD.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciSumRelay
        '
        Me.lciSumRelay.Control = Me.txeSumRelay
        Me.lciSumRelay.CustomizationFormText = "lciSumRelay"
        Me.lciSumRelay.Location = New System.Drawing.Point(177, 24)
        Me.lciSumRelay.Name = "lciSumRelay"
        Me.lciSumRelay.Size = New System.Drawing.Size(331, 24)
        Me.lciSumRelay.Text = "lciSumRelay"
        Me.lciSumRelay.TextSize = New System.Drawing.Size(120, 13)
        '
        'lciSumLightSwitches
        '
        Me.lciSumLightSwitches.Control = Me.txeSumLightSwitches
        Me.lciSumLightSwitches.CustomizationFormText = "lciSumLightSwitches"
        Me.lciSumLightSwitches.Location = New System.Drawing.Point(177, 48)
        Me.lciSumLightSwitches.Name = "lciSumLightSwitches"
        Me.lciSumLightSwitches.Size = New System.Drawing.Size(331, 24)
        Me.lciSumLightSwitches.Text = "lciSumLightSwitches"
        Me.lciSumLightSwitches.TextSize = New System.Drawing.Size(120, 13)
        '
        'lcgSystemInfo
        '
        Me.lcgSystemInfo.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgSystemInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciControllerMinCount, Me.lciControllerCount, Me.lciSlaves})
        Me.lcgSystemInfo.Location = New System.Drawing.Point(0, 0)
        Me.lcgSystemInfo.Name = "lcgSystemInfo"
        Me.lcgSystemInfo.Size = New System.Drawing.Size(481, 115)
        Me.lcgSystemInfo.Text = "lcgSystemInfo"
        '
        'lciControllerMinCount
        '
        Me.lciControllerMinCount.Control = Me.txeControllerMinCount
        Me.lciControllerMinCount.CustomizationFormText = "lciControllerMinCount"
        Me.lciControllerMinCount.Location = New System.Drawing.Point(0, 0)
        Me.lciControllerMinCount.Name = "lciControllerMinCount"
        Me.lciControllerMinCount.Size = New System.Drawing.Size(214, 72)
        Me.lciControllerMinCount.Text = "lciControllerMinCount"
        Me.lciControllerMinCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciControllerMinCount.TextSize = New System.Drawing.Size(155, 26)
        Me.lciControllerMinCount.TextToControlDistance = 5
        '
        'lciControllerCount
        '
        Me.lciControllerCount.Control = Me.txeControllerCount
        Me.lciControllerCount.CustomizationFormText = "lciControllerCount"
        Me.lciControllerCount.Location = New System.Drawing.Point(214, 0)
        Me.lciControllerCount.Name = "lciControllerCount"
        Me.lciControllerCount.Size = New System.Drawing.Size(144, 72)
        Me.lciControllerCount.Text = "lciControllerCount"
        Me.lciControllerCount.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciControllerCount.TextSize = New System.Drawing.Size(85, 13)
        Me.lciControllerCount.TextToControlDistance = 5
        '
        'lciSlaves
        '
        Me.lciSlaves.Control = Me.txeSlavesCount
        Me.lciSlaves.CustomizationFormText = "lciSlaves"
        Me.lciSlaves.Location = New System.Drawing.Point(358, 0)
        Me.lciSlaves.Name = "lciSlaves"
        Me.lciSlaves.Size = New System.Drawing.Size(99, 72)
        Me.lciSlaves.Text = "lciSlaves"
        Me.lciSlaves.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.AutoSize
        Me.lciSlaves.TextSize = New System.Drawing.Size(40, 13)
        Me.lciSlaves.TextToControlDistance = 5
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.txeLightSwitches
        Me.LayoutControlItem2.CustomizationFormText = "lciLightSwitch"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "lciLightSwitches"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(171, 32)
        Me.LayoutControlItem2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
        Me.LayoutControlItem2.Text = "lciLightSwitches"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(114, 13)
        Me.LayoutControlItem2.TextToControlDistance = 5
        '
        'CableAndAccessoriesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "CableAndAccessoriesPanel"
        Me.Size = New System.Drawing.Size(1033, 600)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.txeSlavesCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeControllerCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeControllerMinCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSumLightSwitches.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSumRelay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAdditionalASEMCModulesInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAdditionalASEPModules.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTPRemoteSoftware.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTPRemoteSoftwareInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRepeaterCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddressDevicesInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAdapterShrinkSleevesInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAdapterEndSleevesInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLightSwitchesInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDistributorsInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAddressDevices.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAdapterShrinkSleeves.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAdapterEndSleeves.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeLightSwitches.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeDistributors.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCableLengthInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCableLength.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountRepeater.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkInControlBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lgRepeater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiRepeaterUnitSpacer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCountRepeater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCableLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCableLengthInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCableLengthUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDistributors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdapterEndSleeves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdapterShrinkSleeves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAddressDevices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDistributorsInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdapterEndSleevesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdapterShrinkSleevesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAddressDevicesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiUnitSpacer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTPRemoteSoftwareInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTPRemoteSoftware, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLightSwitches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLightSwitchesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalASEPModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalASEMCModulesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSummaryModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEPModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMCModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumASEMModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumRelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSumLightSwitches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSystemInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerMinCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControllerCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSlaves, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txeDistributors As DevExpress.XtraEditors.TextEdit
    Friend WithEvents picCableLengthInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeCableLength As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkInControlBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txeCountRepeater As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lgRepeater As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciCountRepeater As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciInControlBox As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgCable As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciCableLength As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCableLengthInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgAccessories As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciDistributors As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents picAddressDevicesInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picAdapterShrinkSleevesInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picAdapterEndSleevesInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picLightSwitchesInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picDistributorsInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeAddressDevices As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeAdapterShrinkSleeves As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeAdapterEndSleeves As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeLightSwitches As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciLightSwitches As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdapterEndSleeves As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdapterShrinkSleeves As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAddressDevices As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDistributorsInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLightSwitchesInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdapterEndSleevesInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdapterShrinkSleevesInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAddressDevicesInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lblCableLengthUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lciCableLengthUnit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents esiUnitSpacer As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents picRepeaterCount As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents esiRepeaterUnitSpacer As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents picTPRemoteSoftwareInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciTPRemoteSoftwareInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkTPRemoteSoftware As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciTPRemoteSoftware As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents picAdditionalASEMCModulesInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeAdditionalASEPModules As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciAdditionalASEPModules As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdditionalASEMCModulesInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeSumLightSwitches As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeSumRelay As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEMModulesSD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEMCModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEMModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEPModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgSummaryModules As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSumASEPModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumASEMModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumASEMCModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumASEMModulesSD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumRelay As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumLightSwitches As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgSystemInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txeSlavesCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeControllerCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeControllerMinCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciControllerMinCount As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciControllerCount As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSlaves As DevExpress.XtraLayout.LayoutControlItem

End Class
