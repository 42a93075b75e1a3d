Partial Class FieldModulesPanel
    Inherits AbstractSubPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FieldModulesPanel))
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem8 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem9 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem10 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip14 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip15 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.txeZipCodeZone = New DevExpress.XtraEditors.TextEdit()
        Me.txeZipCode = New DevExpress.XtraEditors.TextEdit()
        Me.gbELNOLORSystem = New System.Windows.Forms.GroupBox()
        Me.rbtnELNOLORSystemEasyControl = New System.Windows.Forms.RadioButton()
        Me.rbtnELNOLORSystemXCube = New System.Windows.Forms.RadioButton()
        Me.rbtnELNOLORSystemClassic = New System.Windows.Forms.RadioButton()
        Me.btnApplyTroxnetSystem = New DevExpress.XtraEditors.SimpleButton()
        Me.rbtnASIType8 = New System.Windows.Forms.RadioButton()
        Me.rbtnASIType2 = New System.Windows.Forms.RadioButton()
        Me.picLeafDampersInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeLeafDampers = New DevExpress.XtraEditors.TextEdit()
        Me.txeWithSpringReturnAttenuatorRC = New DevExpress.XtraEditors.TextEdit()
        Me.picSmokeDetectors24VDCInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeCountASEMCModulesSD = New DevExpress.XtraEditors.TextEdit()
        Me.txeSmokeDetectors24VDC = New DevExpress.XtraEditors.TextEdit()
        Me.picSmokeDetectorsInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeCountASEMModulesSD = New DevExpress.XtraEditors.TextEdit()
        Me.txeSmokeDetectors = New DevExpress.XtraEditors.TextEdit()
        Me.picWithSpringReturnAttenuatorRCInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picFusibleLinkTwoSwitchesRCInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picFusibleLinkOneSwitchRCInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picExplosionProofSpringReturnAttenuatorInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picKAEUInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeCountASEMCModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeAdditionalASEMCModules = New DevExpress.XtraEditors.TextEdit()
        Me.txeFusibleLinkTwoSwitchesRC = New DevExpress.XtraEditors.TextEdit()
        Me.txeFusibleLinkOneSwitchRC = New DevExpress.XtraEditors.TextEdit()
        Me.txeKAEU = New DevExpress.XtraEditors.TextEdit()
        Me.txeExplosionProofSpringReturnAttenuator = New DevExpress.XtraEditors.TextEdit()
        Me.picAirTransferApplicationInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.picWithSpringReturnAttenuatorInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeCountASEMModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeAirTransferApplication = New DevExpress.XtraEditors.TextEdit()
        Me.txeWithSpringReturnAttenuator = New DevExpress.XtraEditors.TextEdit()
        Me.picFusibleLinkOneSwitchInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeCountASEPModulesFD = New DevExpress.XtraEditors.TextEdit()
        Me.txeAdditionalASEPModules = New DevExpress.XtraEditors.TextEdit()
        Me.txeFusibleLinkTwoSwitches = New DevExpress.XtraEditors.TextEdit()
        Me.picFusibleLinkTwoSwitchesInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeFusibleLinkOneSwitch = New DevExpress.XtraEditors.TextEdit()
        Me.txeName = New DevExpress.XtraEditors.TextEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgSystemName = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgProjectName = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciProjectName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgASIPowerType = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciASIType8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciASIType2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgZipCodeInfo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciZipCode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciZipCodeZone = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgFireDampers = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgASEPModulesFD = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciFusibleLinkOneSwitch = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFusibleLinkTwoSwitches = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdditionalASEPModules = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCountASEPModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFusibleLinkOneSwitchInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEPModules = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciFusibleLinkTwoSwitchesInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEPModulesFDRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgASEMModulesFD = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciWithSpringReturnAttenuator = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAirTransferApplication = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCountASEMModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWithSpringReturnAttenuatorInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEMModules = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciAirTransferApplicationInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEMModulesFDRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciLeafDampers = New DevExpress.XtraLayout.LayoutControlItem()
        Me.licLeafDampersInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgASEMCModulesFD = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciKAEU = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExplosionProofSpringReturnAttenuator = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCountASEMCModulesFD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciKAEUInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExplosionProofSpringReturnAttenuatorInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgExpertMode1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciFusibleLinkOneSwitchRC = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFusibleLinkTwoSwitchesRC = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdditionalASEMCModules = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExpertMode1Info = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExpertMode2Info = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWithSpringReturnAttenuatorRC = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExpertMode3Info = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEMCModulesFDRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.esiASEMCModules = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgSmokeDetectors = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgASEMCModulesSD = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSmokeDetectors24VDC = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCountASEMCModulesSD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExpertMode4Info = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEMCModulesSDRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgASEMModulesSD = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSmokeDetectors = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCountASEMModulesSD = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSmokeDetectorsInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiASEMModulesSDRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgSystem = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgELNOLORSystem = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcibtnNext = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciELNOLORSystem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.esiHeightPusher = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.txeZipCodeZone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeZipCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbELNOLORSystem.SuspendLayout()
        CType(Me.picLeafDampersInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeLeafDampers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeWithSpringReturnAttenuatorRC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSmokeDetectors24VDCInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMCModulesSD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSmokeDetectors24VDC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSmokeDetectorsInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeSmokeDetectors.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWithSpringReturnAttenuatorRCInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFusibleLinkTwoSwitchesRCInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFusibleLinkOneSwitchRCInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExplosionProofSpringReturnAttenuatorInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKAEUInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAdditionalASEMCModules.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeFusibleLinkTwoSwitchesRC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeFusibleLinkOneSwitchRC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeKAEU.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeExplosionProofSpringReturnAttenuator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAirTransferApplicationInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWithSpringReturnAttenuatorInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAirTransferApplication.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeWithSpringReturnAttenuator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFusibleLinkOneSwitchInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeCountASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeAdditionalASEPModules.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeFusibleLinkTwoSwitches.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFusibleLinkTwoSwitchesInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeFusibleLinkOneSwitch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSystemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgProjectName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProjectName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgASIPowerType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciASIType8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciASIType2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgZipCodeInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciZipCodeZone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFireDampers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgASEPModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFusibleLinkOneSwitch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFusibleLinkTwoSwitches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalASEPModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCountASEPModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFusibleLinkOneSwitchInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEPModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFusibleLinkTwoSwitchesInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEPModulesFDRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgASEMModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWithSpringReturnAttenuator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirTransferApplication, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCountASEMModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWithSpringReturnAttenuatorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEMModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirTransferApplicationInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEMModulesFDRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLeafDampers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.licLeafDampersInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgASEMCModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciKAEU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExplosionProofSpringReturnAttenuator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCountASEMCModulesFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciKAEUInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExplosionProofSpringReturnAttenuatorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgExpertMode1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFusibleLinkOneSwitchRC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFusibleLinkTwoSwitchesRC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalASEMCModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExpertMode1Info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExpertMode2Info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWithSpringReturnAttenuatorRC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExpertMode3Info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEMCModulesFDRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEMCModules, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSmokeDetectors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgASEMCModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSmokeDetectors24VDC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCountASEMCModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExpertMode4Info, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEMCModulesSDRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgASEMModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSmokeDetectors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCountASEMModulesSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSmokeDetectorsInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiASEMModulesSDRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgELNOLORSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcibtnNext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciELNOLORSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiHeightPusher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.AllowCustomizationMenu = False
        Me.lcMain.Controls.Add(Me.txeZipCodeZone)
        Me.lcMain.Controls.Add(Me.txeZipCode)
        Me.lcMain.Controls.Add(Me.gbELNOLORSystem)
        Me.lcMain.Controls.Add(Me.btnApplyTroxnetSystem)
        Me.lcMain.Controls.Add(Me.rbtnASIType8)
        Me.lcMain.Controls.Add(Me.rbtnASIType2)
        Me.lcMain.Controls.Add(Me.picLeafDampersInfo)
        Me.lcMain.Controls.Add(Me.txeLeafDampers)
        Me.lcMain.Controls.Add(Me.txeWithSpringReturnAttenuatorRC)
        Me.lcMain.Controls.Add(Me.picSmokeDetectors24VDCInfo)
        Me.lcMain.Controls.Add(Me.txeCountASEMCModulesSD)
        Me.lcMain.Controls.Add(Me.txeSmokeDetectors24VDC)
        Me.lcMain.Controls.Add(Me.picSmokeDetectorsInfo)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesSD)
        Me.lcMain.Controls.Add(Me.txeSmokeDetectors)
        Me.lcMain.Controls.Add(Me.picWithSpringReturnAttenuatorRCInfo)
        Me.lcMain.Controls.Add(Me.picFusibleLinkTwoSwitchesRCInfo)
        Me.lcMain.Controls.Add(Me.picFusibleLinkOneSwitchRCInfo)
        Me.lcMain.Controls.Add(Me.picExplosionProofSpringReturnAttenuatorInfo)
        Me.lcMain.Controls.Add(Me.picKAEUInfo)
        Me.lcMain.Controls.Add(Me.txeCountASEMCModulesFD)
        Me.lcMain.Controls.Add(Me.txeAdditionalASEMCModules)
        Me.lcMain.Controls.Add(Me.txeFusibleLinkTwoSwitchesRC)
        Me.lcMain.Controls.Add(Me.txeFusibleLinkOneSwitchRC)
        Me.lcMain.Controls.Add(Me.txeKAEU)
        Me.lcMain.Controls.Add(Me.txeExplosionProofSpringReturnAttenuator)
        Me.lcMain.Controls.Add(Me.picAirTransferApplicationInfo)
        Me.lcMain.Controls.Add(Me.picWithSpringReturnAttenuatorInfo)
        Me.lcMain.Controls.Add(Me.txeCountASEMModulesFD)
        Me.lcMain.Controls.Add(Me.txeAirTransferApplication)
        Me.lcMain.Controls.Add(Me.txeWithSpringReturnAttenuator)
        Me.lcMain.Controls.Add(Me.picFusibleLinkOneSwitchInfo)
        Me.lcMain.Controls.Add(Me.txeCountASEPModulesFD)
        Me.lcMain.Controls.Add(Me.txeAdditionalASEPModules)
        Me.lcMain.Controls.Add(Me.txeFusibleLinkTwoSwitches)
        Me.lcMain.Controls.Add(Me.picFusibleLinkTwoSwitchesInfo)
        Me.lcMain.Controls.Add(Me.txeFusibleLinkOneSwitch)
        Me.lcMain.Controls.Add(Me.txeName)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2215, 127, 563, 1056)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1223, 800)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'txeZipCodeZone
        '
        Me.txeZipCodeZone.Location = New System.Drawing.Point(842, 98)
        Me.txeZipCodeZone.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeZipCodeZone.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeZipCodeZone.Name = "txeZipCodeZone"
        Me.txeZipCodeZone.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeZipCodeZone.Properties.Appearance.Options.UseFont = True
        Me.txeZipCodeZone.Properties.Appearance.Options.UseTextOptions = True
        Me.txeZipCodeZone.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeZipCodeZone.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeZipCodeZone.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeZipCodeZone.Properties.Mask.EditMask = "[0-9]*"
        Me.txeZipCodeZone.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeZipCodeZone.Properties.ReadOnly = True
        Me.txeZipCodeZone.Properties.ValidateOnEnterKey = True
        Me.txeZipCodeZone.Size = New System.Drawing.Size(50, 20)
        Me.txeZipCodeZone.StyleController = Me.lcMain
        Me.txeZipCodeZone.TabIndex = 2
        Me.txeZipCodeZone.TabStop = False
        '
        'txeZipCode
        '
        Me.txeZipCode.Location = New System.Drawing.Point(842, 74)
        Me.txeZipCode.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeZipCode.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeZipCode.Name = "txeZipCode"
        Me.txeZipCode.Properties.Appearance.Options.UseTextOptions = True
        Me.txeZipCode.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeZipCode.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeZipCode.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeZipCode.Properties.Mask.EditMask = "[0-9]*"
        Me.txeZipCode.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeZipCode.Properties.ValidateOnEnterKey = True
        Me.txeZipCode.Size = New System.Drawing.Size(50, 20)
        Me.txeZipCode.StyleController = Me.lcMain
        Me.txeZipCode.TabIndex = 1
        '
        'gbELNOLORSystem
        '
        Me.gbELNOLORSystem.BackColor = System.Drawing.Color.Transparent
        Me.gbELNOLORSystem.Controls.Add(Me.rbtnELNOLORSystemEasyControl)
        Me.gbELNOLORSystem.Controls.Add(Me.rbtnELNOLORSystemXCube)
        Me.gbELNOLORSystem.Controls.Add(Me.rbtnELNOLORSystemClassic)
        Me.gbELNOLORSystem.Location = New System.Drawing.Point(36, 645)
        Me.gbELNOLORSystem.Name = "gbELNOLORSystem"
        Me.gbELNOLORSystem.Padding = New System.Windows.Forms.Padding(16, 0, 0, 0)
        Me.gbELNOLORSystem.Size = New System.Drawing.Size(336, 104)
        Me.gbELNOLORSystem.TabIndex = 51
        Me.gbELNOLORSystem.TabStop = False
        '
        'rbtnELNOLORSystemEasyControl
        '
        Me.rbtnELNOLORSystemEasyControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbtnELNOLORSystemEasyControl.Location = New System.Drawing.Point(16, 64)
        Me.rbtnELNOLORSystemEasyControl.Name = "rbtnELNOLORSystemEasyControl"
        Me.rbtnELNOLORSystemEasyControl.Size = New System.Drawing.Size(320, 25)
        Me.rbtnELNOLORSystemEasyControl.TabIndex = 2
        Me.rbtnELNOLORSystemEasyControl.TabStop = True
        Me.rbtnELNOLORSystemEasyControl.Tag = "3"
        Me.rbtnELNOLORSystemEasyControl.Text = "ELNOLOR-EASYCONTROL"
        Me.rbtnELNOLORSystemEasyControl.UseVisualStyleBackColor = True
        '
        'rbtnELNOLORSystemXCube
        '
        Me.rbtnELNOLORSystemXCube.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbtnELNOLORSystemXCube.Location = New System.Drawing.Point(16, 39)
        Me.rbtnELNOLORSystemXCube.Name = "rbtnELNOLORSystemXCube"
        Me.rbtnELNOLORSystemXCube.Size = New System.Drawing.Size(320, 25)
        Me.rbtnELNOLORSystemXCube.TabIndex = 1
        Me.rbtnELNOLORSystemXCube.TabStop = True
        Me.rbtnELNOLORSystemXCube.Tag = "2"
        Me.rbtnELNOLORSystemXCube.Text = "JALLEDOR AS-Interface XCUBE"
        Me.rbtnELNOLORSystemXCube.UseVisualStyleBackColor = True
        '
        'rbtnELNOLORSystemClassic
        '
        Me.rbtnELNOLORSystemClassic.Dock = System.Windows.Forms.DockStyle.Top
        Me.rbtnELNOLORSystemClassic.Location = New System.Drawing.Point(16, 14)
        Me.rbtnELNOLORSystemClassic.Name = "rbtnELNOLORSystemClassic"
        Me.rbtnELNOLORSystemClassic.Size = New System.Drawing.Size(320, 25)
        Me.rbtnELNOLORSystemClassic.TabIndex = 0
        Me.rbtnELNOLORSystemClassic.TabStop = True
        Me.rbtnELNOLORSystemClassic.Tag = "1"
        Me.rbtnELNOLORSystemClassic.Text = "JALLEDOR AS-Interface Classic"
        Me.rbtnELNOLORSystemClassic.UseVisualStyleBackColor = True
        '
        'btnApplyTroxnetSystem
        '
        Me.btnApplyTroxnetSystem.Location = New System.Drawing.Point(376, 727)
        Me.btnApplyTroxnetSystem.Name = "btnApplyTroxnetSystem"
        Me.btnApplyTroxnetSystem.Size = New System.Drawing.Size(122, 22)
        Me.btnApplyTroxnetSystem.StyleController = Me.lcMain
        Me.btnApplyTroxnetSystem.TabIndex = 22
        Me.btnApplyTroxnetSystem.Text = "Apply system"
        '
        'rbtnASIType8
        '
        Me.rbtnASIType8.Checked = True
        Me.rbtnASIType8.Location = New System.Drawing.Point(939, 74)
        Me.rbtnASIType8.MaximumSize = New System.Drawing.Size(24, 0)
        Me.rbtnASIType8.Name = "rbtnASIType8"
        Me.rbtnASIType8.Size = New System.Drawing.Size(24, 20)
        Me.rbtnASIType8.TabIndex = 44
        Me.rbtnASIType8.TabStop = True
        Me.rbtnASIType8.Tag = "ELNOLOR-A1258"
        Me.rbtnASIType8.UseVisualStyleBackColor = True
        '
        'rbtnASIType2
        '
        Me.rbtnASIType2.Location = New System.Drawing.Point(939, 98)
        Me.rbtnASIType2.MaximumSize = New System.Drawing.Size(24, 0)
        Me.rbtnASIType2.Name = "rbtnASIType2"
        Me.rbtnASIType2.Size = New System.Drawing.Size(24, 20)
        Me.rbtnASIType2.TabIndex = 43
        Me.rbtnASIType2.Tag = "ELNOLOR-A1256"
        Me.rbtnASIType2.UseVisualStyleBackColor = True
        '
        'picLeafDampersInfo
        '
        Me.picLeafDampersInfo.EditValue = My.Resources.Resources.info
        Me.picLeafDampersInfo.Location = New System.Drawing.Point(610, 272)
        Me.picLeafDampersInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picLeafDampersInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picLeafDampersInfo.Name = "picLeafDampersInfo"
        Me.picLeafDampersInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picLeafDampersInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picLeafDampersInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picLeafDampersInfo.Size = New System.Drawing.Size(20, 20)
        Me.picLeafDampersInfo.StyleController = Me.lcMain
        ToolTipItem7.Appearance.Image = My.Resources.Resources.img_pro_000421
        ToolTipItem7.Appearance.Options.UseImage = True
        ToolTipItem7.Image = My.Resources.Resources.img_pro_000421
        ToolTipItem7.Text = "Supertooltip"
        SuperToolTip7.Items.Add(ToolTipItem7)
        Me.picLeafDampersInfo.SuperTip = SuperToolTip7
        Me.picLeafDampersInfo.TabIndex = 42
        '
        'txeLeafDampers
        '
        Me.txeLeafDampers.Location = New System.Drawing.Point(556, 272)
        Me.txeLeafDampers.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeLeafDampers.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeLeafDampers.Name = "txeLeafDampers"
        Me.txeLeafDampers.Properties.Appearance.Options.UseTextOptions = True
        Me.txeLeafDampers.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeLeafDampers.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeLeafDampers.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeLeafDampers.Properties.Mask.EditMask = "[0-9]*"
        Me.txeLeafDampers.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeLeafDampers.Properties.ValidateOnEnterKey = True
        Me.txeLeafDampers.Size = New System.Drawing.Size(50, 20)
        Me.txeLeafDampers.StyleController = Me.lcMain
        Me.txeLeafDampers.TabIndex = 9
        '
        'txeWithSpringReturnAttenuatorRC
        '
        Me.txeWithSpringReturnAttenuatorRC.Location = New System.Drawing.Point(877, 328)
        Me.txeWithSpringReturnAttenuatorRC.Name = "txeWithSpringReturnAttenuatorRC"
        Me.txeWithSpringReturnAttenuatorRC.Properties.Appearance.Options.UseTextOptions = True
        Me.txeWithSpringReturnAttenuatorRC.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeWithSpringReturnAttenuatorRC.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeWithSpringReturnAttenuatorRC.Properties.Mask.EditMask = "[0-9]*"
        Me.txeWithSpringReturnAttenuatorRC.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeWithSpringReturnAttenuatorRC.Properties.ValidateOnEnterKey = True
        Me.txeWithSpringReturnAttenuatorRC.Size = New System.Drawing.Size(50, 20)
        Me.txeWithSpringReturnAttenuatorRC.StyleController = Me.lcMain
        Me.txeWithSpringReturnAttenuatorRC.TabIndex = 15
        '
        'picSmokeDetectors24VDCInfo
        '
        Me.picSmokeDetectors24VDCInfo.EditValue = CType(resources.GetObject("picSmokeDetectors24VDCInfo.EditValue"), Object)
        Me.picSmokeDetectors24VDCInfo.Location = New System.Drawing.Point(635, 503)
        Me.picSmokeDetectors24VDCInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picSmokeDetectors24VDCInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picSmokeDetectors24VDCInfo.Name = "picSmokeDetectors24VDCInfo"
        Me.picSmokeDetectors24VDCInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picSmokeDetectors24VDCInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picSmokeDetectors24VDCInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picSmokeDetectors24VDCInfo.Size = New System.Drawing.Size(20, 20)
        Me.picSmokeDetectors24VDCInfo.StyleController = Me.lcMain
        ToolTipItem8.Text = "Supertooltip"
        SuperToolTip8.Items.Add(ToolTipItem8)
        Me.picSmokeDetectors24VDCInfo.SuperTip = SuperToolTip8
        Me.picSmokeDetectors24VDCInfo.TabIndex = 32
        '
        'txeCountASEMCModulesSD
        '
        Me.txeCountASEMCModulesSD.Location = New System.Drawing.Point(581, 535)
        Me.txeCountASEMCModulesSD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMCModulesSD.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMCModulesSD.Name = "txeCountASEMCModulesSD"
        Me.txeCountASEMCModulesSD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txeCountASEMCModulesSD.Properties.Appearance.Options.UseFont = True
        Me.txeCountASEMCModulesSD.Properties.Appearance.Options.UseTextOptions = True
        Me.txeCountASEMCModulesSD.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeCountASEMCModulesSD.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.txeCountASEMCModulesSD.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.txeCountASEMCModulesSD.Properties.ReadOnly = True
        Me.txeCountASEMCModulesSD.Size = New System.Drawing.Size(50, 20)
        Me.txeCountASEMCModulesSD.StyleController = Me.lcMain
        Me.txeCountASEMCModulesSD.TabIndex = 21
        Me.txeCountASEMCModulesSD.TabStop = False
        '
        'txeSmokeDetectors24VDC
        '
        Me.txeSmokeDetectors24VDC.Location = New System.Drawing.Point(581, 503)
        Me.txeSmokeDetectors24VDC.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSmokeDetectors24VDC.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeSmokeDetectors24VDC.Name = "txeSmokeDetectors24VDC"
        Me.txeSmokeDetectors24VDC.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSmokeDetectors24VDC.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSmokeDetectors24VDC.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeSmokeDetectors24VDC.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeSmokeDetectors24VDC.Properties.Mask.EditMask = "[0-9]*"
        Me.txeSmokeDetectors24VDC.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeSmokeDetectors24VDC.Properties.ValidateOnEnterKey = True
        Me.txeSmokeDetectors24VDC.Size = New System.Drawing.Size(50, 20)
        Me.txeSmokeDetectors24VDC.StyleController = Me.lcMain
        Me.txeSmokeDetectors24VDC.TabIndex = 20
        '
        'picSmokeDetectorsInfo
        '
        Me.picSmokeDetectorsInfo.EditValue = CType(resources.GetObject("picSmokeDetectorsInfo.EditValue"), Object)
        Me.picSmokeDetectorsInfo.Location = New System.Drawing.Point(289, 503)
        Me.picSmokeDetectorsInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picSmokeDetectorsInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picSmokeDetectorsInfo.Name = "picSmokeDetectorsInfo"
        Me.picSmokeDetectorsInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picSmokeDetectorsInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picSmokeDetectorsInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picSmokeDetectorsInfo.Size = New System.Drawing.Size(20, 20)
        Me.picSmokeDetectorsInfo.StyleController = Me.lcMain
        ToolTipItem9.Appearance.Image = My.Resources.Resources.img_pro_000424
        ToolTipItem9.Appearance.Options.UseImage = True
        ToolTipItem9.Image = My.Resources.Resources.img_pro_000424
        ToolTipItem9.Text = "Supertooltip"
        SuperToolTip9.Items.Add(ToolTipItem9)
        Me.picSmokeDetectorsInfo.SuperTip = SuperToolTip9
        Me.picSmokeDetectorsInfo.TabIndex = 29
        '
        'txeCountASEMModulesSD
        '
        Me.txeCountASEMModulesSD.Location = New System.Drawing.Point(235, 535)
        Me.txeCountASEMModulesSD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesSD.MinimumSize = New System.Drawing.Size(50, 0)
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
        Me.txeCountASEMModulesSD.TabIndex = 19
        Me.txeCountASEMModulesSD.TabStop = False
        '
        'txeSmokeDetectors
        '
        Me.txeSmokeDetectors.Location = New System.Drawing.Point(235, 503)
        Me.txeSmokeDetectors.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeSmokeDetectors.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeSmokeDetectors.Name = "txeSmokeDetectors"
        Me.txeSmokeDetectors.Properties.Appearance.Options.UseTextOptions = True
        Me.txeSmokeDetectors.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeSmokeDetectors.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeSmokeDetectors.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeSmokeDetectors.Properties.Mask.EditMask = "[0-9]*"
        Me.txeSmokeDetectors.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeSmokeDetectors.Properties.ValidateOnEnterKey = True
        Me.txeSmokeDetectors.Size = New System.Drawing.Size(50, 20)
        Me.txeSmokeDetectors.StyleController = Me.lcMain
        Me.txeSmokeDetectors.TabIndex = 18
        '
        'picWithSpringReturnAttenuatorRCInfo
        '
        Me.picWithSpringReturnAttenuatorRCInfo.EditValue = CType(resources.GetObject("picWithSpringReturnAttenuatorRCInfo.EditValue"), Object)
        Me.picWithSpringReturnAttenuatorRCInfo.Location = New System.Drawing.Point(931, 328)
        Me.picWithSpringReturnAttenuatorRCInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picWithSpringReturnAttenuatorRCInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picWithSpringReturnAttenuatorRCInfo.Name = "picWithSpringReturnAttenuatorRCInfo"
        Me.picWithSpringReturnAttenuatorRCInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picWithSpringReturnAttenuatorRCInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picWithSpringReturnAttenuatorRCInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picWithSpringReturnAttenuatorRCInfo.Size = New System.Drawing.Size(20, 20)
        Me.picWithSpringReturnAttenuatorRCInfo.StyleController = Me.lcMain
        ToolTipItem10.Text = "Supertooltip"
        SuperToolTip10.Items.Add(ToolTipItem10)
        Me.picWithSpringReturnAttenuatorRCInfo.SuperTip = SuperToolTip10
        Me.picWithSpringReturnAttenuatorRCInfo.TabIndex = 26
        '
        'picFusibleLinkTwoSwitchesRCInfo
        '
        Me.picFusibleLinkTwoSwitchesRCInfo.EditValue = CType(resources.GetObject("picFusibleLinkTwoSwitchesRCInfo.EditValue"), Object)
        Me.picFusibleLinkTwoSwitchesRCInfo.Location = New System.Drawing.Point(931, 296)
        Me.picFusibleLinkTwoSwitchesRCInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkTwoSwitchesRCInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkTwoSwitchesRCInfo.Name = "picFusibleLinkTwoSwitchesRCInfo"
        Me.picFusibleLinkTwoSwitchesRCInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picFusibleLinkTwoSwitchesRCInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picFusibleLinkTwoSwitchesRCInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picFusibleLinkTwoSwitchesRCInfo.Size = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkTwoSwitchesRCInfo.StyleController = Me.lcMain
        ToolTipItem11.Text = "Supertooltip"
        SuperToolTip11.Items.Add(ToolTipItem11)
        Me.picFusibleLinkTwoSwitchesRCInfo.SuperTip = SuperToolTip11
        Me.picFusibleLinkTwoSwitchesRCInfo.TabIndex = 25
        '
        'picFusibleLinkOneSwitchRCInfo
        '
        Me.picFusibleLinkOneSwitchRCInfo.EditValue = CType(resources.GetObject("picFusibleLinkOneSwitchRCInfo.EditValue"), Object)
        Me.picFusibleLinkOneSwitchRCInfo.Location = New System.Drawing.Point(931, 264)
        Me.picFusibleLinkOneSwitchRCInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkOneSwitchRCInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkOneSwitchRCInfo.Name = "picFusibleLinkOneSwitchRCInfo"
        Me.picFusibleLinkOneSwitchRCInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picFusibleLinkOneSwitchRCInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picFusibleLinkOneSwitchRCInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picFusibleLinkOneSwitchRCInfo.Size = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkOneSwitchRCInfo.StyleController = Me.lcMain
        ToolTipItem12.Text = "Supertooltip"
        SuperToolTip12.Items.Add(ToolTipItem12)
        Me.picFusibleLinkOneSwitchRCInfo.SuperTip = SuperToolTip12
        Me.picFusibleLinkOneSwitchRCInfo.TabIndex = 24
        '
        'picExplosionProofSpringReturnAttenuatorInfo
        '
        Me.picExplosionProofSpringReturnAttenuatorInfo.EditValue = CType(resources.GetObject("picExplosionProofSpringReturnAttenuatorInfo.EditValue"), Object)
        Me.picExplosionProofSpringReturnAttenuatorInfo.Location = New System.Drawing.Point(931, 236)
        Me.picExplosionProofSpringReturnAttenuatorInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picExplosionProofSpringReturnAttenuatorInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picExplosionProofSpringReturnAttenuatorInfo.Name = "picExplosionProofSpringReturnAttenuatorInfo"
        Me.picExplosionProofSpringReturnAttenuatorInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picExplosionProofSpringReturnAttenuatorInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picExplosionProofSpringReturnAttenuatorInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picExplosionProofSpringReturnAttenuatorInfo.Size = New System.Drawing.Size(20, 20)
        Me.picExplosionProofSpringReturnAttenuatorInfo.StyleController = Me.lcMain
        ToolTipItem13.Appearance.Image = My.Resources.Resources.img_pro_000428
        ToolTipItem13.Appearance.Options.UseImage = True
        ToolTipItem13.Image = My.Resources.Resources.img_pro_000428
        ToolTipItem13.Text = "Supertooltip"
        SuperToolTip13.Items.Add(ToolTipItem13)
        Me.picExplosionProofSpringReturnAttenuatorInfo.SuperTip = SuperToolTip13
        Me.picExplosionProofSpringReturnAttenuatorInfo.TabIndex = 23
        '
        'picKAEUInfo
        '
        Me.picKAEUInfo.EditValue = CType(resources.GetObject("picKAEUInfo.EditValue"), Object)
        Me.picKAEUInfo.Location = New System.Drawing.Point(931, 208)
        Me.picKAEUInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picKAEUInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picKAEUInfo.Name = "picKAEUInfo"
        Me.picKAEUInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picKAEUInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picKAEUInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picKAEUInfo.Size = New System.Drawing.Size(20, 20)
        Me.picKAEUInfo.StyleController = Me.lcMain
        ToolTipItem14.Appearance.Image = My.Resources.Resources.img_pro_000428
        ToolTipItem14.Appearance.Options.UseImage = True
        ToolTipItem14.Image = My.Resources.Resources.img_pro_000428
        ToolTipItem14.Text = "Supertooltip"
        SuperToolTip14.Items.Add(ToolTipItem14)
        Me.picKAEUInfo.SuperTip = SuperToolTip14
        Me.picKAEUInfo.TabIndex = 22
        '
        'txeCountASEMCModulesFD
        '
        Me.txeCountASEMCModulesFD.Location = New System.Drawing.Point(877, 393)
        Me.txeCountASEMCModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMCModulesFD.MinimumSize = New System.Drawing.Size(50, 0)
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
        Me.txeCountASEMCModulesFD.TabIndex = 17
        Me.txeCountASEMCModulesFD.TabStop = False
        '
        'txeAdditionalASEMCModules
        '
        Me.txeAdditionalASEMCModules.Location = New System.Drawing.Point(877, 360)
        Me.txeAdditionalASEMCModules.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAdditionalASEMCModules.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAdditionalASEMCModules.Name = "txeAdditionalASEMCModules"
        Me.txeAdditionalASEMCModules.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAdditionalASEMCModules.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAdditionalASEMCModules.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeAdditionalASEMCModules.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAdditionalASEMCModules.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAdditionalASEMCModules.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAdditionalASEMCModules.Properties.ValidateOnEnterKey = True
        Me.txeAdditionalASEMCModules.Size = New System.Drawing.Size(50, 20)
        Me.txeAdditionalASEMCModules.StyleController = Me.lcMain
        Me.txeAdditionalASEMCModules.TabIndex = 16
        '
        'txeFusibleLinkTwoSwitchesRC
        '
        Me.txeFusibleLinkTwoSwitchesRC.Location = New System.Drawing.Point(877, 296)
        Me.txeFusibleLinkTwoSwitchesRC.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkTwoSwitchesRC.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkTwoSwitchesRC.Name = "txeFusibleLinkTwoSwitchesRC"
        Me.txeFusibleLinkTwoSwitchesRC.Properties.Appearance.Options.UseTextOptions = True
        Me.txeFusibleLinkTwoSwitchesRC.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeFusibleLinkTwoSwitchesRC.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeFusibleLinkTwoSwitchesRC.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeFusibleLinkTwoSwitchesRC.Properties.Mask.EditMask = "[0-9]*"
        Me.txeFusibleLinkTwoSwitchesRC.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeFusibleLinkTwoSwitchesRC.Properties.ValidateOnEnterKey = True
        Me.txeFusibleLinkTwoSwitchesRC.Size = New System.Drawing.Size(50, 20)
        Me.txeFusibleLinkTwoSwitchesRC.StyleController = Me.lcMain
        Me.txeFusibleLinkTwoSwitchesRC.TabIndex = 14
        '
        'txeFusibleLinkOneSwitchRC
        '
        Me.txeFusibleLinkOneSwitchRC.Location = New System.Drawing.Point(877, 264)
        Me.txeFusibleLinkOneSwitchRC.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkOneSwitchRC.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkOneSwitchRC.Name = "txeFusibleLinkOneSwitchRC"
        Me.txeFusibleLinkOneSwitchRC.Properties.Appearance.Options.UseTextOptions = True
        Me.txeFusibleLinkOneSwitchRC.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeFusibleLinkOneSwitchRC.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeFusibleLinkOneSwitchRC.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeFusibleLinkOneSwitchRC.Properties.Mask.EditMask = "[0-9]*"
        Me.txeFusibleLinkOneSwitchRC.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeFusibleLinkOneSwitchRC.Properties.ValidateOnEnterKey = True
        Me.txeFusibleLinkOneSwitchRC.Size = New System.Drawing.Size(50, 20)
        Me.txeFusibleLinkOneSwitchRC.StyleController = Me.lcMain
        Me.txeFusibleLinkOneSwitchRC.TabIndex = 13
        '
        'txeKAEU
        '
        Me.txeKAEU.Location = New System.Drawing.Point(877, 208)
        Me.txeKAEU.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeKAEU.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeKAEU.Name = "txeKAEU"
        Me.txeKAEU.Properties.Appearance.Options.UseTextOptions = True
        Me.txeKAEU.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeKAEU.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeKAEU.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeKAEU.Properties.Mask.EditMask = "[0-9]*"
        Me.txeKAEU.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeKAEU.Properties.ValidateOnEnterKey = True
        Me.txeKAEU.Size = New System.Drawing.Size(50, 20)
        Me.txeKAEU.StyleController = Me.lcMain
        Me.txeKAEU.TabIndex = 11
        '
        'txeExplosionProofSpringReturnAttenuator
        '
        Me.txeExplosionProofSpringReturnAttenuator.Location = New System.Drawing.Point(877, 236)
        Me.txeExplosionProofSpringReturnAttenuator.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeExplosionProofSpringReturnAttenuator.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeExplosionProofSpringReturnAttenuator.Name = "txeExplosionProofSpringReturnAttenuator"
        Me.txeExplosionProofSpringReturnAttenuator.Properties.Appearance.Options.UseTextOptions = True
        Me.txeExplosionProofSpringReturnAttenuator.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeExplosionProofSpringReturnAttenuator.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeExplosionProofSpringReturnAttenuator.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeExplosionProofSpringReturnAttenuator.Properties.Mask.EditMask = "[0-9]*"
        Me.txeExplosionProofSpringReturnAttenuator.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeExplosionProofSpringReturnAttenuator.Properties.ValidateOnEnterKey = True
        Me.txeExplosionProofSpringReturnAttenuator.Size = New System.Drawing.Size(50, 20)
        Me.txeExplosionProofSpringReturnAttenuator.StyleController = Me.lcMain
        Me.txeExplosionProofSpringReturnAttenuator.TabIndex = 12
        '
        'picAirTransferApplicationInfo
        '
        Me.picAirTransferApplicationInfo.EditValue = CType(resources.GetObject("picAirTransferApplicationInfo.EditValue"), Object)
        Me.picAirTransferApplicationInfo.Location = New System.Drawing.Point(610, 240)
        Me.picAirTransferApplicationInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picAirTransferApplicationInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picAirTransferApplicationInfo.Name = "picAirTransferApplicationInfo"
        Me.picAirTransferApplicationInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picAirTransferApplicationInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picAirTransferApplicationInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picAirTransferApplicationInfo.Size = New System.Drawing.Size(20, 20)
        Me.picAirTransferApplicationInfo.StyleController = Me.lcMain
        ToolTipItem15.Appearance.Image = My.Resources.Resources.img_pro_000424
        ToolTipItem15.Appearance.Options.UseImage = True
        ToolTipItem15.Image = My.Resources.Resources.img_pro_000424
        ToolTipItem15.Text = "Supertooltip"
        SuperToolTip15.Items.Add(ToolTipItem15)
        Me.picAirTransferApplicationInfo.SuperTip = SuperToolTip15
        Me.picAirTransferApplicationInfo.TabIndex = 15
        '
        'picWithSpringReturnAttenuatorInfo
        '
        Me.picWithSpringReturnAttenuatorInfo.EditValue = CType(resources.GetObject("picWithSpringReturnAttenuatorInfo.EditValue"), Object)
        Me.picWithSpringReturnAttenuatorInfo.Location = New System.Drawing.Point(610, 208)
        Me.picWithSpringReturnAttenuatorInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picWithSpringReturnAttenuatorInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picWithSpringReturnAttenuatorInfo.Name = "picWithSpringReturnAttenuatorInfo"
        Me.picWithSpringReturnAttenuatorInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picWithSpringReturnAttenuatorInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picWithSpringReturnAttenuatorInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picWithSpringReturnAttenuatorInfo.Size = New System.Drawing.Size(20, 20)
        Me.picWithSpringReturnAttenuatorInfo.StyleController = Me.lcMain
        ToolTipItem2.Appearance.Image = My.Resources.Resources.img_pro_000422
        ToolTipItem2.Appearance.Options.UseImage = True
        ToolTipItem2.Image = My.Resources.Resources.img_pro_000422
        ToolTipItem2.Text = "Supertooltip"
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.picWithSpringReturnAttenuatorInfo.SuperTip = SuperToolTip2
        Me.picWithSpringReturnAttenuatorInfo.TabIndex = 14
        '
        'txeCountASEMModulesFD
        '
        Me.txeCountASEMModulesFD.Location = New System.Drawing.Point(556, 393)
        Me.txeCountASEMModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEMModulesFD.MinimumSize = New System.Drawing.Size(50, 0)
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
        Me.txeCountASEMModulesFD.TabIndex = 10
        Me.txeCountASEMModulesFD.TabStop = False
        '
        'txeAirTransferApplication
        '
        Me.txeAirTransferApplication.Location = New System.Drawing.Point(556, 240)
        Me.txeAirTransferApplication.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAirTransferApplication.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAirTransferApplication.Name = "txeAirTransferApplication"
        Me.txeAirTransferApplication.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAirTransferApplication.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAirTransferApplication.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeAirTransferApplication.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAirTransferApplication.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAirTransferApplication.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAirTransferApplication.Properties.ValidateOnEnterKey = True
        Me.txeAirTransferApplication.Size = New System.Drawing.Size(50, 20)
        Me.txeAirTransferApplication.StyleController = Me.lcMain
        Me.txeAirTransferApplication.TabIndex = 8
        '
        'txeWithSpringReturnAttenuator
        '
        Me.txeWithSpringReturnAttenuator.Location = New System.Drawing.Point(556, 208)
        Me.txeWithSpringReturnAttenuator.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeWithSpringReturnAttenuator.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeWithSpringReturnAttenuator.Name = "txeWithSpringReturnAttenuator"
        Me.txeWithSpringReturnAttenuator.Properties.Appearance.Options.UseTextOptions = True
        Me.txeWithSpringReturnAttenuator.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeWithSpringReturnAttenuator.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeWithSpringReturnAttenuator.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeWithSpringReturnAttenuator.Properties.Mask.EditMask = "[0-9]*"
        Me.txeWithSpringReturnAttenuator.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeWithSpringReturnAttenuator.Properties.ValidateOnEnterKey = True
        Me.txeWithSpringReturnAttenuator.Size = New System.Drawing.Size(50, 20)
        Me.txeWithSpringReturnAttenuator.StyleController = Me.lcMain
        Me.txeWithSpringReturnAttenuator.TabIndex = 7
        '
        'picFusibleLinkOneSwitchInfo
        '
        Me.picFusibleLinkOneSwitchInfo.EditValue = My.Resources.Resources.info
        Me.picFusibleLinkOneSwitchInfo.Location = New System.Drawing.Point(289, 208)
        Me.picFusibleLinkOneSwitchInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkOneSwitchInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkOneSwitchInfo.Name = "picFusibleLinkOneSwitchInfo"
        Me.picFusibleLinkOneSwitchInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picFusibleLinkOneSwitchInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picFusibleLinkOneSwitchInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picFusibleLinkOneSwitchInfo.Size = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkOneSwitchInfo.StyleController = Me.lcMain
        ToolTipItem3.Appearance.Image = My.Resources.Resources.img_pro_000421
        ToolTipItem3.Appearance.Options.UseImage = True
        ToolTipItem3.Image = My.Resources.Resources.img_pro_000421
        ToolTipItem3.Text = "Supertooltip"
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.picFusibleLinkOneSwitchInfo.SuperTip = SuperToolTip3
        Me.picFusibleLinkOneSwitchInfo.TabIndex = 90
        '
        'txeCountASEPModulesFD
        '
        Me.txeCountASEPModulesFD.Location = New System.Drawing.Point(235, 393)
        Me.txeCountASEPModulesFD.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeCountASEPModulesFD.MinimumSize = New System.Drawing.Size(50, 0)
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
        Me.txeCountASEPModulesFD.TabIndex = 6
        Me.txeCountASEPModulesFD.TabStop = False
        '
        'txeAdditionalASEPModules
        '
        Me.txeAdditionalASEPModules.Location = New System.Drawing.Point(235, 365)
        Me.txeAdditionalASEPModules.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeAdditionalASEPModules.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeAdditionalASEPModules.Name = "txeAdditionalASEPModules"
        Me.txeAdditionalASEPModules.Properties.Appearance.Options.UseTextOptions = True
        Me.txeAdditionalASEPModules.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeAdditionalASEPModules.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeAdditionalASEPModules.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeAdditionalASEPModules.Properties.Mask.EditMask = "[0-9]*"
        Me.txeAdditionalASEPModules.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeAdditionalASEPModules.Properties.ValidateOnEnterKey = True
        Me.txeAdditionalASEPModules.Size = New System.Drawing.Size(50, 20)
        Me.txeAdditionalASEPModules.StyleController = Me.lcMain
        Me.txeAdditionalASEPModules.TabIndex = 5
        '
        'txeFusibleLinkTwoSwitches
        '
        Me.txeFusibleLinkTwoSwitches.Location = New System.Drawing.Point(235, 236)
        Me.txeFusibleLinkTwoSwitches.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkTwoSwitches.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkTwoSwitches.Name = "txeFusibleLinkTwoSwitches"
        Me.txeFusibleLinkTwoSwitches.Properties.Appearance.Options.UseTextOptions = True
        Me.txeFusibleLinkTwoSwitches.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeFusibleLinkTwoSwitches.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeFusibleLinkTwoSwitches.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeFusibleLinkTwoSwitches.Properties.Mask.EditMask = "[0-9]*"
        Me.txeFusibleLinkTwoSwitches.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeFusibleLinkTwoSwitches.Properties.ValidateOnEnterKey = True
        Me.txeFusibleLinkTwoSwitches.Size = New System.Drawing.Size(50, 20)
        Me.txeFusibleLinkTwoSwitches.StyleController = Me.lcMain
        Me.txeFusibleLinkTwoSwitches.TabIndex = 4
        '
        'picFusibleLinkTwoSwitchesInfo
        '
        Me.picFusibleLinkTwoSwitchesInfo.EditValue = My.Resources.Resources.info
        Me.picFusibleLinkTwoSwitchesInfo.Location = New System.Drawing.Point(289, 236)
        Me.picFusibleLinkTwoSwitchesInfo.MaximumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkTwoSwitchesInfo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkTwoSwitchesInfo.Name = "picFusibleLinkTwoSwitchesInfo"
        Me.picFusibleLinkTwoSwitchesInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picFusibleLinkTwoSwitchesInfo.Properties.Appearance.Options.UseBackColor = True
        Me.picFusibleLinkTwoSwitchesInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picFusibleLinkTwoSwitchesInfo.Size = New System.Drawing.Size(20, 20)
        Me.picFusibleLinkTwoSwitchesInfo.StyleController = Me.lcMain
        ToolTipItem4.Appearance.Image = My.Resources.Resources.img_pro_000421
        ToolTipItem4.Appearance.Options.UseImage = True
        ToolTipItem4.Image = My.Resources.Resources.img_pro_000421
        ToolTipItem4.Text = "Supertooltip"
        SuperToolTip4.Items.Add(ToolTipItem4)
        Me.picFusibleLinkTwoSwitchesInfo.SuperTip = SuperToolTip4
        Me.picFusibleLinkTwoSwitchesInfo.TabIndex = 91
        '
        'txeFusibleLinkOneSwitch
        '
        Me.txeFusibleLinkOneSwitch.Location = New System.Drawing.Point(235, 208)
        Me.txeFusibleLinkOneSwitch.MaximumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkOneSwitch.MinimumSize = New System.Drawing.Size(50, 0)
        Me.txeFusibleLinkOneSwitch.Name = "txeFusibleLinkOneSwitch"
        Me.txeFusibleLinkOneSwitch.Properties.Appearance.Options.UseTextOptions = True
        Me.txeFusibleLinkOneSwitch.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txeFusibleLinkOneSwitch.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeFusibleLinkOneSwitch.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeFusibleLinkOneSwitch.Properties.Mask.EditMask = "[0-9]*"
        Me.txeFusibleLinkOneSwitch.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeFusibleLinkOneSwitch.Properties.ValidateOnEnterKey = True
        Me.txeFusibleLinkOneSwitch.Size = New System.Drawing.Size(50, 20)
        Me.txeFusibleLinkOneSwitch.StyleController = Me.lcMain
        Me.txeFusibleLinkOneSwitch.TabIndex = 3
        '
        'txeName
        '
        Me.txeName.EditValue = "JALLEDOR"
        Me.txeName.Location = New System.Drawing.Point(235, 74)
        Me.txeName.MaximumSize = New System.Drawing.Size(350, 0)
        Me.txeName.MinimumSize = New System.Drawing.Size(350, 0)
        Me.txeName.Name = "txeName"
        Me.txeName.Size = New System.Drawing.Size(350, 20)
        Me.txeName.StyleController = Me.lcMain
        Me.txeName.TabIndex = 0
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgSystemName, Me.lcgFireDampers, Me.lcgSmokeDetectors, Me.lcgSystem})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "Root"
        Me.lcgMain.Size = New System.Drawing.Size(1223, 800)
        Me.lcgMain.Text = "Root"
        Me.lcgMain.TextVisible = False
        '
        'lcgSystemName
        '
        Me.lcgSystemName.CustomizationFormText = "lcgSystemName"
        Me.lcgSystemName.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgProjectName, Me.lcgASIPowerType, Me.lcgZipCodeInfo, Me.EmptySpaceItem5})
        Me.lcgSystemName.Location = New System.Drawing.Point(0, 0)
        Me.lcgSystemName.Name = "lcgSystemName"
        Me.lcgSystemName.Size = New System.Drawing.Size(1203, 134)
        Me.lcgSystemName.Text = "lcgSystemName"
        '
        'lcgProjectName
        '
        Me.lcgProjectName.CustomizationFormText = "LayoutControlGroup2"
        Me.lcgProjectName.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciProjectName, Me.EmptySpaceItem8})
        Me.lcgProjectName.Location = New System.Drawing.Point(0, 0)
        Me.lcgProjectName.Name = "lcgProjectName"
        Me.lcgProjectName.Size = New System.Drawing.Size(607, 91)
        Me.lcgProjectName.Text = "lcgProjectName"
        '
        'lciProjectName
        '
        Me.lciProjectName.AllowHtmlStringInCaption = True
        Me.lciProjectName.Control = Me.txeName
        Me.lciProjectName.CustomizationFormText = "lciName"
        Me.lciProjectName.Location = New System.Drawing.Point(0, 0)
        Me.lciProjectName.Name = "lciProjectName"
        Me.lciProjectName.Size = New System.Drawing.Size(553, 48)
        Me.lciProjectName.Text = "lciProjectName"
        Me.lciProjectName.TextSize = New System.Drawing.Size(196, 13)
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(553, 0)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(30, 48)
        Me.EmptySpaceItem8.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgASIPowerType
        '
        Me.lcgASIPowerType.BestFitWeight = 20
        Me.lcgASIPowerType.CustomizationFormText = "AS-I Netzteil Typ"
        Me.lcgASIPowerType.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciASIType8, Me.lciASIType2, Me.EmptySpaceItem2})
        Me.lcgASIPowerType.Location = New System.Drawing.Point(903, 0)
        Me.lcgASIPowerType.Name = "lcgASIPowerType"
        Me.lcgASIPowerType.Size = New System.Drawing.Size(266, 91)
        Me.lcgASIPowerType.Text = "AS-I Powersupply Type"
        Me.lcgASIPowerType.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciASIType8
        '
        Me.lciASIType8.Control = Me.rbtnASIType8
        Me.lciASIType8.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lciASIType8.CustomizationFormText = "lciASIType8"
        Me.lciASIType8.Location = New System.Drawing.Point(0, 0)
        Me.lciASIType8.Name = "lciASIType8"
        Me.lciASIType8.Size = New System.Drawing.Size(227, 24)
        Me.lciASIType8.Text = "lciASIType8"
        Me.lciASIType8.TextLocation = DevExpress.Utils.Locations.Top
        Me.lciASIType8.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciASIType2
        '
        Me.lciASIType2.Control = Me.rbtnASIType2
        Me.lciASIType2.ControlAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lciASIType2.CustomizationFormText = "lciASIType2"
        Me.lciASIType2.Location = New System.Drawing.Point(0, 24)
        Me.lciASIType2.Name = "lciASIType2"
        Me.lciASIType2.Size = New System.Drawing.Size(227, 24)
        Me.lciASIType2.Text = "lciASIType2"
        Me.lciASIType2.TextLocation = DevExpress.Utils.Locations.Top
        Me.lciASIType2.TextSize = New System.Drawing.Size(196, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(227, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(15, 48)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgZipCodeInfo
        '
        Me.lcgZipCodeInfo.CustomizationFormText = "lcgZipCodeInfo"
        Me.lcgZipCodeInfo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciZipCode, Me.lciZipCodeZone, Me.EmptySpaceItem9})
        Me.lcgZipCodeInfo.Location = New System.Drawing.Point(607, 0)
        Me.lcgZipCodeInfo.Name = "lcgZipCodeInfo"
        Me.lcgZipCodeInfo.Size = New System.Drawing.Size(296, 91)
        Me.lcgZipCodeInfo.Text = "lcgZipCodeInfo"
        '
        'lciZipCode
        '
        Me.lciZipCode.Control = Me.txeZipCode
        Me.lciZipCode.CustomizationFormText = "lciZipCode"
        Me.lciZipCode.Location = New System.Drawing.Point(0, 0)
        Me.lciZipCode.Name = "lciZipCode"
        Me.lciZipCode.Size = New System.Drawing.Size(253, 24)
        Me.lciZipCode.Text = "lciZipCode"
        Me.lciZipCode.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciZipCodeZone
        '
        Me.lciZipCodeZone.Control = Me.txeZipCodeZone
        Me.lciZipCodeZone.CustomizationFormText = "lciZipCodeZone"
        Me.lciZipCodeZone.Location = New System.Drawing.Point(0, 24)
        Me.lciZipCodeZone.Name = "lciZipCodeZone"
        Me.lciZipCodeZone.Size = New System.Drawing.Size(253, 24)
        Me.lciZipCodeZone.Text = "lciZipCodeZone"
        Me.lciZipCodeZone.TextSize = New System.Drawing.Size(196, 13)
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(253, 0)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(19, 48)
        Me.EmptySpaceItem9.Text = "EmptySpaceItem9"
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(1169, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(10, 91)
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgFireDampers
        '
        Me.lcgFireDampers.CustomizationFormText = "lcgFireDampers"
        Me.lcgFireDampers.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgASEPModulesFD, Me.lcgASEMModulesFD, Me.lcgASEMCModulesFD, Me.EmptySpaceItem1})
        Me.lcgFireDampers.Location = New System.Drawing.Point(0, 134)
        Me.lcgFireDampers.Name = "lcgFireDampers"
        Me.lcgFireDampers.Size = New System.Drawing.Size(1203, 295)
        Me.lcgFireDampers.Text = "lcgFireDampers"
        '
        'lcgASEPModulesFD
        '
        Me.lcgASEPModulesFD.CustomizationFormText = "lcgASEPModules"
        Me.lcgASEPModulesFD.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciFusibleLinkOneSwitch, Me.lciFusibleLinkTwoSwitches, Me.lciAdditionalASEPModules, Me.lciCountASEPModulesFD, Me.lciFusibleLinkOneSwitchInfo, Me.esiASEPModules, Me.lciFusibleLinkTwoSwitchesInfo, Me.esiASEPModulesFDRight})
        Me.lcgASEPModulesFD.Location = New System.Drawing.Point(0, 0)
        Me.lcgASEPModulesFD.Name = "lcgASEPModulesFD"
        Me.lcgASEPModulesFD.Size = New System.Drawing.Size(321, 252)
        Me.lcgASEPModulesFD.Text = "lcgASEPModulesFD"
        '
        'lciFusibleLinkOneSwitch
        '
        Me.lciFusibleLinkOneSwitch.Control = Me.txeFusibleLinkOneSwitch
        Me.lciFusibleLinkOneSwitch.CustomizationFormText = "lciFusibleLinkOneSwitch"
        Me.lciFusibleLinkOneSwitch.Location = New System.Drawing.Point(0, 0)
        Me.lciFusibleLinkOneSwitch.Name = "lciFusibleLinkOneSwitch"
        Me.lciFusibleLinkOneSwitch.Size = New System.Drawing.Size(253, 28)
        Me.lciFusibleLinkOneSwitch.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciFusibleLinkOneSwitch.Text = "lciFusibleLinkOneSwitch"
        Me.lciFusibleLinkOneSwitch.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciFusibleLinkTwoSwitches
        '
        Me.lciFusibleLinkTwoSwitches.Control = Me.txeFusibleLinkTwoSwitches
        Me.lciFusibleLinkTwoSwitches.CustomizationFormText = "lciFusibleLinkTwoSwitches"
        Me.lciFusibleLinkTwoSwitches.Location = New System.Drawing.Point(0, 28)
        Me.lciFusibleLinkTwoSwitches.Name = "lciFusibleLinkTwoSwitches"
        Me.lciFusibleLinkTwoSwitches.Size = New System.Drawing.Size(253, 28)
        Me.lciFusibleLinkTwoSwitches.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciFusibleLinkTwoSwitches.Text = "lciFusibleLinkTwoSwitches"
        Me.lciFusibleLinkTwoSwitches.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciAdditionalASEPModules
        '
        Me.lciAdditionalASEPModules.Control = Me.txeAdditionalASEPModules
        Me.lciAdditionalASEPModules.CustomizationFormText = "lciAdditionalASEPModules"
        Me.lciAdditionalASEPModules.Location = New System.Drawing.Point(0, 157)
        Me.lciAdditionalASEPModules.Name = "lciAdditionalASEPModules"
        Me.lciAdditionalASEPModules.Size = New System.Drawing.Size(277, 28)
        Me.lciAdditionalASEPModules.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciAdditionalASEPModules.Text = "lciAdditionalASEPModules"
        Me.lciAdditionalASEPModules.TextSize = New System.Drawing.Size(196, 13)
        Me.lciAdditionalASEPModules.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciCountASEPModulesFD
        '
        Me.lciCountASEPModulesFD.Control = Me.txeCountASEPModulesFD
        Me.lciCountASEPModulesFD.CustomizationFormText = "lciCountASEPModules"
        Me.lciCountASEPModulesFD.Location = New System.Drawing.Point(0, 185)
        Me.lciCountASEPModulesFD.Name = "lciCountASEPModulesFD"
        Me.lciCountASEPModulesFD.Size = New System.Drawing.Size(277, 24)
        Me.lciCountASEPModulesFD.Text = "lciCountASEPModulesFD"
        Me.lciCountASEPModulesFD.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciFusibleLinkOneSwitchInfo
        '
        Me.lciFusibleLinkOneSwitchInfo.Control = Me.picFusibleLinkOneSwitchInfo
        Me.lciFusibleLinkOneSwitchInfo.CustomizationFormText = "lciFusibleLinkOneSwitchInfo"
        Me.lciFusibleLinkOneSwitchInfo.Location = New System.Drawing.Point(253, 0)
        Me.lciFusibleLinkOneSwitchInfo.MaxSize = New System.Drawing.Size(24, 26)
        Me.lciFusibleLinkOneSwitchInfo.MinSize = New System.Drawing.Size(24, 26)
        Me.lciFusibleLinkOneSwitchInfo.Name = "lciFusibleLinkOneSwitchInfo"
        Me.lciFusibleLinkOneSwitchInfo.Size = New System.Drawing.Size(24, 28)
        Me.lciFusibleLinkOneSwitchInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciFusibleLinkOneSwitchInfo.Text = "lciFusibleLinkOneSwitchInfo"
        Me.lciFusibleLinkOneSwitchInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciFusibleLinkOneSwitchInfo.TextToControlDistance = 0
        Me.lciFusibleLinkOneSwitchInfo.TextVisible = False
        '
        'esiASEPModules
        '
        Me.esiASEPModules.AllowHotTrack = False
        Me.esiASEPModules.CustomizationFormText = "esiASEPModules"
        Me.esiASEPModules.Location = New System.Drawing.Point(0, 56)
        Me.esiASEPModules.MinSize = New System.Drawing.Size(1, 1)
        Me.esiASEPModules.Name = "esiASEPModules"
        Me.esiASEPModules.Size = New System.Drawing.Size(277, 101)
        Me.esiASEPModules.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiASEPModules.Text = "esiASEPModules"
        Me.esiASEPModules.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciFusibleLinkTwoSwitchesInfo
        '
        Me.lciFusibleLinkTwoSwitchesInfo.Control = Me.picFusibleLinkTwoSwitchesInfo
        Me.lciFusibleLinkTwoSwitchesInfo.CustomizationFormText = "lciFusibleLinkTwoSwitchesInfo"
        Me.lciFusibleLinkTwoSwitchesInfo.Location = New System.Drawing.Point(253, 28)
        Me.lciFusibleLinkTwoSwitchesInfo.MaxSize = New System.Drawing.Size(24, 26)
        Me.lciFusibleLinkTwoSwitchesInfo.MinSize = New System.Drawing.Size(24, 26)
        Me.lciFusibleLinkTwoSwitchesInfo.Name = "lciFusibleLinkTwoSwitchesInfo"
        Me.lciFusibleLinkTwoSwitchesInfo.Size = New System.Drawing.Size(24, 28)
        Me.lciFusibleLinkTwoSwitchesInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciFusibleLinkTwoSwitchesInfo.Text = "lciFusibleLinkTwoSwitchesInfo"
        Me.lciFusibleLinkTwoSwitchesInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciFusibleLinkTwoSwitchesInfo.TextToControlDistance = 0
        Me.lciFusibleLinkTwoSwitchesInfo.TextVisible = False
        '
        'esiASEPModulesFDRight
        '
        Me.esiASEPModulesFDRight.AllowHotTrack = False
        Me.esiASEPModulesFDRight.CustomizationFormText = "EmptySpaceItem1"
        Me.esiASEPModulesFDRight.Location = New System.Drawing.Point(277, 0)
        Me.esiASEPModulesFDRight.Name = "esiASEPModulesFDRight"
        Me.esiASEPModulesFDRight.Size = New System.Drawing.Size(20, 209)
        Me.esiASEPModulesFDRight.Text = "esiASEPModulesFDRight"
        Me.esiASEPModulesFDRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgASEMModulesFD
        '
        Me.lcgASEMModulesFD.CustomizationFormText = "lcgASEMModules"
        Me.lcgASEMModulesFD.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciWithSpringReturnAttenuator, Me.lciAirTransferApplication, Me.lciCountASEMModulesFD, Me.lciWithSpringReturnAttenuatorInfo, Me.esiASEMModules, Me.lciAirTransferApplicationInfo, Me.esiASEMModulesFDRight, Me.lciLeafDampers, Me.licLeafDampersInfo})
        Me.lcgASEMModulesFD.Location = New System.Drawing.Point(321, 0)
        Me.lcgASEMModulesFD.Name = "lcgASEMModulesFD"
        Me.lcgASEMModulesFD.Size = New System.Drawing.Size(321, 252)
        Me.lcgASEMModulesFD.Text = "lcgASEMModulesFD"
        '
        'lciWithSpringReturnAttenuator
        '
        Me.lciWithSpringReturnAttenuator.Control = Me.txeWithSpringReturnAttenuator
        Me.lciWithSpringReturnAttenuator.CustomizationFormText = "lciWithSpringReturnAttenuator"
        Me.lciWithSpringReturnAttenuator.Location = New System.Drawing.Point(0, 0)
        Me.lciWithSpringReturnAttenuator.Name = "lciWithSpringReturnAttenuator"
        Me.lciWithSpringReturnAttenuator.Size = New System.Drawing.Size(253, 32)
        Me.lciWithSpringReturnAttenuator.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciWithSpringReturnAttenuator.Text = "lciWithSpringReturnAttenuator"
        Me.lciWithSpringReturnAttenuator.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciAirTransferApplication
        '
        Me.lciAirTransferApplication.Control = Me.txeAirTransferApplication
        Me.lciAirTransferApplication.CustomizationFormText = "lciAirTransferApplication"
        Me.lciAirTransferApplication.Location = New System.Drawing.Point(0, 32)
        Me.lciAirTransferApplication.Name = "lciAirTransferApplication"
        Me.lciAirTransferApplication.Size = New System.Drawing.Size(253, 32)
        Me.lciAirTransferApplication.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciAirTransferApplication.Text = "lciAirTransferApplication"
        Me.lciAirTransferApplication.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciCountASEMModulesFD
        '
        Me.lciCountASEMModulesFD.Control = Me.txeCountASEMModulesFD
        Me.lciCountASEMModulesFD.CustomizationFormText = "lciCountASEMModules"
        Me.lciCountASEMModulesFD.Location = New System.Drawing.Point(0, 185)
        Me.lciCountASEMModulesFD.Name = "lciCountASEMModulesFD"
        Me.lciCountASEMModulesFD.Size = New System.Drawing.Size(277, 24)
        Me.lciCountASEMModulesFD.Text = "lciCountASEMModulesFD"
        Me.lciCountASEMModulesFD.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciWithSpringReturnAttenuatorInfo
        '
        Me.lciWithSpringReturnAttenuatorInfo.Control = Me.picWithSpringReturnAttenuatorInfo
        Me.lciWithSpringReturnAttenuatorInfo.CustomizationFormText = "lciWithSpringReturnAttenuatorInfo"
        Me.lciWithSpringReturnAttenuatorInfo.Location = New System.Drawing.Point(253, 0)
        Me.lciWithSpringReturnAttenuatorInfo.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciWithSpringReturnAttenuatorInfo.MinSize = New System.Drawing.Size(24, 32)
        Me.lciWithSpringReturnAttenuatorInfo.Name = "lciWithSpringReturnAttenuatorInfo"
        Me.lciWithSpringReturnAttenuatorInfo.Size = New System.Drawing.Size(24, 32)
        Me.lciWithSpringReturnAttenuatorInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWithSpringReturnAttenuatorInfo.Text = "lciWithSpringReturnAttenuatorInfo"
        Me.lciWithSpringReturnAttenuatorInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWithSpringReturnAttenuatorInfo.TextToControlDistance = 0
        Me.lciWithSpringReturnAttenuatorInfo.TextVisible = False
        '
        'esiASEMModules
        '
        Me.esiASEMModules.AllowHotTrack = False
        Me.esiASEMModules.CustomizationFormText = "esiASEMModules"
        Me.esiASEMModules.Location = New System.Drawing.Point(0, 92)
        Me.esiASEMModules.MinSize = New System.Drawing.Size(1, 1)
        Me.esiASEMModules.Name = "esiASEMModules"
        Me.esiASEMModules.Size = New System.Drawing.Size(277, 93)
        Me.esiASEMModules.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiASEMModules.Text = "esiASEMModules"
        Me.esiASEMModules.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciAirTransferApplicationInfo
        '
        Me.lciAirTransferApplicationInfo.Control = Me.picAirTransferApplicationInfo
        Me.lciAirTransferApplicationInfo.CustomizationFormText = "LayoutControlItem5"
        Me.lciAirTransferApplicationInfo.Location = New System.Drawing.Point(253, 32)
        Me.lciAirTransferApplicationInfo.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciAirTransferApplicationInfo.MinSize = New System.Drawing.Size(24, 32)
        Me.lciAirTransferApplicationInfo.Name = "lciAirTransferApplicationInfo"
        Me.lciAirTransferApplicationInfo.Size = New System.Drawing.Size(24, 32)
        Me.lciAirTransferApplicationInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAirTransferApplicationInfo.Text = "lciAirTransferApplicationInfo"
        Me.lciAirTransferApplicationInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAirTransferApplicationInfo.TextToControlDistance = 0
        Me.lciAirTransferApplicationInfo.TextVisible = False
        '
        'esiASEMModulesFDRight
        '
        Me.esiASEMModulesFDRight.AllowHotTrack = False
        Me.esiASEMModulesFDRight.CustomizationFormText = "EmptySpaceItem2"
        Me.esiASEMModulesFDRight.Location = New System.Drawing.Point(277, 0)
        Me.esiASEMModulesFDRight.Name = "esiASEMModulesFDRight"
        Me.esiASEMModulesFDRight.Size = New System.Drawing.Size(20, 209)
        Me.esiASEMModulesFDRight.Text = "esiASEMModulesFDRight"
        Me.esiASEMModulesFDRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciLeafDampers
        '
        Me.lciLeafDampers.Control = Me.txeLeafDampers
        Me.lciLeafDampers.CustomizationFormText = "lciLeafDampers"
        Me.lciLeafDampers.Location = New System.Drawing.Point(0, 64)
        Me.lciLeafDampers.Name = "lciLeafDampers"
        Me.lciLeafDampers.Size = New System.Drawing.Size(253, 28)
        Me.lciLeafDampers.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciLeafDampers.Text = "lciLeafDampers"
        Me.lciLeafDampers.TextSize = New System.Drawing.Size(196, 13)
        '
        'licLeafDampersInfo
        '
        Me.licLeafDampersInfo.Control = Me.picLeafDampersInfo
        Me.licLeafDampersInfo.CustomizationFormText = "LayoutControlItem3"
        Me.licLeafDampersInfo.Location = New System.Drawing.Point(253, 64)
        Me.licLeafDampersInfo.Name = "licLeafDampersInfo"
        Me.licLeafDampersInfo.Size = New System.Drawing.Size(24, 28)
        Me.licLeafDampersInfo.Text = "licLeafDampersInfo"
        Me.licLeafDampersInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.licLeafDampersInfo.TextToControlDistance = 0
        Me.licLeafDampersInfo.TextVisible = False
        '
        'lcgASEMCModulesFD
        '
        Me.lcgASEMCModulesFD.CustomizationFormText = "lcgASEMCModules"
        Me.lcgASEMCModulesFD.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciKAEU, Me.lciExplosionProofSpringReturnAttenuator, Me.lciCountASEMCModulesFD, Me.lciKAEUInfo, Me.lciExplosionProofSpringReturnAttenuatorInfo, Me.lcgExpertMode1, Me.esiASEMCModulesFDRight, Me.esiASEMCModules})
        Me.lcgASEMCModulesFD.Location = New System.Drawing.Point(642, 0)
        Me.lcgASEMCModulesFD.Name = "lcgASEMCModulesFD"
        Me.lcgASEMCModulesFD.Size = New System.Drawing.Size(323, 252)
        Me.lcgASEMCModulesFD.Text = "lcgASEMCModulesFD"
        '
        'lciKAEU
        '
        Me.lciKAEU.Control = Me.txeKAEU
        Me.lciKAEU.CustomizationFormText = "LayoutControlItem7"
        Me.lciKAEU.Location = New System.Drawing.Point(0, 0)
        Me.lciKAEU.Name = "lciKAEU"
        Me.lciKAEU.Size = New System.Drawing.Size(253, 28)
        Me.lciKAEU.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciKAEU.Text = "lciKAEU"
        Me.lciKAEU.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciExplosionProofSpringReturnAttenuator
        '
        Me.lciExplosionProofSpringReturnAttenuator.Control = Me.txeExplosionProofSpringReturnAttenuator
        Me.lciExplosionProofSpringReturnAttenuator.CustomizationFormText = "LayoutControlItem6"
        Me.lciExplosionProofSpringReturnAttenuator.Location = New System.Drawing.Point(0, 28)
        Me.lciExplosionProofSpringReturnAttenuator.Name = "lciExplosionProofSpringReturnAttenuator"
        Me.lciExplosionProofSpringReturnAttenuator.Size = New System.Drawing.Size(253, 28)
        Me.lciExplosionProofSpringReturnAttenuator.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciExplosionProofSpringReturnAttenuator.Text = "lciExplosionProofSpringReturnAttenuator"
        Me.lciExplosionProofSpringReturnAttenuator.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciCountASEMCModulesFD
        '
        Me.lciCountASEMCModulesFD.Control = Me.txeCountASEMCModulesFD
        Me.lciCountASEMCModulesFD.CustomizationFormText = "LayoutControlItem11"
        Me.lciCountASEMCModulesFD.Location = New System.Drawing.Point(0, 185)
        Me.lciCountASEMCModulesFD.Name = "lciCountASEMCModulesFD"
        Me.lciCountASEMCModulesFD.Size = New System.Drawing.Size(277, 24)
        Me.lciCountASEMCModulesFD.Text = "lciCountASEMCModulesFD"
        Me.lciCountASEMCModulesFD.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciKAEUInfo
        '
        Me.lciKAEUInfo.Control = Me.picKAEUInfo
        Me.lciKAEUInfo.CustomizationFormText = "LayoutControlItem12"
        Me.lciKAEUInfo.Location = New System.Drawing.Point(253, 0)
        Me.lciKAEUInfo.MaxSize = New System.Drawing.Size(24, 26)
        Me.lciKAEUInfo.MinSize = New System.Drawing.Size(24, 26)
        Me.lciKAEUInfo.Name = "lciKAEUInfo"
        Me.lciKAEUInfo.Size = New System.Drawing.Size(24, 28)
        Me.lciKAEUInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciKAEUInfo.Text = "lciKAEUInfo"
        Me.lciKAEUInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciKAEUInfo.TextToControlDistance = 0
        Me.lciKAEUInfo.TextVisible = False
        '
        'lciExplosionProofSpringReturnAttenuatorInfo
        '
        Me.lciExplosionProofSpringReturnAttenuatorInfo.Control = Me.picExplosionProofSpringReturnAttenuatorInfo
        Me.lciExplosionProofSpringReturnAttenuatorInfo.CustomizationFormText = "LayoutControlItem13"
        Me.lciExplosionProofSpringReturnAttenuatorInfo.Location = New System.Drawing.Point(253, 28)
        Me.lciExplosionProofSpringReturnAttenuatorInfo.MaxSize = New System.Drawing.Size(24, 26)
        Me.lciExplosionProofSpringReturnAttenuatorInfo.MinSize = New System.Drawing.Size(24, 26)
        Me.lciExplosionProofSpringReturnAttenuatorInfo.Name = "lciExplosionProofSpringReturnAttenuatorInfo"
        Me.lciExplosionProofSpringReturnAttenuatorInfo.Size = New System.Drawing.Size(24, 28)
        Me.lciExplosionProofSpringReturnAttenuatorInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciExplosionProofSpringReturnAttenuatorInfo.Text = "lciExplosionProofSpringReturnAttenuatorInfo"
        Me.lciExplosionProofSpringReturnAttenuatorInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExplosionProofSpringReturnAttenuatorInfo.TextToControlDistance = 0
        Me.lciExplosionProofSpringReturnAttenuatorInfo.TextVisible = False
        '
        'lcgExpertMode1
        '
        Me.lcgExpertMode1.CustomizationFormText = "lcgExpertMode1"
        Me.lcgExpertMode1.GroupBordersVisible = False
        Me.lcgExpertMode1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciFusibleLinkOneSwitchRC, Me.lciFusibleLinkTwoSwitchesRC, Me.lciAdditionalASEMCModules, Me.lciExpertMode1Info, Me.lciExpertMode2Info, Me.lciWithSpringReturnAttenuatorRC, Me.lciExpertMode3Info})
        Me.lcgExpertMode1.Location = New System.Drawing.Point(0, 56)
        Me.lcgExpertMode1.Name = "lcgExpertMode1"
        Me.lcgExpertMode1.Size = New System.Drawing.Size(277, 124)
        Me.lcgExpertMode1.Text = "lcgExpertMode1"
        '
        'lciFusibleLinkOneSwitchRC
        '
        Me.lciFusibleLinkOneSwitchRC.Control = Me.txeFusibleLinkOneSwitchRC
        Me.lciFusibleLinkOneSwitchRC.CustomizationFormText = "LayoutControlItem8"
        Me.lciFusibleLinkOneSwitchRC.Location = New System.Drawing.Point(0, 0)
        Me.lciFusibleLinkOneSwitchRC.Name = "lciFusibleLinkOneSwitchRC"
        Me.lciFusibleLinkOneSwitchRC.Size = New System.Drawing.Size(253, 32)
        Me.lciFusibleLinkOneSwitchRC.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciFusibleLinkOneSwitchRC.Text = "lciFusibleLinkOneSwitchRC"
        Me.lciFusibleLinkOneSwitchRC.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciFusibleLinkTwoSwitchesRC
        '
        Me.lciFusibleLinkTwoSwitchesRC.Control = Me.txeFusibleLinkTwoSwitchesRC
        Me.lciFusibleLinkTwoSwitchesRC.CustomizationFormText = "LayoutControlItem9"
        Me.lciFusibleLinkTwoSwitchesRC.Location = New System.Drawing.Point(0, 32)
        Me.lciFusibleLinkTwoSwitchesRC.Name = "lciFusibleLinkTwoSwitchesRC"
        Me.lciFusibleLinkTwoSwitchesRC.Size = New System.Drawing.Size(253, 32)
        Me.lciFusibleLinkTwoSwitchesRC.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciFusibleLinkTwoSwitchesRC.Text = "lciFusibleLinkTwoSwitchesRC"
        Me.lciFusibleLinkTwoSwitchesRC.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciAdditionalASEMCModules
        '
        Me.lciAdditionalASEMCModules.Control = Me.txeAdditionalASEMCModules
        Me.lciAdditionalASEMCModules.CustomizationFormText = "LayoutControlItem10"
        Me.lciAdditionalASEMCModules.Location = New System.Drawing.Point(0, 96)
        Me.lciAdditionalASEMCModules.Name = "lciAdditionalASEMCModules"
        Me.lciAdditionalASEMCModules.Size = New System.Drawing.Size(277, 28)
        Me.lciAdditionalASEMCModules.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciAdditionalASEMCModules.Text = "lciAdditionalASEMCModules"
        Me.lciAdditionalASEMCModules.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciExpertMode1Info
        '
        Me.lciExpertMode1Info.Control = Me.picFusibleLinkOneSwitchRCInfo
        Me.lciExpertMode1Info.CustomizationFormText = "LayoutControlItem14"
        Me.lciExpertMode1Info.Location = New System.Drawing.Point(253, 0)
        Me.lciExpertMode1Info.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode1Info.MinSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode1Info.Name = "lciExpertMode1Info"
        Me.lciExpertMode1Info.Size = New System.Drawing.Size(24, 32)
        Me.lciExpertMode1Info.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciExpertMode1Info.Text = "lciExpertMode1Info"
        Me.lciExpertMode1Info.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExpertMode1Info.TextToControlDistance = 0
        Me.lciExpertMode1Info.TextVisible = False
        '
        'lciExpertMode2Info
        '
        Me.lciExpertMode2Info.Control = Me.picFusibleLinkTwoSwitchesRCInfo
        Me.lciExpertMode2Info.CustomizationFormText = "LayoutControlItem15"
        Me.lciExpertMode2Info.Location = New System.Drawing.Point(253, 32)
        Me.lciExpertMode2Info.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode2Info.MinSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode2Info.Name = "lciExpertMode2Info"
        Me.lciExpertMode2Info.Size = New System.Drawing.Size(24, 32)
        Me.lciExpertMode2Info.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciExpertMode2Info.Text = "lciExpertMode2Info"
        Me.lciExpertMode2Info.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExpertMode2Info.TextToControlDistance = 0
        Me.lciExpertMode2Info.TextVisible = False
        '
        'lciWithSpringReturnAttenuatorRC
        '
        Me.lciWithSpringReturnAttenuatorRC.Control = Me.txeWithSpringReturnAttenuatorRC
        Me.lciWithSpringReturnAttenuatorRC.CustomizationFormText = "lciWithSpringReturnAttenuatorRC"
        Me.lciWithSpringReturnAttenuatorRC.Location = New System.Drawing.Point(0, 64)
        Me.lciWithSpringReturnAttenuatorRC.Name = "lciWithSpringReturnAttenuatorRC"
        Me.lciWithSpringReturnAttenuatorRC.Size = New System.Drawing.Size(253, 32)
        Me.lciWithSpringReturnAttenuatorRC.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciWithSpringReturnAttenuatorRC.Text = "lciWithSpringReturnAttenuatorRC"
        Me.lciWithSpringReturnAttenuatorRC.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciExpertMode3Info
        '
        Me.lciExpertMode3Info.Control = Me.picWithSpringReturnAttenuatorRCInfo
        Me.lciExpertMode3Info.CustomizationFormText = "LayoutControlItem16"
        Me.lciExpertMode3Info.Location = New System.Drawing.Point(253, 64)
        Me.lciExpertMode3Info.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode3Info.MinSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode3Info.Name = "lciExpertMode3Info"
        Me.lciExpertMode3Info.Size = New System.Drawing.Size(24, 32)
        Me.lciExpertMode3Info.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciExpertMode3Info.Text = "lciExpertMode3Info"
        Me.lciExpertMode3Info.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExpertMode3Info.TextToControlDistance = 0
        Me.lciExpertMode3Info.TextVisible = False
        '
        'esiASEMCModulesFDRight
        '
        Me.esiASEMCModulesFDRight.AllowHotTrack = False
        Me.esiASEMCModulesFDRight.CustomizationFormText = "EmptySpaceItem3"
        Me.esiASEMCModulesFDRight.Location = New System.Drawing.Point(277, 0)
        Me.esiASEMCModulesFDRight.Name = "esiASEMCModulesFDRight"
        Me.esiASEMCModulesFDRight.Size = New System.Drawing.Size(22, 209)
        Me.esiASEMCModulesFDRight.Text = "esiASEMCModulesFDRight"
        Me.esiASEMCModulesFDRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'esiASEMCModules
        '
        Me.esiASEMCModules.AllowHotTrack = False
        Me.esiASEMCModules.BestFitWeight = 0
        Me.esiASEMCModules.CustomizationFormText = "EmptySpaceItem1"
        Me.esiASEMCModules.Location = New System.Drawing.Point(0, 180)
        Me.esiASEMCModules.MinSize = New System.Drawing.Size(1, 1)
        Me.esiASEMCModules.Name = "esiASEMCModules"
        Me.esiASEMCModules.Size = New System.Drawing.Size(277, 5)
        Me.esiASEMCModules.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiASEMCModules.Text = "esiASEMCModules"
        Me.esiASEMCModules.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(965, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(214, 252)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgSmokeDetectors
        '
        Me.lcgSmokeDetectors.CustomizationFormText = "lcgSmokeDetectors"
        Me.lcgSmokeDetectors.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgASEMCModulesSD, Me.lcgASEMModulesSD})
        Me.lcgSmokeDetectors.Location = New System.Drawing.Point(0, 429)
        Me.lcgSmokeDetectors.Name = "lcgSmokeDetectors"
        Me.lcgSmokeDetectors.Size = New System.Drawing.Size(1203, 142)
        Me.lcgSmokeDetectors.Text = "lcgSmokeDetectors"
        '
        'lcgASEMCModulesSD
        '
        Me.lcgASEMCModulesSD.CustomizationFormText = "lcgASEMCModulesSD"
        Me.lcgASEMCModulesSD.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSmokeDetectors24VDC, Me.lciCountASEMCModulesSD, Me.lciExpertMode4Info, Me.esiASEMCModulesSDRight})
        Me.lcgASEMCModulesSD.Location = New System.Drawing.Point(346, 0)
        Me.lcgASEMCModulesSD.Name = "lcgASEMCModulesSD"
        Me.lcgASEMCModulesSD.Size = New System.Drawing.Size(833, 99)
        Me.lcgASEMCModulesSD.Text = "lcgASEMCModulesSD"
        '
        'lciSmokeDetectors24VDC
        '
        Me.lciSmokeDetectors24VDC.Control = Me.txeSmokeDetectors24VDC
        Me.lciSmokeDetectors24VDC.CustomizationFormText = "lciExpertMode4"
        Me.lciSmokeDetectors24VDC.Location = New System.Drawing.Point(0, 0)
        Me.lciSmokeDetectors24VDC.Name = "lciSmokeDetectors24VDC"
        Me.lciSmokeDetectors24VDC.Size = New System.Drawing.Size(253, 32)
        Me.lciSmokeDetectors24VDC.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciSmokeDetectors24VDC.Text = "lciSmokeDetectors24VDC"
        Me.lciSmokeDetectors24VDC.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciCountASEMCModulesSD
        '
        Me.lciCountASEMCModulesSD.Control = Me.txeCountASEMCModulesSD
        Me.lciCountASEMCModulesSD.CustomizationFormText = "lciCountASEMCModulesSD"
        Me.lciCountASEMCModulesSD.Location = New System.Drawing.Point(0, 32)
        Me.lciCountASEMCModulesSD.Name = "lciCountASEMCModulesSD"
        Me.lciCountASEMCModulesSD.Size = New System.Drawing.Size(277, 24)
        Me.lciCountASEMCModulesSD.Text = "lciCountASEMCModulesSD"
        Me.lciCountASEMCModulesSD.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciExpertMode4Info
        '
        Me.lciExpertMode4Info.Control = Me.picSmokeDetectors24VDCInfo
        Me.lciExpertMode4Info.CustomizationFormText = "lciExpertMode4Info"
        Me.lciExpertMode4Info.Location = New System.Drawing.Point(253, 0)
        Me.lciExpertMode4Info.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode4Info.MinSize = New System.Drawing.Size(24, 32)
        Me.lciExpertMode4Info.Name = "lciExpertMode4Info"
        Me.lciExpertMode4Info.Size = New System.Drawing.Size(24, 32)
        Me.lciExpertMode4Info.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciExpertMode4Info.Text = "lciExpertMode4Info"
        Me.lciExpertMode4Info.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExpertMode4Info.TextToControlDistance = 0
        Me.lciExpertMode4Info.TextVisible = False
        '
        'esiASEMCModulesSDRight
        '
        Me.esiASEMCModulesSDRight.AllowHotTrack = False
        Me.esiASEMCModulesSDRight.CustomizationFormText = "EmptySpaceItem5"
        Me.esiASEMCModulesSDRight.Location = New System.Drawing.Point(277, 0)
        Me.esiASEMCModulesSDRight.Name = "esiASEMCModulesSDRight"
        Me.esiASEMCModulesSDRight.Size = New System.Drawing.Size(532, 56)
        Me.esiASEMCModulesSDRight.Text = "esiASEMCModulesSDRight"
        Me.esiASEMCModulesSDRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgASEMModulesSD
        '
        Me.lcgASEMModulesSD.CustomizationFormText = "lcgASEMModulesSD"
        Me.lcgASEMModulesSD.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSmokeDetectors, Me.lciCountASEMModulesSD, Me.lciSmokeDetectorsInfo, Me.esiASEMModulesSDRight})
        Me.lcgASEMModulesSD.Location = New System.Drawing.Point(0, 0)
        Me.lcgASEMModulesSD.Name = "lcgASEMModulesSD"
        Me.lcgASEMModulesSD.Size = New System.Drawing.Size(346, 99)
        Me.lcgASEMModulesSD.Text = "lcgASEMModulesSD"
        '
        'lciSmokeDetectors
        '
        Me.lciSmokeDetectors.Control = Me.txeSmokeDetectors
        Me.lciSmokeDetectors.CustomizationFormText = "lciSmokeDetectors"
        Me.lciSmokeDetectors.Location = New System.Drawing.Point(0, 0)
        Me.lciSmokeDetectors.Name = "lciSmokeDetectors"
        Me.lciSmokeDetectors.Size = New System.Drawing.Size(253, 32)
        Me.lciSmokeDetectors.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 4)
        Me.lciSmokeDetectors.Text = "lciSmokeDetectors"
        Me.lciSmokeDetectors.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciCountASEMModulesSD
        '
        Me.lciCountASEMModulesSD.Control = Me.txeCountASEMModulesSD
        Me.lciCountASEMModulesSD.CustomizationFormText = "lciCountASEMModulesSD"
        Me.lciCountASEMModulesSD.Location = New System.Drawing.Point(0, 32)
        Me.lciCountASEMModulesSD.Name = "lciCountASEMModulesSD"
        Me.lciCountASEMModulesSD.Size = New System.Drawing.Size(277, 24)
        Me.lciCountASEMModulesSD.Text = "lciCountASEMModulesSD"
        Me.lciCountASEMModulesSD.TextSize = New System.Drawing.Size(196, 13)
        '
        'lciSmokeDetectorsInfo
        '
        Me.lciSmokeDetectorsInfo.Control = Me.picSmokeDetectorsInfo
        Me.lciSmokeDetectorsInfo.CustomizationFormText = "lciSmokeDetectorsInfo"
        Me.lciSmokeDetectorsInfo.Location = New System.Drawing.Point(253, 0)
        Me.lciSmokeDetectorsInfo.MaxSize = New System.Drawing.Size(24, 32)
        Me.lciSmokeDetectorsInfo.MinSize = New System.Drawing.Size(24, 32)
        Me.lciSmokeDetectorsInfo.Name = "lciSmokeDetectorsInfo"
        Me.lciSmokeDetectorsInfo.Size = New System.Drawing.Size(24, 32)
        Me.lciSmokeDetectorsInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSmokeDetectorsInfo.Text = "lciSmokeDetectorsInfo"
        Me.lciSmokeDetectorsInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSmokeDetectorsInfo.TextToControlDistance = 0
        Me.lciSmokeDetectorsInfo.TextVisible = False
        '
        'esiASEMModulesSDRight
        '
        Me.esiASEMModulesSDRight.AllowHotTrack = False
        Me.esiASEMModulesSDRight.CustomizationFormText = "EmptySpaceItem4"
        Me.esiASEMModulesSDRight.Location = New System.Drawing.Point(277, 0)
        Me.esiASEMModulesSDRight.Name = "esiASEMModulesSDRight"
        Me.esiASEMModulesSDRight.Size = New System.Drawing.Size(45, 56)
        Me.esiASEMModulesSDRight.Text = "esiASEMModulesSDRight"
        Me.esiASEMModulesSDRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgSystem
        '
        Me.lcgSystem.CustomizationFormText = "lgNext"
        Me.lcgSystem.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgELNOLORSystem, Me.EmptySpaceItem3, Me.esiHeightPusher, Me.EmptySpaceItem6})
        Me.lcgSystem.Location = New System.Drawing.Point(0, 571)
        Me.lcgSystem.Name = "lcgSystem"
        Me.lcgSystem.Size = New System.Drawing.Size(1203, 209)
        Me.lcgSystem.Text = "lcgSystem"
        '
        'lcgELNOLORSystem
        '
        Me.lcgELNOLORSystem.CustomizationFormText = "lgNextCaption"
        Me.lcgELNOLORSystem.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcibtnNext, Me.lciELNOLORSystem, Me.EmptySpaceItem7})
        Me.lcgELNOLORSystem.Location = New System.Drawing.Point(0, 0)
        Me.lcgELNOLORSystem.Name = "lcgELNOLORSystem"
        Me.lcgELNOLORSystem.Size = New System.Drawing.Size(490, 151)
        Me.lcgELNOLORSystem.Text = "lcgELNOLORSystem"
        Me.lcgELNOLORSystem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lcibtnNext
        '
        Me.lcibtnNext.Control = Me.btnApplyTroxnetSystem
        Me.lcibtnNext.CustomizationFormText = "lcibtnNext"
        Me.lcibtnNext.Location = New System.Drawing.Point(340, 82)
        Me.lcibtnNext.Name = "lcibtnNext"
        Me.lcibtnNext.Size = New System.Drawing.Size(126, 26)
        Me.lcibtnNext.Text = "lcibtnNext"
        Me.lcibtnNext.TextSize = New System.Drawing.Size(0, 0)
        Me.lcibtnNext.TextToControlDistance = 0
        Me.lcibtnNext.TextVisible = False
        '
        'lciELNOLORSystem
        '
        Me.lciELNOLORSystem.Control = Me.gbELNOLORSystem
        Me.lciELNOLORSystem.CustomizationFormText = "lciELNOLORSystem"
        Me.lciELNOLORSystem.Location = New System.Drawing.Point(0, 0)
        Me.lciELNOLORSystem.MaxSize = New System.Drawing.Size(0, 108)
        Me.lciELNOLORSystem.MinSize = New System.Drawing.Size(303, 108)
        Me.lciELNOLORSystem.Name = "lciELNOLORSystem"
        Me.lciELNOLORSystem.Size = New System.Drawing.Size(340, 108)
        Me.lciELNOLORSystem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciELNOLORSystem.Text = "lciELNOLORSystem"
        Me.lciELNOLORSystem.TextSize = New System.Drawing.Size(0, 0)
        Me.lciELNOLORSystem.TextToControlDistance = 0
        Me.lciELNOLORSystem.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(340, 0)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(126, 82)
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(490, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(689, 151)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'esiHeightPusher
        '
        Me.esiHeightPusher.AllowHotTrack = False
        Me.esiHeightPusher.CustomizationFormText = "esiHeightPusher"
        Me.esiHeightPusher.Location = New System.Drawing.Point(0, 165)
        Me.esiHeightPusher.MinSize = New System.Drawing.Size(1, 1)
        Me.esiHeightPusher.Name = "esiHeightPusher"
        Me.esiHeightPusher.Size = New System.Drawing.Size(1179, 1)
        Me.esiHeightPusher.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiHeightPusher.Text = "esiHeightPusher"
        Me.esiHeightPusher.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(0, 151)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(1179, 14)
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 69)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(1210, 10)
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'FieldModulesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "FieldModulesPanel"
        Me.Size = New System.Drawing.Size(1223, 800)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.txeZipCodeZone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeZipCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbELNOLORSystem.ResumeLayout(False)
        CType(Me.picLeafDampersInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeLeafDampers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeWithSpringReturnAttenuatorRC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSmokeDetectors24VDCInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMCModulesSD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSmokeDetectors24VDC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSmokeDetectorsInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesSD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeSmokeDetectors.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWithSpringReturnAttenuatorRCInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFusibleLinkTwoSwitchesRCInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFusibleLinkOneSwitchRCInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExplosionProofSpringReturnAttenuatorInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKAEUInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMCModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAdditionalASEMCModules.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeFusibleLinkTwoSwitchesRC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeFusibleLinkOneSwitchRC.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeKAEU.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeExplosionProofSpringReturnAttenuator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAirTransferApplicationInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWithSpringReturnAttenuatorInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEMModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAirTransferApplication.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeWithSpringReturnAttenuator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFusibleLinkOneSwitchInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeCountASEPModulesFD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeAdditionalASEPModules.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeFusibleLinkTwoSwitches.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFusibleLinkTwoSwitchesInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeFusibleLinkOneSwitch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSystemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgProjectName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProjectName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgASIPowerType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciASIType8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciASIType2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgZipCodeInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciZipCodeZone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFireDampers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgASEPModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFusibleLinkOneSwitch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFusibleLinkTwoSwitches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalASEPModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCountASEPModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFusibleLinkOneSwitchInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEPModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFusibleLinkTwoSwitchesInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEPModulesFDRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgASEMModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWithSpringReturnAttenuator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirTransferApplication, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCountASEMModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWithSpringReturnAttenuatorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEMModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirTransferApplicationInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEMModulesFDRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLeafDampers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.licLeafDampersInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgASEMCModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciKAEU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExplosionProofSpringReturnAttenuator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCountASEMCModulesFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciKAEUInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExplosionProofSpringReturnAttenuatorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgExpertMode1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFusibleLinkOneSwitchRC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFusibleLinkTwoSwitchesRC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalASEMCModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExpertMode1Info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExpertMode2Info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWithSpringReturnAttenuatorRC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExpertMode3Info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEMCModulesFDRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEMCModules, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSmokeDetectors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgASEMCModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSmokeDetectors24VDC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCountASEMCModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExpertMode4Info, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEMCModulesSDRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgASEMModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSmokeDetectors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCountASEMModulesSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSmokeDetectorsInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiASEMModulesSDRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgELNOLORSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcibtnNext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciELNOLORSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiHeightPusher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
