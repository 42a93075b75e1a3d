<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BordingPanel
    Inherits AbstractXAirControlWizardSubPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BordingPanel))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btnBordingSupply = New DevExpress.XtraEditors.SimpleButton()
        Me.chkCommissioning = New DevExpress.XtraEditors.CheckEdit()
        Me.chkExhaustAirRegulator = New DevExpress.XtraEditors.CheckEdit()
        Me.lueOutdoorTemperatureSensor = New DevExpress.XtraEditors.LookUpEdit()
        Me.lueWaterTemperatureSensor = New DevExpress.XtraEditors.LookUpEdit()
        Me.chkSummerWinterCompensation = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAutoChangeOverHeatCoolValve = New DevExpress.XtraEditors.CheckEdit()
        Me.chkTrendRecording = New DevExpress.XtraEditors.CheckEdit()
        Me.chkOptimizerFunction = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHotelFunction = New DevExpress.XtraEditors.CheckEdit()
        Me.chkWebBrowser = New DevExpress.XtraEditors.CheckEdit()
        Me.chkGLT = New DevExpress.XtraEditors.CheckEdit()
        Me.txeArea5NumbersOfZones = New DevExpress.XtraEditors.TextEdit()
        Me.txeArea4NumbersOfZones = New DevExpress.XtraEditors.TextEdit()
        Me.txeArea3NumbersOfZones = New DevExpress.XtraEditors.TextEdit()
        Me.txeArea2NumbersOfZones = New DevExpress.XtraEditors.TextEdit()
        Me.txeArea1NumbersOfZones = New DevExpress.XtraEditors.TextEdit()
        Me.lueProjectType = New DevExpress.XtraEditors.LookUpEdit()
        Me.txeTotalNumbersOfZones = New DevExpress.XtraEditors.TextEdit()
        Me.txeProjectZipCode = New DevExpress.XtraEditors.TextEdit()
        Me.txeProjectLocation = New DevExpress.XtraEditors.TextEdit()
        Me.txeProjectName = New DevExpress.XtraEditors.TextEdit()
        Me.pieHotelFunction = New DevExpress.XtraEditors.PictureEdit()
        Me.pieOptimizerFunction = New DevExpress.XtraEditors.PictureEdit()
        Me.pieTrendRecording = New DevExpress.XtraEditors.PictureEdit()
        Me.pieAutoChangeOverHeatCoolValve = New DevExpress.XtraEditors.PictureEdit()
        Me.pieExhaustAirRegulator = New DevExpress.XtraEditors.PictureEdit()
        Me.pieOutdoorTemperatureSensor = New DevExpress.XtraEditors.PictureEdit()
        Me.pieWaterTemperatureSensor = New DevExpress.XtraEditors.PictureEdit()
        Me.pieSummerWinterCompensation = New DevExpress.XtraEditors.PictureEdit()
        Me.pieGLT = New DevExpress.XtraEditors.PictureEdit()
        Me.pieWebBrowser = New DevExpress.XtraEditors.PictureEdit()
        Me.pieCommissioning = New DevExpress.XtraEditors.PictureEdit()
        Me.lcgContent = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgBoardingPage = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgProjectData = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciProjectName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciProjectZipCode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciProjectLocation = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgProjectType = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciTotalNumbersOfZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciProjectType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgFunctions = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciExhaustAirRegulator = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrendRecording = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOptimizerFunction = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciHotelFunction = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWebBrowser = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciGLT = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCentralWaterTemperatureSensor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSummerWinterCompensation = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCentralOutdoorTemperatureSensor = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSummerWinterCompensationInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOutdoorTemperatureSensorInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWaterTemperatureSensorInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWebBrowserInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciGLTInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciHotelFunctionInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOptimizerFunctionInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrendRecordingInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExhaustAirRegulatorInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAutoChangeOver = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAutoChangeOverInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgCommissioning = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciCommissioning = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCommissioningInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lcgAreas = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciArea5NumbersOfZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciArea4NumbersOfZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciArea3NumbersOfZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciArea2NumbersOfZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciArea1NumbersOfZones = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.chkCommissioning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkExhaustAirRegulator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueOutdoorTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueWaterTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSummerWinterCompensation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAutoChangeOverHeatCoolValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTrendRecording.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOptimizerFunction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHotelFunction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWebBrowser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGLT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeArea5NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeArea4NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeArea3NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeArea2NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeArea1NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueProjectType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeTotalNumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeProjectZipCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeProjectLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeProjectName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieHotelFunction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieOptimizerFunction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieTrendRecording.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieAutoChangeOverHeatCoolValve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieExhaustAirRegulator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieOutdoorTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieWaterTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieSummerWinterCompensation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieGLT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieWebBrowser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieCommissioning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgContent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgBoardingPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgProjectData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProjectName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProjectZipCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProjectLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgProjectType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTotalNumbersOfZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciProjectType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExhaustAirRegulator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrendRecording, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOptimizerFunction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHotelFunction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWebBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGLT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCentralWaterTemperatureSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSummerWinterCompensation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCentralOutdoorTemperatureSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSummerWinterCompensationInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOutdoorTemperatureSensorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWaterTemperatureSensorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWebBrowserInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGLTInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHotelFunctionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOptimizerFunctionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrendRecordingInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExhaustAirRegulatorInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAutoChangeOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAutoChangeOverInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgCommissioning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCommissioning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCommissioningInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgAreas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciArea5NumbersOfZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciArea4NumbersOfZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciArea3NumbersOfZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciArea2NumbersOfZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciArea1NumbersOfZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btnBordingSupply)
        Me.LayoutControl1.Controls.Add(Me.chkCommissioning)
        Me.LayoutControl1.Controls.Add(Me.chkExhaustAirRegulator)
        Me.LayoutControl1.Controls.Add(Me.lueOutdoorTemperatureSensor)
        Me.LayoutControl1.Controls.Add(Me.lueWaterTemperatureSensor)
        Me.LayoutControl1.Controls.Add(Me.chkSummerWinterCompensation)
        Me.LayoutControl1.Controls.Add(Me.chkAutoChangeOverHeatCoolValve)
        Me.LayoutControl1.Controls.Add(Me.chkTrendRecording)
        Me.LayoutControl1.Controls.Add(Me.chkOptimizerFunction)
        Me.LayoutControl1.Controls.Add(Me.chkHotelFunction)
        Me.LayoutControl1.Controls.Add(Me.chkWebBrowser)
        Me.LayoutControl1.Controls.Add(Me.chkGLT)
        Me.LayoutControl1.Controls.Add(Me.txeArea5NumbersOfZones)
        Me.LayoutControl1.Controls.Add(Me.txeArea4NumbersOfZones)
        Me.LayoutControl1.Controls.Add(Me.txeArea3NumbersOfZones)
        Me.LayoutControl1.Controls.Add(Me.txeArea2NumbersOfZones)
        Me.LayoutControl1.Controls.Add(Me.txeArea1NumbersOfZones)
        Me.LayoutControl1.Controls.Add(Me.lueProjectType)
        Me.LayoutControl1.Controls.Add(Me.txeTotalNumbersOfZones)
        Me.LayoutControl1.Controls.Add(Me.txeProjectZipCode)
        Me.LayoutControl1.Controls.Add(Me.txeProjectLocation)
        Me.LayoutControl1.Controls.Add(Me.txeProjectName)
        Me.LayoutControl1.Controls.Add(Me.pieHotelFunction)
        Me.LayoutControl1.Controls.Add(Me.pieOptimizerFunction)
        Me.LayoutControl1.Controls.Add(Me.pieTrendRecording)
        Me.LayoutControl1.Controls.Add(Me.pieAutoChangeOverHeatCoolValve)
        Me.LayoutControl1.Controls.Add(Me.pieExhaustAirRegulator)
        Me.LayoutControl1.Controls.Add(Me.pieOutdoorTemperatureSensor)
        Me.LayoutControl1.Controls.Add(Me.pieWaterTemperatureSensor)
        Me.LayoutControl1.Controls.Add(Me.pieSummerWinterCompensation)
        Me.LayoutControl1.Controls.Add(Me.pieGLT)
        Me.LayoutControl1.Controls.Add(Me.pieWebBrowser)
        Me.LayoutControl1.Controls.Add(Me.pieCommissioning)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(2887, 38, 845, 811)
        Me.LayoutControl1.Root = Me.lcgContent
        Me.LayoutControl1.Size = New System.Drawing.Size(801, 864)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btnBordingSupply
        '
        Me.btnBordingSupply.Location = New System.Drawing.Point(435, 186)
        Me.btnBordingSupply.Name = "btnBordingSupply"
        Me.btnBordingSupply.Size = New System.Drawing.Size(117, 22)
        Me.btnBordingSupply.StyleController = Me.LayoutControl1
        Me.btnBordingSupply.TabIndex = 26
        Me.btnBordingSupply.Text = "Supply"
        '
        'chkCommissioning
        '
        Me.chkCommissioning.Location = New System.Drawing.Point(218, 722)
        Me.chkCommissioning.Name = "chkCommissioning"
        Me.chkCommissioning.Properties.Caption = ""
        Me.chkCommissioning.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkCommissioning.Size = New System.Drawing.Size(187, 19)
        Me.chkCommissioning.StyleController = Me.LayoutControl1
        Me.chkCommissioning.TabIndex = 20
        '
        'chkExhaustAirRegulator
        '
        Me.chkExhaustAirRegulator.EditValue = True
        Me.chkExhaustAirRegulator.Enabled = False
        Me.chkExhaustAirRegulator.Location = New System.Drawing.Point(218, 656)
        Me.chkExhaustAirRegulator.Name = "chkExhaustAirRegulator"
        Me.chkExhaustAirRegulator.Properties.Caption = ""
        Me.chkExhaustAirRegulator.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkExhaustAirRegulator.Size = New System.Drawing.Size(232, 19)
        Me.chkExhaustAirRegulator.StyleController = Me.LayoutControl1
        Me.chkExhaustAirRegulator.TabIndex = 19
        '
        'lueOutdoorTemperatureSensor
        '
        Me.lueOutdoorTemperatureSensor.Location = New System.Drawing.Point(218, 464)
        Me.lueOutdoorTemperatureSensor.Name = "lueOutdoorTemperatureSensor"
        Me.lueOutdoorTemperatureSensor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueOutdoorTemperatureSensor.Size = New System.Drawing.Size(232, 20)
        Me.lueOutdoorTemperatureSensor.StyleController = Me.LayoutControl1
        Me.lueOutdoorTemperatureSensor.TabIndex = 11
        '
        'lueWaterTemperatureSensor
        '
        Me.lueWaterTemperatureSensor.Location = New System.Drawing.Point(218, 512)
        Me.lueWaterTemperatureSensor.Name = "lueWaterTemperatureSensor"
        Me.lueWaterTemperatureSensor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueWaterTemperatureSensor.Size = New System.Drawing.Size(232, 20)
        Me.lueWaterTemperatureSensor.StyleController = Me.LayoutControl1
        Me.lueWaterTemperatureSensor.TabIndex = 10
        '
        'chkSummerWinterCompensation
        '
        Me.chkSummerWinterCompensation.Location = New System.Drawing.Point(218, 440)
        Me.chkSummerWinterCompensation.Name = "chkSummerWinterCompensation"
        Me.chkSummerWinterCompensation.Properties.Caption = ""
        Me.chkSummerWinterCompensation.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkSummerWinterCompensation.Size = New System.Drawing.Size(232, 19)
        Me.chkSummerWinterCompensation.StyleController = Me.LayoutControl1
        Me.chkSummerWinterCompensation.TabIndex = 18
        '
        'chkAutoChangeOverHeatCoolValve
        '
        Me.chkAutoChangeOverHeatCoolValve.Location = New System.Drawing.Point(218, 488)
        Me.chkAutoChangeOverHeatCoolValve.Name = "chkAutoChangeOverHeatCoolValve"
        Me.chkAutoChangeOverHeatCoolValve.Properties.Caption = ""
        Me.chkAutoChangeOverHeatCoolValve.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkAutoChangeOverHeatCoolValve.Size = New System.Drawing.Size(232, 19)
        Me.chkAutoChangeOverHeatCoolValve.StyleController = Me.LayoutControl1
        Me.chkAutoChangeOverHeatCoolValve.TabIndex = 17
        '
        'chkTrendRecording
        '
        Me.chkTrendRecording.EditValue = True
        Me.chkTrendRecording.Enabled = False
        Me.chkTrendRecording.Location = New System.Drawing.Point(218, 632)
        Me.chkTrendRecording.Name = "chkTrendRecording"
        Me.chkTrendRecording.Properties.Caption = ""
        Me.chkTrendRecording.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkTrendRecording.Size = New System.Drawing.Size(232, 19)
        Me.chkTrendRecording.StyleController = Me.LayoutControl1
        Me.chkTrendRecording.TabIndex = 16
        '
        'chkOptimizerFunction
        '
        Me.chkOptimizerFunction.EditValue = True
        Me.chkOptimizerFunction.Enabled = False
        Me.chkOptimizerFunction.Location = New System.Drawing.Point(218, 608)
        Me.chkOptimizerFunction.Name = "chkOptimizerFunction"
        Me.chkOptimizerFunction.Properties.Caption = ""
        Me.chkOptimizerFunction.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkOptimizerFunction.Size = New System.Drawing.Size(232, 19)
        Me.chkOptimizerFunction.StyleController = Me.LayoutControl1
        Me.chkOptimizerFunction.TabIndex = 15
        '
        'chkHotelFunction
        '
        Me.chkHotelFunction.EditValue = True
        Me.chkHotelFunction.Enabled = False
        Me.chkHotelFunction.Location = New System.Drawing.Point(218, 584)
        Me.chkHotelFunction.Name = "chkHotelFunction"
        Me.chkHotelFunction.Properties.Caption = ""
        Me.chkHotelFunction.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkHotelFunction.Size = New System.Drawing.Size(232, 19)
        Me.chkHotelFunction.StyleController = Me.LayoutControl1
        Me.chkHotelFunction.TabIndex = 14
        '
        'chkWebBrowser
        '
        Me.chkWebBrowser.EditValue = True
        Me.chkWebBrowser.Enabled = False
        Me.chkWebBrowser.Location = New System.Drawing.Point(218, 560)
        Me.chkWebBrowser.Name = "chkWebBrowser"
        Me.chkWebBrowser.Properties.Caption = ""
        Me.chkWebBrowser.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkWebBrowser.Size = New System.Drawing.Size(232, 19)
        Me.chkWebBrowser.StyleController = Me.LayoutControl1
        Me.chkWebBrowser.TabIndex = 13
        '
        'chkGLT
        '
        Me.chkGLT.EditValue = True
        Me.chkGLT.Enabled = False
        Me.chkGLT.Location = New System.Drawing.Point(218, 536)
        Me.chkGLT.Name = "chkGLT"
        Me.chkGLT.Properties.Caption = ""
        Me.chkGLT.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkGLT.Size = New System.Drawing.Size(232, 19)
        Me.chkGLT.StyleController = Me.LayoutControl1
        Me.chkGLT.TabIndex = 12
        '
        'txeArea5NumbersOfZones
        '
        Me.txeArea5NumbersOfZones.Location = New System.Drawing.Point(218, 374)
        Me.txeArea5NumbersOfZones.Name = "txeArea5NumbersOfZones"
        Me.txeArea5NumbersOfZones.Size = New System.Drawing.Size(213, 20)
        Me.txeArea5NumbersOfZones.StyleController = Me.LayoutControl1
        Me.txeArea5NumbersOfZones.TabIndex = 9
        '
        'txeArea4NumbersOfZones
        '
        Me.txeArea4NumbersOfZones.Location = New System.Drawing.Point(218, 350)
        Me.txeArea4NumbersOfZones.Name = "txeArea4NumbersOfZones"
        Me.txeArea4NumbersOfZones.Size = New System.Drawing.Size(213, 20)
        Me.txeArea4NumbersOfZones.StyleController = Me.LayoutControl1
        Me.txeArea4NumbersOfZones.TabIndex = 8
        '
        'txeArea3NumbersOfZones
        '
        Me.txeArea3NumbersOfZones.Location = New System.Drawing.Point(218, 326)
        Me.txeArea3NumbersOfZones.Name = "txeArea3NumbersOfZones"
        Me.txeArea3NumbersOfZones.Size = New System.Drawing.Size(213, 20)
        Me.txeArea3NumbersOfZones.StyleController = Me.LayoutControl1
        Me.txeArea3NumbersOfZones.TabIndex = 7
        '
        'txeArea2NumbersOfZones
        '
        Me.txeArea2NumbersOfZones.Location = New System.Drawing.Point(218, 302)
        Me.txeArea2NumbersOfZones.Name = "txeArea2NumbersOfZones"
        Me.txeArea2NumbersOfZones.Size = New System.Drawing.Size(213, 20)
        Me.txeArea2NumbersOfZones.StyleController = Me.LayoutControl1
        Me.txeArea2NumbersOfZones.TabIndex = 6
        '
        'txeArea1NumbersOfZones
        '
        Me.txeArea1NumbersOfZones.Location = New System.Drawing.Point(218, 278)
        Me.txeArea1NumbersOfZones.Name = "txeArea1NumbersOfZones"
        Me.txeArea1NumbersOfZones.Size = New System.Drawing.Size(213, 20)
        Me.txeArea1NumbersOfZones.StyleController = Me.LayoutControl1
        Me.txeArea1NumbersOfZones.TabIndex = 5
        '
        'lueProjectType
        '
        Me.lueProjectType.Location = New System.Drawing.Point(218, 186)
        Me.lueProjectType.Name = "lueProjectType"
        Me.lueProjectType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueProjectType.Size = New System.Drawing.Size(213, 20)
        Me.lueProjectType.StyleController = Me.LayoutControl1
        Me.lueProjectType.TabIndex = 3
        '
        'txeTotalNumbersOfZones
        '
        Me.txeTotalNumbersOfZones.Location = New System.Drawing.Point(218, 212)
        Me.txeTotalNumbersOfZones.Name = "txeTotalNumbersOfZones"
        Me.txeTotalNumbersOfZones.Properties.Appearance.Options.UseTextOptions = True
        Me.txeTotalNumbersOfZones.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txeTotalNumbersOfZones.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeTotalNumbersOfZones.Properties.Mask.EditMask = "[0-9]*"
        Me.txeTotalNumbersOfZones.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.txeTotalNumbersOfZones.Properties.ValidateOnEnterKey = True
        Me.txeTotalNumbersOfZones.Size = New System.Drawing.Size(213, 20)
        Me.txeTotalNumbersOfZones.StyleController = Me.LayoutControl1
        Me.txeTotalNumbersOfZones.TabIndex = 4
        '
        'txeProjectZipCode
        '
        Me.txeProjectZipCode.Location = New System.Drawing.Point(218, 96)
        Me.txeProjectZipCode.Name = "txeProjectZipCode"
        Me.txeProjectZipCode.Size = New System.Drawing.Size(213, 20)
        Me.txeProjectZipCode.StyleController = Me.LayoutControl1
        Me.txeProjectZipCode.TabIndex = 1
        '
        'txeProjectLocation
        '
        Me.txeProjectLocation.Location = New System.Drawing.Point(218, 120)
        Me.txeProjectLocation.Name = "txeProjectLocation"
        Me.txeProjectLocation.Size = New System.Drawing.Size(213, 20)
        Me.txeProjectLocation.StyleController = Me.LayoutControl1
        Me.txeProjectLocation.TabIndex = 2
        '
        'txeProjectName
        '
        Me.txeProjectName.Location = New System.Drawing.Point(218, 72)
        Me.txeProjectName.Name = "txeProjectName"
        Me.txeProjectName.Size = New System.Drawing.Size(213, 20)
        Me.txeProjectName.StyleController = Me.LayoutControl1
        Me.txeProjectName.TabIndex = 0
        '
        'pieHotelFunction
        '
        Me.pieHotelFunction.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieHotelFunction.EditValue = resources.GetObject("pieHotelFunction.EditValue")
        Me.pieHotelFunction.Location = New System.Drawing.Point(454, 584)
        Me.pieHotelFunction.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieHotelFunction.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieHotelFunction.Name = "pieHotelFunction"
        Me.pieHotelFunction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieHotelFunction.Properties.Appearance.Options.UseBackColor = True
        Me.pieHotelFunction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieHotelFunction.Size = New System.Drawing.Size(20, 20)
        Me.pieHotelFunction.StyleController = Me.LayoutControl1
        Me.pieHotelFunction.TabIndex = 7
        '
        'pieOptimizerFunction
        '
        Me.pieOptimizerFunction.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieOptimizerFunction.EditValue = resources.GetObject("pieOptimizerFunction.EditValue")
        Me.pieOptimizerFunction.Location = New System.Drawing.Point(454, 608)
        Me.pieOptimizerFunction.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieOptimizerFunction.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieOptimizerFunction.Name = "pieOptimizerFunction"
        Me.pieOptimizerFunction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieOptimizerFunction.Properties.Appearance.Options.UseBackColor = True
        Me.pieOptimizerFunction.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieOptimizerFunction.Size = New System.Drawing.Size(20, 20)
        Me.pieOptimizerFunction.StyleController = Me.LayoutControl1
        Me.pieOptimizerFunction.TabIndex = 7
        '
        'pieTrendRecording
        '
        Me.pieTrendRecording.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieTrendRecording.EditValue = resources.GetObject("pieTrendRecording.EditValue")
        Me.pieTrendRecording.Location = New System.Drawing.Point(454, 632)
        Me.pieTrendRecording.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieTrendRecording.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieTrendRecording.Name = "pieTrendRecording"
        Me.pieTrendRecording.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieTrendRecording.Properties.Appearance.Options.UseBackColor = True
        Me.pieTrendRecording.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieTrendRecording.Size = New System.Drawing.Size(20, 20)
        Me.pieTrendRecording.StyleController = Me.LayoutControl1
        Me.pieTrendRecording.TabIndex = 7
        '
        'pieAutoChangeOverHeatCoolValve
        '
        Me.pieAutoChangeOverHeatCoolValve.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieAutoChangeOverHeatCoolValve.EditValue = resources.GetObject("pieAutoChangeOverHeatCoolValve.EditValue")
        Me.pieAutoChangeOverHeatCoolValve.Location = New System.Drawing.Point(454, 488)
        Me.pieAutoChangeOverHeatCoolValve.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieAutoChangeOverHeatCoolValve.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieAutoChangeOverHeatCoolValve.Name = "pieAutoChangeOverHeatCoolValve"
        Me.pieAutoChangeOverHeatCoolValve.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieAutoChangeOverHeatCoolValve.Properties.Appearance.Options.UseBackColor = True
        Me.pieAutoChangeOverHeatCoolValve.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieAutoChangeOverHeatCoolValve.Size = New System.Drawing.Size(20, 20)
        Me.pieAutoChangeOverHeatCoolValve.StyleController = Me.LayoutControl1
        Me.pieAutoChangeOverHeatCoolValve.TabIndex = 7
        '
        'pieExhaustAirRegulator
        '
        Me.pieExhaustAirRegulator.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieExhaustAirRegulator.EditValue = resources.GetObject("pieExhaustAirRegulator.EditValue")
        Me.pieExhaustAirRegulator.Location = New System.Drawing.Point(454, 656)
        Me.pieExhaustAirRegulator.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieExhaustAirRegulator.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieExhaustAirRegulator.Name = "pieExhaustAirRegulator"
        Me.pieExhaustAirRegulator.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieExhaustAirRegulator.Properties.Appearance.Options.UseBackColor = True
        Me.pieExhaustAirRegulator.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieExhaustAirRegulator.Size = New System.Drawing.Size(20, 20)
        Me.pieExhaustAirRegulator.StyleController = Me.LayoutControl1
        Me.pieExhaustAirRegulator.TabIndex = 7
        '
        'pieOutdoorTemperatureSensor
        '
        Me.pieOutdoorTemperatureSensor.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieOutdoorTemperatureSensor.EditValue = resources.GetObject("pieOutdoorTemperatureSensor.EditValue")
        Me.pieOutdoorTemperatureSensor.Location = New System.Drawing.Point(454, 464)
        Me.pieOutdoorTemperatureSensor.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieOutdoorTemperatureSensor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieOutdoorTemperatureSensor.Name = "pieOutdoorTemperatureSensor"
        Me.pieOutdoorTemperatureSensor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieOutdoorTemperatureSensor.Properties.Appearance.Options.UseBackColor = True
        Me.pieOutdoorTemperatureSensor.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieOutdoorTemperatureSensor.Size = New System.Drawing.Size(20, 20)
        Me.pieOutdoorTemperatureSensor.StyleController = Me.LayoutControl1
        Me.pieOutdoorTemperatureSensor.TabIndex = 7
        '
        'pieWaterTemperatureSensor
        '
        Me.pieWaterTemperatureSensor.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieWaterTemperatureSensor.EditValue = resources.GetObject("pieWaterTemperatureSensor.EditValue")
        Me.pieWaterTemperatureSensor.Location = New System.Drawing.Point(454, 512)
        Me.pieWaterTemperatureSensor.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieWaterTemperatureSensor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieWaterTemperatureSensor.Name = "pieWaterTemperatureSensor"
        Me.pieWaterTemperatureSensor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieWaterTemperatureSensor.Properties.Appearance.Options.UseBackColor = True
        Me.pieWaterTemperatureSensor.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieWaterTemperatureSensor.Size = New System.Drawing.Size(20, 20)
        Me.pieWaterTemperatureSensor.StyleController = Me.LayoutControl1
        Me.pieWaterTemperatureSensor.TabIndex = 7
        '
        'pieSummerWinterCompensation
        '
        Me.pieSummerWinterCompensation.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieSummerWinterCompensation.EditValue = resources.GetObject("pieSummerWinterCompensation.EditValue")
        Me.pieSummerWinterCompensation.Location = New System.Drawing.Point(454, 440)
        Me.pieSummerWinterCompensation.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieSummerWinterCompensation.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieSummerWinterCompensation.Name = "pieSummerWinterCompensation"
        Me.pieSummerWinterCompensation.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieSummerWinterCompensation.Properties.Appearance.Options.UseBackColor = True
        Me.pieSummerWinterCompensation.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieSummerWinterCompensation.Size = New System.Drawing.Size(20, 20)
        Me.pieSummerWinterCompensation.StyleController = Me.LayoutControl1
        Me.pieSummerWinterCompensation.TabIndex = 7
        '
        'pieGLT
        '
        Me.pieGLT.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieGLT.EditValue = resources.GetObject("pieGLT.EditValue")
        Me.pieGLT.Location = New System.Drawing.Point(454, 536)
        Me.pieGLT.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieGLT.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieGLT.Name = "pieGLT"
        Me.pieGLT.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieGLT.Properties.Appearance.Options.UseBackColor = True
        Me.pieGLT.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieGLT.Size = New System.Drawing.Size(20, 20)
        Me.pieGLT.StyleController = Me.LayoutControl1
        Me.pieGLT.TabIndex = 7
        '
        'pieWebBrowser
        '
        Me.pieWebBrowser.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieWebBrowser.EditValue = resources.GetObject("pieWebBrowser.EditValue")
        Me.pieWebBrowser.Location = New System.Drawing.Point(454, 560)
        Me.pieWebBrowser.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieWebBrowser.Name = "pieWebBrowser"
        Me.pieWebBrowser.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieWebBrowser.Properties.Appearance.Options.UseBackColor = True
        Me.pieWebBrowser.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieWebBrowser.Size = New System.Drawing.Size(20, 20)
        Me.pieWebBrowser.StyleController = Me.LayoutControl1
        Me.pieWebBrowser.TabIndex = 7
        '
        'pieCommissioning
        '
        Me.pieCommissioning.Cursor = System.Windows.Forms.Cursors.Default
        Me.pieCommissioning.EditValue = resources.GetObject("pieCommissioning.EditValue")
        Me.pieCommissioning.Location = New System.Drawing.Point(409, 722)
        Me.pieCommissioning.MaximumSize = New System.Drawing.Size(20, 20)
        Me.pieCommissioning.MinimumSize = New System.Drawing.Size(20, 20)
        Me.pieCommissioning.Name = "pieCommissioning"
        Me.pieCommissioning.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pieCommissioning.Properties.Appearance.Options.UseBackColor = True
        Me.pieCommissioning.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pieCommissioning.Size = New System.Drawing.Size(20, 20)
        Me.pieCommissioning.StyleController = Me.LayoutControl1
        Me.pieCommissioning.TabIndex = 7
        '
        'lcgContent
        '
        Me.lcgContent.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgContent.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgContent.GroupBordersVisible = False
        Me.lcgContent.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgBoardingPage})
        Me.lcgContent.Name = "Root"
        Me.lcgContent.Size = New System.Drawing.Size(801, 864)
        Me.lcgContent.TextVisible = False
        '
        'lcgBoardingPage
        '
        Me.lcgBoardingPage.CustomizationFormText = "lcgBase"
        Me.lcgBoardingPage.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgProjectData, Me.lcgProjectType, Me.lcgFunctions, Me.lcgCommissioning, Me.EmptySpaceItem5, Me.lcgAreas, Me.EmptySpaceItem7})
        Me.lcgBoardingPage.Location = New System.Drawing.Point(0, 0)
        Me.lcgBoardingPage.Name = "lcgBoardingPage"
        Me.lcgBoardingPage.Size = New System.Drawing.Size(781, 844)
        '
        'lcgProjectData
        '
        Me.lcgProjectData.CustomizationFormText = "lcgProjectData"
        Me.lcgProjectData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciProjectName, Me.lciProjectZipCode, Me.lciProjectLocation, Me.EmptySpaceItem1})
        Me.lcgProjectData.Location = New System.Drawing.Point(0, 0)
        Me.lcgProjectData.Name = "lcgProjectData"
        Me.lcgProjectData.Size = New System.Drawing.Size(746, 114)
        '
        'lciProjectName
        '
        Me.lciProjectName.Control = Me.txeProjectName
        Me.lciProjectName.CustomizationFormText = "lciProjectName"
        Me.lciProjectName.Location = New System.Drawing.Point(0, 0)
        Me.lciProjectName.Name = "lciProjectName"
        Me.lciProjectName.Size = New System.Drawing.Size(399, 24)
        Me.lciProjectName.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciProjectZipCode
        '
        Me.lciProjectZipCode.Control = Me.txeProjectZipCode
        Me.lciProjectZipCode.CustomizationFormText = "lciProjectZipCode"
        Me.lciProjectZipCode.Location = New System.Drawing.Point(0, 24)
        Me.lciProjectZipCode.Name = "lciProjectZipCode"
        Me.lciProjectZipCode.Size = New System.Drawing.Size(399, 24)
        Me.lciProjectZipCode.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciProjectLocation
        '
        Me.lciProjectLocation.Control = Me.txeProjectLocation
        Me.lciProjectLocation.CustomizationFormText = "lciProjectLocation"
        Me.lciProjectLocation.Location = New System.Drawing.Point(0, 48)
        Me.lciProjectLocation.Name = "lciProjectLocation"
        Me.lciProjectLocation.Size = New System.Drawing.Size(399, 24)
        Me.lciProjectLocation.TextSize = New System.Drawing.Size(179, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(399, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(323, 72)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgProjectType
        '
        Me.lcgProjectType.CustomizationFormText = "lcgProjectType"
        Me.lcgProjectType.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciTotalNumbersOfZones, Me.lciProjectType, Me.EmptySpaceItem2, Me.LayoutControlItem1, Me.EmptySpaceItem12})
        Me.lcgProjectType.Location = New System.Drawing.Point(0, 114)
        Me.lcgProjectType.Name = "lcgProjectType"
        Me.lcgProjectType.Size = New System.Drawing.Size(746, 92)
        '
        'lciTotalNumbersOfZones
        '
        Me.lciTotalNumbersOfZones.Control = Me.txeTotalNumbersOfZones
        Me.lciTotalNumbersOfZones.CustomizationFormText = "lciTotalNumbersOfZones"
        Me.lciTotalNumbersOfZones.Location = New System.Drawing.Point(0, 26)
        Me.lciTotalNumbersOfZones.Name = "lciTotalNumbersOfZones"
        Me.lciTotalNumbersOfZones.Size = New System.Drawing.Size(399, 24)
        Me.lciTotalNumbersOfZones.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciProjectType
        '
        Me.lciProjectType.Control = Me.lueProjectType
        Me.lciProjectType.CustomizationFormText = "lciProjectType"
        Me.lciProjectType.Location = New System.Drawing.Point(0, 0)
        Me.lciProjectType.Name = "lciProjectType"
        Me.lciProjectType.Size = New System.Drawing.Size(399, 26)
        Me.lciProjectType.TextSize = New System.Drawing.Size(179, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(399, 26)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(121, 24)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btnBordingSupply
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(399, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(121, 26)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(520, 0)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(202, 50)
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgFunctions
        '
        Me.lcgFunctions.CustomizationFormText = "lcgFunctions"
        Me.lcgFunctions.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciExhaustAirRegulator, Me.lciTrendRecording, Me.lciOptimizerFunction, Me.lciHotelFunction, Me.lciWebBrowser, Me.lciGLT, Me.lciCentralWaterTemperatureSensor, Me.lciSummerWinterCompensation, Me.lciCentralOutdoorTemperatureSensor, Me.lciSummerWinterCompensationInfo, Me.lciOutdoorTemperatureSensorInfo, Me.lciWaterTemperatureSensorInfo, Me.lciWebBrowserInfo, Me.lciGLTInfo, Me.lciHotelFunctionInfo, Me.lciOptimizerFunctionInfo, Me.lciTrendRecordingInfo, Me.lciExhaustAirRegulatorInfo, Me.lciAutoChangeOver, Me.lciAutoChangeOverInfo, Me.EmptySpaceItem3, Me.EmptySpaceItem9})
        Me.lcgFunctions.Location = New System.Drawing.Point(0, 368)
        Me.lcgFunctions.Name = "lcgFunctions"
        Me.lcgFunctions.Size = New System.Drawing.Size(746, 282)
        Me.lcgFunctions.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciExhaustAirRegulator
        '
        Me.lciExhaustAirRegulator.Control = Me.chkExhaustAirRegulator
        Me.lciExhaustAirRegulator.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciExhaustAirRegulator.CustomizationFormText = "lciExhaustAirRegulator"
        Me.lciExhaustAirRegulator.Location = New System.Drawing.Point(0, 216)
        Me.lciExhaustAirRegulator.Name = "lciExhaustAirRegulator"
        Me.lciExhaustAirRegulator.Size = New System.Drawing.Size(418, 24)
        Me.lciExhaustAirRegulator.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciTrendRecording
        '
        Me.lciTrendRecording.Control = Me.chkTrendRecording
        Me.lciTrendRecording.CustomizationFormText = "lciTrendRecording"
        Me.lciTrendRecording.Location = New System.Drawing.Point(0, 192)
        Me.lciTrendRecording.Name = "lciTrendRecording"
        Me.lciTrendRecording.Size = New System.Drawing.Size(418, 24)
        Me.lciTrendRecording.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciOptimizerFunction
        '
        Me.lciOptimizerFunction.Control = Me.chkOptimizerFunction
        Me.lciOptimizerFunction.CustomizationFormText = "lciOptimizerFunction"
        Me.lciOptimizerFunction.Location = New System.Drawing.Point(0, 168)
        Me.lciOptimizerFunction.Name = "lciOptimizerFunction"
        Me.lciOptimizerFunction.Size = New System.Drawing.Size(418, 24)
        Me.lciOptimizerFunction.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciHotelFunction
        '
        Me.lciHotelFunction.Control = Me.chkHotelFunction
        Me.lciHotelFunction.CustomizationFormText = "lciHotelFunction"
        Me.lciHotelFunction.Location = New System.Drawing.Point(0, 144)
        Me.lciHotelFunction.Name = "lciHotelFunction"
        Me.lciHotelFunction.Size = New System.Drawing.Size(418, 24)
        Me.lciHotelFunction.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciWebBrowser
        '
        Me.lciWebBrowser.Control = Me.chkWebBrowser
        Me.lciWebBrowser.CustomizationFormText = "lciWebBrowser"
        Me.lciWebBrowser.Location = New System.Drawing.Point(0, 120)
        Me.lciWebBrowser.Name = "lciWebBrowser"
        Me.lciWebBrowser.Size = New System.Drawing.Size(418, 24)
        Me.lciWebBrowser.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciGLT
        '
        Me.lciGLT.Control = Me.chkGLT
        Me.lciGLT.CustomizationFormText = "lciGLT"
        Me.lciGLT.Location = New System.Drawing.Point(0, 96)
        Me.lciGLT.Name = "lciGLT"
        Me.lciGLT.Size = New System.Drawing.Size(418, 24)
        Me.lciGLT.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciCentralWaterTemperatureSensor
        '
        Me.lciCentralWaterTemperatureSensor.Control = Me.lueWaterTemperatureSensor
        Me.lciCentralWaterTemperatureSensor.CustomizationFormText = "lciWaterTemperatureSensor"
        Me.lciCentralWaterTemperatureSensor.Location = New System.Drawing.Point(0, 72)
        Me.lciCentralWaterTemperatureSensor.Name = "lciCentralWaterTemperatureSensor"
        Me.lciCentralWaterTemperatureSensor.Size = New System.Drawing.Size(418, 24)
        Me.lciCentralWaterTemperatureSensor.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciSummerWinterCompensation
        '
        Me.lciSummerWinterCompensation.Control = Me.chkSummerWinterCompensation
        Me.lciSummerWinterCompensation.CustomizationFormText = "lciSummerWinterCompensation"
        Me.lciSummerWinterCompensation.Location = New System.Drawing.Point(0, 0)
        Me.lciSummerWinterCompensation.Name = "lciSummerWinterCompensation"
        Me.lciSummerWinterCompensation.Size = New System.Drawing.Size(418, 24)
        Me.lciSummerWinterCompensation.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciCentralOutdoorTemperatureSensor
        '
        Me.lciCentralOutdoorTemperatureSensor.Control = Me.lueOutdoorTemperatureSensor
        Me.lciCentralOutdoorTemperatureSensor.CustomizationFormText = "lciOutdoorTemperatureSensor"
        Me.lciCentralOutdoorTemperatureSensor.Location = New System.Drawing.Point(0, 24)
        Me.lciCentralOutdoorTemperatureSensor.Name = "lciCentralOutdoorTemperatureSensor"
        Me.lciCentralOutdoorTemperatureSensor.Size = New System.Drawing.Size(418, 24)
        Me.lciCentralOutdoorTemperatureSensor.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciSummerWinterCompensationInfo
        '
        Me.lciSummerWinterCompensationInfo.Control = Me.pieSummerWinterCompensation
        Me.lciSummerWinterCompensationInfo.CustomizationFormText = "lciSummerWinterCompensationInfo"
        Me.lciSummerWinterCompensationInfo.Location = New System.Drawing.Point(418, 0)
        Me.lciSummerWinterCompensationInfo.Name = "lciSummerWinterCompensationInfo"
        Me.lciSummerWinterCompensationInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciSummerWinterCompensationInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSummerWinterCompensationInfo.TextVisible = False
        '
        'lciOutdoorTemperatureSensorInfo
        '
        Me.lciOutdoorTemperatureSensorInfo.Control = Me.pieOutdoorTemperatureSensor
        Me.lciOutdoorTemperatureSensorInfo.CustomizationFormText = "lciOutdoorTemperatureSensorInfo"
        Me.lciOutdoorTemperatureSensorInfo.Location = New System.Drawing.Point(418, 24)
        Me.lciOutdoorTemperatureSensorInfo.Name = "lciOutdoorTemperatureSensorInfo"
        Me.lciOutdoorTemperatureSensorInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciOutdoorTemperatureSensorInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciOutdoorTemperatureSensorInfo.TextVisible = False
        '
        'lciWaterTemperatureSensorInfo
        '
        Me.lciWaterTemperatureSensorInfo.Control = Me.pieWaterTemperatureSensor
        Me.lciWaterTemperatureSensorInfo.CustomizationFormText = "lciWaterTemperatureSensorInfo"
        Me.lciWaterTemperatureSensorInfo.Location = New System.Drawing.Point(418, 72)
        Me.lciWaterTemperatureSensorInfo.Name = "lciWaterTemperatureSensorInfo"
        Me.lciWaterTemperatureSensorInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciWaterTemperatureSensorInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWaterTemperatureSensorInfo.TextVisible = False
        '
        'lciWebBrowserInfo
        '
        Me.lciWebBrowserInfo.Control = Me.pieWebBrowser
        Me.lciWebBrowserInfo.CustomizationFormText = "lciWebBrowserInfo"
        Me.lciWebBrowserInfo.Location = New System.Drawing.Point(418, 120)
        Me.lciWebBrowserInfo.Name = "lciWebBrowserInfo"
        Me.lciWebBrowserInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciWebBrowserInfo.Text = " lciWebBrowserInfo"
        Me.lciWebBrowserInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWebBrowserInfo.TextVisible = False
        '
        'lciGLTInfo
        '
        Me.lciGLTInfo.Control = Me.pieGLT
        Me.lciGLTInfo.CustomizationFormText = "lciGLTInfo"
        Me.lciGLTInfo.Location = New System.Drawing.Point(418, 96)
        Me.lciGLTInfo.Name = "lciGLTInfo"
        Me.lciGLTInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciGLTInfo.Text = " lciGLTInfo"
        Me.lciGLTInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciGLTInfo.TextVisible = False
        '
        'lciHotelFunctionInfo
        '
        Me.lciHotelFunctionInfo.Control = Me.pieHotelFunction
        Me.lciHotelFunctionInfo.CustomizationFormText = "lciHotelFunctionInfo"
        Me.lciHotelFunctionInfo.Location = New System.Drawing.Point(418, 144)
        Me.lciHotelFunctionInfo.Name = "lciHotelFunctionInfo"
        Me.lciHotelFunctionInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciHotelFunctionInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciHotelFunctionInfo.TextVisible = False
        '
        'lciOptimizerFunctionInfo
        '
        Me.lciOptimizerFunctionInfo.Control = Me.pieOptimizerFunction
        Me.lciOptimizerFunctionInfo.CustomizationFormText = "lciOptimizerFunctionInfo"
        Me.lciOptimizerFunctionInfo.Location = New System.Drawing.Point(418, 168)
        Me.lciOptimizerFunctionInfo.Name = "lciOptimizerFunctionInfo"
        Me.lciOptimizerFunctionInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciOptimizerFunctionInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciOptimizerFunctionInfo.TextVisible = False
        '
        'lciTrendRecordingInfo
        '
        Me.lciTrendRecordingInfo.Control = Me.pieTrendRecording
        Me.lciTrendRecordingInfo.CustomizationFormText = "lciTrendRecordingInfo"
        Me.lciTrendRecordingInfo.Location = New System.Drawing.Point(418, 192)
        Me.lciTrendRecordingInfo.Name = "lciTrendRecordingInfo"
        Me.lciTrendRecordingInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciTrendRecordingInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTrendRecordingInfo.TextVisible = False
        '
        'lciExhaustAirRegulatorInfo
        '
        Me.lciExhaustAirRegulatorInfo.Control = Me.pieExhaustAirRegulator
        Me.lciExhaustAirRegulatorInfo.CustomizationFormText = "lciExhaustAirRegulatorInfo"
        Me.lciExhaustAirRegulatorInfo.Location = New System.Drawing.Point(418, 216)
        Me.lciExhaustAirRegulatorInfo.Name = "lciExhaustAirRegulatorInfo"
        Me.lciExhaustAirRegulatorInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciExhaustAirRegulatorInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExhaustAirRegulatorInfo.TextVisible = False
        '
        'lciAutoChangeOver
        '
        Me.lciAutoChangeOver.Control = Me.chkAutoChangeOverHeatCoolValve
        Me.lciAutoChangeOver.CustomizationFormText = "lciAutoChangeOver"
        Me.lciAutoChangeOver.Location = New System.Drawing.Point(0, 48)
        Me.lciAutoChangeOver.Name = "lciAutoChangeOver"
        Me.lciAutoChangeOver.Size = New System.Drawing.Size(418, 24)
        Me.lciAutoChangeOver.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciAutoChangeOverInfo
        '
        Me.lciAutoChangeOverInfo.Control = Me.pieAutoChangeOverHeatCoolValve
        Me.lciAutoChangeOverInfo.CustomizationFormText = "lciAutoChangeOverInfo"
        Me.lciAutoChangeOverInfo.Location = New System.Drawing.Point(418, 48)
        Me.lciAutoChangeOverInfo.Name = "lciAutoChangeOverInfo"
        Me.lciAutoChangeOverInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciAutoChangeOverInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAutoChangeOverInfo.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(618, 0)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(104, 240)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(442, 0)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(176, 240)
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgCommissioning
        '
        Me.lcgCommissioning.CustomizationFormText = "lcgCommissioning"
        Me.lcgCommissioning.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciCommissioning, Me.lciCommissioningInfo, Me.EmptySpaceItem4, Me.EmptySpaceItem11})
        Me.lcgCommissioning.Location = New System.Drawing.Point(0, 650)
        Me.lcgCommissioning.Name = "lcgCommissioning"
        Me.lcgCommissioning.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Me.lcgCommissioning.Size = New System.Drawing.Size(746, 66)
        '
        'lciCommissioning
        '
        Me.lciCommissioning.Control = Me.chkCommissioning
        Me.lciCommissioning.CustomizationFormText = "lciCommissioning"
        Me.lciCommissioning.Location = New System.Drawing.Point(0, 0)
        Me.lciCommissioning.Name = "lciCommissioning"
        Me.lciCommissioning.Size = New System.Drawing.Size(373, 24)
        Me.lciCommissioning.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciCommissioningInfo
        '
        Me.lciCommissioningInfo.Control = Me.pieCommissioning
        Me.lciCommissioningInfo.CustomizationFormText = "lciCommissioningInfo"
        Me.lciCommissioningInfo.Location = New System.Drawing.Point(373, 0)
        Me.lciCommissioningInfo.Name = "lciCommissioningInfo"
        Me.lciCommissioningInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciCommissioningInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCommissioningInfo.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(618, 0)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(397, 0)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(221, 24)
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(746, 0)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(11, 716)
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'lcgAreas
        '
        Me.lcgAreas.CustomizationFormText = "lcgAreas"
        Me.lcgAreas.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciArea5NumbersOfZones, Me.lciArea4NumbersOfZones, Me.lciArea3NumbersOfZones, Me.lciArea2NumbersOfZones, Me.lciArea1NumbersOfZones, Me.EmptySpaceItem6})
        Me.lcgAreas.Location = New System.Drawing.Point(0, 206)
        Me.lcgAreas.Name = "lcgAreas"
        Me.lcgAreas.Size = New System.Drawing.Size(746, 162)
        Me.lcgAreas.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lciArea5NumbersOfZones
        '
        Me.lciArea5NumbersOfZones.Control = Me.txeArea5NumbersOfZones
        Me.lciArea5NumbersOfZones.CustomizationFormText = "lciArea5NumbersOfZones"
        Me.lciArea5NumbersOfZones.Location = New System.Drawing.Point(0, 96)
        Me.lciArea5NumbersOfZones.Name = "lciArea5NumbersOfZones"
        Me.lciArea5NumbersOfZones.Size = New System.Drawing.Size(399, 24)
        Me.lciArea5NumbersOfZones.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciArea4NumbersOfZones
        '
        Me.lciArea4NumbersOfZones.Control = Me.txeArea4NumbersOfZones
        Me.lciArea4NumbersOfZones.CustomizationFormText = "lciArea4NumbersOfZones"
        Me.lciArea4NumbersOfZones.Location = New System.Drawing.Point(0, 72)
        Me.lciArea4NumbersOfZones.Name = "lciArea4NumbersOfZones"
        Me.lciArea4NumbersOfZones.Size = New System.Drawing.Size(399, 24)
        Me.lciArea4NumbersOfZones.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciArea3NumbersOfZones
        '
        Me.lciArea3NumbersOfZones.Control = Me.txeArea3NumbersOfZones
        Me.lciArea3NumbersOfZones.CustomizationFormText = "lciArea3NumbersOfZones"
        Me.lciArea3NumbersOfZones.Location = New System.Drawing.Point(0, 48)
        Me.lciArea3NumbersOfZones.Name = "lciArea3NumbersOfZones"
        Me.lciArea3NumbersOfZones.Size = New System.Drawing.Size(399, 24)
        Me.lciArea3NumbersOfZones.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciArea2NumbersOfZones
        '
        Me.lciArea2NumbersOfZones.Control = Me.txeArea2NumbersOfZones
        Me.lciArea2NumbersOfZones.CustomizationFormText = "lciArea2NumbersOfZones"
        Me.lciArea2NumbersOfZones.Location = New System.Drawing.Point(0, 24)
        Me.lciArea2NumbersOfZones.Name = "lciArea2NumbersOfZones"
        Me.lciArea2NumbersOfZones.Size = New System.Drawing.Size(399, 24)
        Me.lciArea2NumbersOfZones.TextSize = New System.Drawing.Size(179, 13)
        '
        'lciArea1NumbersOfZones
        '
        Me.lciArea1NumbersOfZones.Control = Me.txeArea1NumbersOfZones
        Me.lciArea1NumbersOfZones.CustomizationFormText = "lciArea1NumbersOfZones"
        Me.lciArea1NumbersOfZones.Location = New System.Drawing.Point(0, 0)
        Me.lciArea1NumbersOfZones.Name = "lciArea1NumbersOfZones"
        Me.lciArea1NumbersOfZones.Size = New System.Drawing.Size(399, 24)
        Me.lciArea1NumbersOfZones.TextSize = New System.Drawing.Size(179, 13)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(399, 0)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(323, 120)
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(0, 716)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(757, 86)
        Me.EmptySpaceItem7.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(197, 0)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(204, 24)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(10, 24)
        Me.EmptySpaceItem8.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'BordingPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "BordingPanel"
        Me.Size = New System.Drawing.Size(801, 864)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.chkCommissioning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkExhaustAirRegulator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueOutdoorTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueWaterTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSummerWinterCompensation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAutoChangeOverHeatCoolValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTrendRecording.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOptimizerFunction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHotelFunction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWebBrowser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGLT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeArea5NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeArea4NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeArea3NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeArea2NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeArea1NumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueProjectType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeTotalNumbersOfZones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeProjectZipCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeProjectLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeProjectName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieHotelFunction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieOptimizerFunction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieTrendRecording.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieAutoChangeOverHeatCoolValve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieExhaustAirRegulator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieOutdoorTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieWaterTemperatureSensor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieSummerWinterCompensation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieGLT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieWebBrowser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieCommissioning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgContent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgBoardingPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgProjectData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProjectName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProjectZipCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProjectLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgProjectType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTotalNumbersOfZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciProjectType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExhaustAirRegulator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrendRecording, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOptimizerFunction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHotelFunction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWebBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGLT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCentralWaterTemperatureSensor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSummerWinterCompensation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCentralOutdoorTemperatureSensor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSummerWinterCompensationInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOutdoorTemperatureSensorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWaterTemperatureSensorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWebBrowserInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGLTInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHotelFunctionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOptimizerFunctionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrendRecordingInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExhaustAirRegulatorInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAutoChangeOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAutoChangeOverInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgCommissioning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCommissioning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCommissioningInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgAreas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciArea5NumbersOfZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciArea4NumbersOfZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciArea3NumbersOfZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciArea2NumbersOfZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciArea1NumbersOfZones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgContent As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txeProjectName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciProjectName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgProjectData As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txeProjectZipCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeProjectLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciProjectZipCode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciProjectLocation As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeTotalNumbersOfZones As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciTotalNumbersOfZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgProjectType As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lueProjectType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciProjectType As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeArea5NumbersOfZones As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeArea4NumbersOfZones As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeArea3NumbersOfZones As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeArea2NumbersOfZones As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeArea1NumbersOfZones As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciArea1NumbersOfZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciArea2NumbersOfZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciArea3NumbersOfZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciArea4NumbersOfZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciArea5NumbersOfZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkCommissioning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkExhaustAirRegulator As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lueOutdoorTemperatureSensor As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lueWaterTemperatureSensor As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents chkSummerWinterCompensation As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAutoChangeOverHeatCoolValve As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkTrendRecording As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkOptimizerFunction As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkHotelFunction As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkWebBrowser As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkGLT As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lcgFunctions As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciExhaustAirRegulator As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCentralOutdoorTemperatureSensor As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSummerWinterCompensation As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCentralWaterTemperatureSensor As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAutoChangeOver As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrendRecording As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOptimizerFunction As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciHotelFunction As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWebBrowser As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciGLT As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgCommissioning As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciCommissioning As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgBoardingPage As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lcgAreas As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btnBordingSupply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pieHotelFunction As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieOptimizerFunction As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieTrendRecording As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieAutoChangeOverHeatCoolValve As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieExhaustAirRegulator As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieOutdoorTemperatureSensor As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieWaterTemperatureSensor As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieSummerWinterCompensation As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieGLT As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pieWebBrowser As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciHotelFunctionInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOptimizerFunctionInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrendRecordingInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAutoChangeOverInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExhaustAirRegulatorInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOutdoorTemperatureSensorInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWaterTemperatureSensorInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSummerWinterCompensationInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciGLTInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWebBrowserInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem10 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents pieCommissioning As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciCommissioningInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem9 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem11 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem12 As DevExpress.XtraLayout.EmptySpaceItem

End Class
