<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommissioningPanel
    Inherits AbstractSubPanel

    'UserControl overrides Dispose to clean up the component list.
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
        Me.lciInControlBox = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.peInOperationInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.chbInOperation = New DevExpress.XtraEditors.CheckEdit()
        Me.peCheckInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.chbSystemCheck = New DevExpress.XtraEditors.CheckEdit()
        Me.pelciConfigurationInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.chbConfiguration = New DevExpress.XtraEditors.CheckEdit()
        Me.btnExcel = New DevExpress.XtraEditors.SimpleButton()
        Me.peBuildingDiscussionInputInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.peBuildingDiscussionInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.peTechnicalInspectionInputInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.peTechnicalInspectionInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.txeBuildingDiscussionInput = New DevExpress.XtraEditors.TextEdit()
        Me.chbBuildingDiscussion = New DevExpress.XtraEditors.CheckEdit()
        Me.txeTechnicalInspectionInput = New DevExpress.XtraEditors.TextEdit()
        Me.chbTechnicalInspection = New DevExpress.XtraEditors.CheckEdit()
        Me.pe1to1Info = New DevExpress.XtraEditors.PictureEdit()
        Me.chb1to1 = New DevExpress.XtraEditors.CheckEdit()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.peStartingInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.chbStarting = New DevExpress.XtraEditors.CheckEdit()
        Me.peGLTInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.peTrainingPriceInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.peAdditionalCommissioningInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.peAddressingInfo = New DevExpress.XtraEditors.PictureEdit()
        Me.chbAddressing = New DevExpress.XtraEditors.CheckEdit()
        Me.chbGLT = New DevExpress.XtraEditors.CheckEdit()
        Me.txeTrainingPrice = New DevExpress.XtraEditors.TextEdit()
        Me.chbAdditionalCommissioning = New DevExpress.XtraEditors.CheckEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgAdditionalCommissioningQuestions = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAdditionalCommissioning = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAddressing = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrainingPrice = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciStarting = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTechnicalInspection = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTechnicalInspectionInput = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciBuildingDiscussion = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciBuildingDiscussionInput = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciStartingInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAddressingInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTechnicalInspectionInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTechnicalInspectionInputInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciBuildingDiscussionInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciBuildingDiscussionInputInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciConfiguration = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciConfigurationInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciGLT = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciGLTInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci1to1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCheck = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAdditionalCommissioningInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciTrainingPriceInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInOperation = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInOperationInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCheckInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci1to1Info = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lciInControlBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.peInOperationInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbInOperation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peCheckInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbSystemCheck.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pelciConfigurationInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbConfiguration.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peBuildingDiscussionInputInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peBuildingDiscussionInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peTechnicalInspectionInputInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peTechnicalInspectionInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeBuildingDiscussionInput.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbBuildingDiscussion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeTechnicalInspectionInput.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbTechnicalInspection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pe1to1Info.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chb1to1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peStartingInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbStarting.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peGLTInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peTrainingPriceInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peAdditionalCommissioningInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peAddressingInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbAddressing.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbGLT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeTrainingPrice.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chbAdditionalCommissioning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgAdditionalCommissioningQuestions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalCommissioning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAddressing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrainingPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciStarting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTechnicalInspection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTechnicalInspectionInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBuildingDiscussion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBuildingDiscussionInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciStartingInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAddressingInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTechnicalInspectionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTechnicalInspectionInputInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBuildingDiscussionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciBuildingDiscussionInputInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciConfiguration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciConfigurationInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGLT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGLTInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci1to1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAdditionalCommissioningInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciTrainingPriceInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInOperation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInOperationInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCheckInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci1to1Info, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lciInControlBox
        '
        Me.lciInControlBox.CustomizationFormText = "lciInControlBox"
        Me.lciInControlBox.Location = New System.Drawing.Point(0, 32)
        Me.lciInControlBox.Name = "lciInControlBox"
        Me.lciInControlBox.Size = New System.Drawing.Size(171, 23)
        Me.lciInControlBox.TextSize = New System.Drawing.Size(114, 13)
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 379)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(887, 43)
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.peInOperationInfo)
        Me.lcMain.Controls.Add(Me.chbInOperation)
        Me.lcMain.Controls.Add(Me.peCheckInfo)
        Me.lcMain.Controls.Add(Me.chbSystemCheck)
        Me.lcMain.Controls.Add(Me.pelciConfigurationInfo)
        Me.lcMain.Controls.Add(Me.chbConfiguration)
        Me.lcMain.Controls.Add(Me.btnExcel)
        Me.lcMain.Controls.Add(Me.peBuildingDiscussionInputInfo)
        Me.lcMain.Controls.Add(Me.peBuildingDiscussionInfo)
        Me.lcMain.Controls.Add(Me.peTechnicalInspectionInputInfo)
        Me.lcMain.Controls.Add(Me.peTechnicalInspectionInfo)
        Me.lcMain.Controls.Add(Me.txeBuildingDiscussionInput)
        Me.lcMain.Controls.Add(Me.chbBuildingDiscussion)
        Me.lcMain.Controls.Add(Me.txeTechnicalInspectionInput)
        Me.lcMain.Controls.Add(Me.chbTechnicalInspection)
        Me.lcMain.Controls.Add(Me.pe1to1Info)
        Me.lcMain.Controls.Add(Me.chb1to1)
        Me.lcMain.Controls.Add(Me.pnlGrid)
        Me.lcMain.Controls.Add(Me.peStartingInfo)
        Me.lcMain.Controls.Add(Me.chbStarting)
        Me.lcMain.Controls.Add(Me.peGLTInfo)
        Me.lcMain.Controls.Add(Me.peTrainingPriceInfo)
        Me.lcMain.Controls.Add(Me.peAdditionalCommissioningInfo)
        Me.lcMain.Controls.Add(Me.peAddressingInfo)
        Me.lcMain.Controls.Add(Me.chbAddressing)
        Me.lcMain.Controls.Add(Me.chbGLT)
        Me.lcMain.Controls.Add(Me.txeTrainingPrice)
        Me.lcMain.Controls.Add(Me.chbAdditionalCommissioning)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(929, 337, 521, 633))
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1057, 564)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'peInOperationInfo
        '
        Me.peInOperationInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.peInOperationInfo.EditValue = My.Resources.Resources.info
        Me.peInOperationInfo.Location = New System.Drawing.Point(885, 141)
        Me.peInOperationInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peInOperationInfo.Name = "peInOperationInfo"
        Me.peInOperationInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peInOperationInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peInOperationInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peInOperationInfo.Size = New System.Drawing.Size(16, 16)
        Me.peInOperationInfo.StyleController = Me.lcMain
        Me.peInOperationInfo.TabIndex = 66
        Me.peInOperationInfo.ToolTip = "... in operation ..."
        '
        'chbInOperation
        '
        Me.chbInOperation.Location = New System.Drawing.Point(830, 143)
        Me.chbInOperation.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbInOperation.Name = "chbInOperation"
        Me.chbInOperation.Properties.Caption = ""
        Me.chbInOperation.Size = New System.Drawing.Size(50, 19)
        Me.chbInOperation.StyleController = Me.lcMain
        Me.chbInOperation.TabIndex = 65
        '
        'peCheckInfo
        '
        Me.peCheckInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.peCheckInfo.EditValue = My.Resources.Resources.info
        Me.peCheckInfo.Location = New System.Drawing.Point(885, 167)
        Me.peCheckInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peCheckInfo.Name = "peCheckInfo"
        Me.peCheckInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peCheckInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peCheckInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peCheckInfo.Size = New System.Drawing.Size(16, 16)
        Me.peCheckInfo.StyleController = Me.lcMain
        Me.peCheckInfo.TabIndex = 64
        Me.peCheckInfo.ToolTip = "... check ..."
        '
        'chbSystemCheck
        '
        Me.chbSystemCheck.Location = New System.Drawing.Point(830, 168)
        Me.chbSystemCheck.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbSystemCheck.Name = "chbSystemCheck"
        Me.chbSystemCheck.Properties.Caption = ""
        Me.chbSystemCheck.Size = New System.Drawing.Size(50, 19)
        Me.chbSystemCheck.StyleController = Me.lcMain
        Me.chbSystemCheck.TabIndex = 63
        '
        'pelciConfigurationInfo
        '
        Me.pelciConfigurationInfo.EditValue = My.Resources.Resources.info
        Me.pelciConfigurationInfo.Location = New System.Drawing.Point(885, 66)
        Me.pelciConfigurationInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.pelciConfigurationInfo.Name = "pelciConfigurationInfo"
        Me.pelciConfigurationInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pelciConfigurationInfo.Properties.Appearance.Options.UseBackColor = True
        Me.pelciConfigurationInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pelciConfigurationInfo.Properties.ReadOnly = True
        Me.pelciConfigurationInfo.Size = New System.Drawing.Size(16, 16)
        Me.pelciConfigurationInfo.StyleController = Me.lcMain
        Me.pelciConfigurationInfo.TabIndex = 62
        Me.pelciConfigurationInfo.ToolTip = "... configuration ..."
        '
        'chbConfiguration
        '
        Me.chbConfiguration.Location = New System.Drawing.Point(830, 68)
        Me.chbConfiguration.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbConfiguration.Name = "chbConfiguration"
        Me.chbConfiguration.Properties.Caption = ""
        Me.chbConfiguration.Size = New System.Drawing.Size(50, 19)
        Me.chbConfiguration.StyleController = Me.lcMain
        Me.chbConfiguration.TabIndex = 61
        '
        'btnExcel
        '
        Me.btnExcel.ImageOptions.Image = My.Resources.Resources.excel
        Me.btnExcel.Location = New System.Drawing.Point(905, 419)
        Me.btnExcel.MaximumSize = New System.Drawing.Size(128, 0)
        Me.btnExcel.MinimumSize = New System.Drawing.Size(128, 0)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(128, 22)
        Me.btnExcel.StyleController = Me.lcMain
        Me.btnExcel.TabIndex = 60
        Me.btnExcel.Text = "Excel"
        Me.btnExcel.Visible = False
        '
        'peBuildingDiscussionInputInfo
        '
        Me.peBuildingDiscussionInputInfo.EditValue = My.Resources.Resources.empty
        Me.peBuildingDiscussionInputInfo.Location = New System.Drawing.Point(885, 345)
        Me.peBuildingDiscussionInputInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peBuildingDiscussionInputInfo.Name = "peBuildingDiscussionInputInfo"
        Me.peBuildingDiscussionInputInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peBuildingDiscussionInputInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peBuildingDiscussionInputInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peBuildingDiscussionInputInfo.Size = New System.Drawing.Size(16, 16)
        Me.peBuildingDiscussionInputInfo.StyleController = Me.lcMain
        Me.peBuildingDiscussionInputInfo.TabIndex = 59
        Me.peBuildingDiscussionInputInfo.ToolTip = "... building discussion price ..."
        '
        'peBuildingDiscussionInfo
        '
        Me.peBuildingDiscussionInfo.EditValue = My.Resources.Resources.info
        Me.peBuildingDiscussionInfo.Location = New System.Drawing.Point(885, 320)
        Me.peBuildingDiscussionInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peBuildingDiscussionInfo.Name = "peBuildingDiscussionInfo"
        Me.peBuildingDiscussionInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peBuildingDiscussionInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peBuildingDiscussionInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peBuildingDiscussionInfo.Size = New System.Drawing.Size(16, 16)
        Me.peBuildingDiscussionInfo.StyleController = Me.lcMain
        Me.peBuildingDiscussionInfo.TabIndex = 58
        Me.peBuildingDiscussionInfo.ToolTip = "... building discussion ..."
        '
        'peTechnicalInspectionInputInfo
        '
        Me.peTechnicalInspectionInputInfo.EditValue = My.Resources.Resources.empty
        Me.peTechnicalInspectionInputInfo.Location = New System.Drawing.Point(885, 294)
        Me.peTechnicalInspectionInputInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peTechnicalInspectionInputInfo.Name = "peTechnicalInspectionInputInfo"
        Me.peTechnicalInspectionInputInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peTechnicalInspectionInputInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peTechnicalInspectionInputInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peTechnicalInspectionInputInfo.Size = New System.Drawing.Size(16, 16)
        Me.peTechnicalInspectionInputInfo.StyleController = Me.lcMain
        Me.peTechnicalInspectionInputInfo.TabIndex = 54
        Me.peTechnicalInspectionInputInfo.ToolTip = "... technical inspection price ..."
        '
        'peTechnicalInspectionInfo
        '
        Me.peTechnicalInspectionInfo.EditValue = My.Resources.Resources.info
        Me.peTechnicalInspectionInfo.Location = New System.Drawing.Point(885, 269)
        Me.peTechnicalInspectionInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peTechnicalInspectionInfo.Name = "peTechnicalInspectionInfo"
        Me.peTechnicalInspectionInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peTechnicalInspectionInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peTechnicalInspectionInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peTechnicalInspectionInfo.Size = New System.Drawing.Size(16, 16)
        Me.peTechnicalInspectionInfo.StyleController = Me.lcMain
        Me.peTechnicalInspectionInfo.TabIndex = 54
        Me.peTechnicalInspectionInfo.ToolTip = "... technical inspection ..."
        '
        'txeBuildingDiscussionInput
        '
        Me.txeBuildingDiscussionInput.Location = New System.Drawing.Point(830, 346)
        Me.txeBuildingDiscussionInput.MaximumSize = New System.Drawing.Size(64, 0)
        Me.txeBuildingDiscussionInput.Name = "txeBuildingDiscussionInput"
        Me.txeBuildingDiscussionInput.Properties.DisplayFormat.FormatString = "#,##0.00 €"
        Me.txeBuildingDiscussionInput.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeBuildingDiscussionInput.Properties.EditFormat.FormatString = "N2"
        Me.txeBuildingDiscussionInput.Properties.Mask.EditMask = "N2"
        Me.txeBuildingDiscussionInput.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txeBuildingDiscussionInput.Size = New System.Drawing.Size(50, 20)
        Me.txeBuildingDiscussionInput.StyleController = Me.lcMain
        Me.txeBuildingDiscussionInput.TabIndex = 57
        '
        'chbBuildingDiscussion
        '
        Me.chbBuildingDiscussion.Location = New System.Drawing.Point(830, 321)
        Me.chbBuildingDiscussion.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbBuildingDiscussion.Name = "chbBuildingDiscussion"
        Me.chbBuildingDiscussion.Properties.Caption = ""
        Me.chbBuildingDiscussion.Size = New System.Drawing.Size(50, 19)
        Me.chbBuildingDiscussion.StyleController = Me.lcMain
        Me.chbBuildingDiscussion.TabIndex = 56
        '
        'txeTechnicalInspectionInput
        '
        Me.txeTechnicalInspectionInput.Location = New System.Drawing.Point(830, 295)
        Me.txeTechnicalInspectionInput.MaximumSize = New System.Drawing.Size(64, 0)
        Me.txeTechnicalInspectionInput.Name = "txeTechnicalInspectionInput"
        Me.txeTechnicalInspectionInput.Properties.DisplayFormat.FormatString = "#,##0.00 €"
        Me.txeTechnicalInspectionInput.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeTechnicalInspectionInput.Properties.Mask.EditMask = "N2"
        Me.txeTechnicalInspectionInput.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txeTechnicalInspectionInput.Size = New System.Drawing.Size(50, 20)
        Me.txeTechnicalInspectionInput.StyleController = Me.lcMain
        Me.txeTechnicalInspectionInput.TabIndex = 55
        '
        'chbTechnicalInspection
        '
        Me.chbTechnicalInspection.Location = New System.Drawing.Point(830, 270)
        Me.chbTechnicalInspection.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbTechnicalInspection.Name = "chbTechnicalInspection"
        Me.chbTechnicalInspection.Properties.Caption = ""
        Me.chbTechnicalInspection.Size = New System.Drawing.Size(50, 19)
        Me.chbTechnicalInspection.StyleController = Me.lcMain
        Me.chbTechnicalInspection.TabIndex = 54
        '
        'pe1to1Info
        '
        Me.pe1to1Info.EditValue = My.Resources.Resources.info
        Me.pe1to1Info.Location = New System.Drawing.Point(885, 193)
        Me.pe1to1Info.MaximumSize = New System.Drawing.Size(16, 16)
        Me.pe1to1Info.Name = "pe1to1Info"
        Me.pe1to1Info.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pe1to1Info.Properties.Appearance.Options.UseBackColor = True
        Me.pe1to1Info.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pe1to1Info.Size = New System.Drawing.Size(16, 16)
        Me.pe1to1Info.StyleController = Me.lcMain
        Me.pe1to1Info.TabIndex = 53
        Me.pe1to1Info.ToolTip = "... 1 to 1 ..."
        '
        'chb1to1
        '
        Me.chb1to1.EditValue = True
        Me.chb1to1.Location = New System.Drawing.Point(830, 194)
        Me.chb1to1.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chb1to1.Name = "chb1to1"
        Me.chb1to1.Properties.Caption = ""
        Me.chb1to1.Size = New System.Drawing.Size(50, 19)
        Me.chb1to1.StyleController = Me.lcMain
        Me.chb1to1.TabIndex = 52
        '
        'pnlGrid
        '
        Me.pnlGrid.Location = New System.Drawing.Point(24, 461)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(1009, 79)
        Me.pnlGrid.TabIndex = 51
        '
        'peStartingInfo
        '
        Me.peStartingInfo.EditValue = My.Resources.Resources.empty
        Me.peStartingInfo.Location = New System.Drawing.Point(885, 42)
        Me.peStartingInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peStartingInfo.Name = "peStartingInfo"
        Me.peStartingInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peStartingInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peStartingInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peStartingInfo.Properties.ReadOnly = True
        Me.peStartingInfo.Size = New System.Drawing.Size(16, 16)
        Me.peStartingInfo.StyleController = Me.lcMain
        Me.peStartingInfo.TabIndex = 50
        Me.peStartingInfo.ToolTip = "... starting ..."
        '
        'chbStarting
        '
        Me.chbStarting.EditValue = True
        Me.chbStarting.Location = New System.Drawing.Point(830, 43)
        Me.chbStarting.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbStarting.Name = "chbStarting"
        Me.chbStarting.Properties.Caption = ""
        Me.chbStarting.Size = New System.Drawing.Size(50, 19)
        Me.chbStarting.StyleController = Me.lcMain
        Me.chbStarting.TabIndex = 49
        '
        'peGLTInfo
        '
        Me.peGLTInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.peGLTInfo.EditValue = My.Resources.Resources.info
        Me.peGLTInfo.Location = New System.Drawing.Point(885, 92)
        Me.peGLTInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peGLTInfo.Name = "peGLTInfo"
        Me.peGLTInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peGLTInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peGLTInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peGLTInfo.Size = New System.Drawing.Size(16, 16)
        Me.peGLTInfo.StyleController = Me.lcMain
        Me.peGLTInfo.TabIndex = 47
        Me.peGLTInfo.ToolTip = "... gtl ..."
        '
        'peTrainingPriceInfo
        '
        Me.peTrainingPriceInfo.EditValue = My.Resources.Resources.empty
        Me.peTrainingPriceInfo.Location = New System.Drawing.Point(885, 241)
        Me.peTrainingPriceInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peTrainingPriceInfo.Name = "peTrainingPriceInfo"
        Me.peTrainingPriceInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peTrainingPriceInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peTrainingPriceInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peTrainingPriceInfo.Size = New System.Drawing.Size(16, 16)
        Me.peTrainingPriceInfo.StyleController = Me.lcMain
        Me.peTrainingPriceInfo.TabIndex = 46
        Me.peTrainingPriceInfo.ToolTip = "... training price ..."
        '
        'peAdditionalCommissioningInfo
        '
        Me.peAdditionalCommissioningInfo.EditValue = My.Resources.Resources.info
        Me.peAdditionalCommissioningInfo.Location = New System.Drawing.Point(885, 217)
        Me.peAdditionalCommissioningInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peAdditionalCommissioningInfo.Name = "peAdditionalCommissioningInfo"
        Me.peAdditionalCommissioningInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peAdditionalCommissioningInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peAdditionalCommissioningInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peAdditionalCommissioningInfo.Size = New System.Drawing.Size(16, 16)
        Me.peAdditionalCommissioningInfo.StyleController = Me.lcMain
        Me.peAdditionalCommissioningInfo.TabIndex = 45
        Me.peAdditionalCommissioningInfo.ToolTip = "... training ..."
        '
        'peAddressingInfo
        '
        Me.peAddressingInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.peAddressingInfo.EditValue = My.Resources.Resources.info
        Me.peAddressingInfo.Location = New System.Drawing.Point(885, 117)
        Me.peAddressingInfo.MaximumSize = New System.Drawing.Size(16, 16)
        Me.peAddressingInfo.Name = "peAddressingInfo"
        Me.peAddressingInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peAddressingInfo.Properties.Appearance.Options.UseBackColor = True
        Me.peAddressingInfo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peAddressingInfo.Properties.ReadOnly = True
        Me.peAddressingInfo.Size = New System.Drawing.Size(16, 16)
        Me.peAddressingInfo.StyleController = Me.lcMain
        Me.peAddressingInfo.TabIndex = 44
        Me.peAddressingInfo.ToolTip = "... addressing ..."
        '
        'chbAddressing
        '
        Me.chbAddressing.EditValue = True
        Me.chbAddressing.Location = New System.Drawing.Point(830, 118)
        Me.chbAddressing.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbAddressing.Name = "chbAddressing"
        Me.chbAddressing.Properties.Caption = ""
        Me.chbAddressing.Size = New System.Drawing.Size(50, 19)
        Me.chbAddressing.StyleController = Me.lcMain
        Me.chbAddressing.TabIndex = 43
        '
        'chbGLT
        '
        Me.chbGLT.EditValue = True
        Me.chbGLT.Location = New System.Drawing.Point(830, 93)
        Me.chbGLT.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbGLT.Name = "chbGLT"
        Me.chbGLT.Properties.Caption = ""
        Me.chbGLT.Size = New System.Drawing.Size(50, 19)
        Me.chbGLT.StyleController = Me.lcMain
        Me.chbGLT.TabIndex = 40
        '
        'txeTrainingPrice
        '
        Me.txeTrainingPrice.Location = New System.Drawing.Point(830, 244)
        Me.txeTrainingPrice.MaximumSize = New System.Drawing.Size(64, 0)
        Me.txeTrainingPrice.Name = "txeTrainingPrice"
        Me.txeTrainingPrice.Properties.DisplayFormat.FormatString = "#,##0.00 €"
        Me.txeTrainingPrice.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeTrainingPrice.Properties.Mask.EditMask = "N2"
        Me.txeTrainingPrice.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txeTrainingPrice.Size = New System.Drawing.Size(50, 20)
        Me.txeTrainingPrice.StyleController = Me.lcMain
        Me.txeTrainingPrice.TabIndex = 39
        '
        'chbAdditionalCommissioning
        '
        Me.chbAdditionalCommissioning.Location = New System.Drawing.Point(830, 219)
        Me.chbAdditionalCommissioning.MaximumSize = New System.Drawing.Size(64, 0)
        Me.chbAdditionalCommissioning.Name = "chbAdditionalCommissioning"
        Me.chbAdditionalCommissioning.Properties.Caption = ""
        Me.chbAdditionalCommissioning.Size = New System.Drawing.Size(50, 19)
        Me.chbAdditionalCommissioning.StyleController = Me.lcMain
        Me.chbAdditionalCommissioning.TabIndex = 38
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgAdditionalCommissioningQuestions})
        Me.lcgMain.Name = "Root"
        Me.lcgMain.Size = New System.Drawing.Size(1057, 564)
        Me.lcgMain.TextVisible = False
        '
        'lcgAdditionalCommissioningQuestions
        '
        Me.lcgAdditionalCommissioningQuestions.BestFitWeight = 250
        Me.lcgAdditionalCommissioningQuestions.CustomizationFormText = "lcgAdditionalCommissioningQuestions"
        Me.lcgAdditionalCommissioningQuestions.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAdditionalCommissioning, Me.lciAddressing, Me.lciTrainingPrice, Me.lciStarting, Me.lciGrid, Me.lciTechnicalInspection, Me.lciTechnicalInspectionInput, Me.lciBuildingDiscussion, Me.lciBuildingDiscussionInput, Me.lciStartingInfo, Me.lciAddressingInfo, Me.lciTechnicalInspectionInfo, Me.lciTechnicalInspectionInputInfo, Me.lciBuildingDiscussionInfo, Me.lciBuildingDiscussionInputInfo, Me.EmptySpaceItem2, Me.EmptySpaceItem1, Me.LayoutControlItem1, Me.lciConfiguration, Me.lciConfigurationInfo, Me.lciGLT, Me.lciGLTInfo, Me.lci1to1, Me.lciCheck, Me.lciAdditionalCommissioningInfo, Me.lciTrainingPriceInfo, Me.lciInOperation, Me.lciInOperationInfo, Me.lciCheckInfo, Me.lci1to1Info})
        Me.lcgAdditionalCommissioningQuestions.Location = New System.Drawing.Point(0, 0)
        Me.lcgAdditionalCommissioningQuestions.Name = "lcgAdditionalCommissioningQuestions"
        Me.lcgAdditionalCommissioningQuestions.Size = New System.Drawing.Size(1037, 544)
        '
        'lciAdditionalCommissioning
        '
        Me.lciAdditionalCommissioning.Control = Me.chbAdditionalCommissioning
        Me.lciAdditionalCommissioning.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciAdditionalCommissioning.CustomizationFormText = "lciAdditionalCommissioning"
        Me.lciAdditionalCommissioning.Location = New System.Drawing.Point(0, 176)
        Me.lciAdditionalCommissioning.Name = "lciAdditionalCommissioning"
        Me.lciAdditionalCommissioning.Size = New System.Drawing.Size(861, 25)
        Me.lciAdditionalCommissioning.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciAdditionalCommissioning.Tag = "translate"
        Me.lciAdditionalCommissioning.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAdditionalCommissioning.TextSize = New System.Drawing.Size(800, 13)
        Me.lciAdditionalCommissioning.TextToControlDistance = 5
        '
        'lciAddressing
        '
        Me.lciAddressing.Control = Me.chbAddressing
        Me.lciAddressing.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciAddressing.CustomizationFormText = "lcicAddressing"
        Me.lciAddressing.Location = New System.Drawing.Point(0, 75)
        Me.lciAddressing.Name = "lciAddressing"
        Me.lciAddressing.Size = New System.Drawing.Size(861, 25)
        Me.lciAddressing.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciAddressing.Tag = "translate"
        Me.lciAddressing.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAddressing.TextSize = New System.Drawing.Size(800, 13)
        Me.lciAddressing.TextToControlDistance = 5
        '
        'lciTrainingPrice
        '
        Me.lciTrainingPrice.AppearanceItemCaption.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lciTrainingPrice.AppearanceItemCaption.Options.UseForeColor = True
        Me.lciTrainingPrice.Control = Me.txeTrainingPrice
        Me.lciTrainingPrice.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciTrainingPrice.CustomizationFormText = "lciTrainingPrice"
        Me.lciTrainingPrice.Location = New System.Drawing.Point(0, 201)
        Me.lciTrainingPrice.Name = "lciTrainingPrice"
        Me.lciTrainingPrice.Size = New System.Drawing.Size(861, 26)
        Me.lciTrainingPrice.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciTrainingPrice.Tag = "translate"
        Me.lciTrainingPrice.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTrainingPrice.TextSize = New System.Drawing.Size(800, 13)
        Me.lciTrainingPrice.TextToControlDistance = 5
        '
        'lciStarting
        '
        Me.lciStarting.Control = Me.chbStarting
        Me.lciStarting.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciStarting.CustomizationFormText = "lciStarting"
        Me.lciStarting.Location = New System.Drawing.Point(0, 0)
        Me.lciStarting.Name = "lciStarting"
        Me.lciStarting.Size = New System.Drawing.Size(861, 25)
        Me.lciStarting.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciStarting.Tag = "translate"
        Me.lciStarting.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciStarting.TextSize = New System.Drawing.Size(800, 13)
        Me.lciStarting.TextToControlDistance = 5
        '
        'lciGrid
        '
        Me.lciGrid.Control = Me.pnlGrid
        Me.lciGrid.CustomizationFormText = "lciGrid"
        Me.lciGrid.Location = New System.Drawing.Point(0, 403)
        Me.lciGrid.Name = "lciGrid"
        Me.lciGrid.Size = New System.Drawing.Size(1013, 99)
        Me.lciGrid.Tag = "translate"
        Me.lciGrid.TextLocation = DevExpress.Utils.Locations.Top
        Me.lciGrid.TextSize = New System.Drawing.Size(28, 13)
        '
        'lciTechnicalInspection
        '
        Me.lciTechnicalInspection.Control = Me.chbTechnicalInspection
        Me.lciTechnicalInspection.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciTechnicalInspection.CustomizationFormText = "lciTechnicalInspection"
        Me.lciTechnicalInspection.Location = New System.Drawing.Point(0, 227)
        Me.lciTechnicalInspection.Name = "lciTechnicalInspection"
        Me.lciTechnicalInspection.Size = New System.Drawing.Size(861, 25)
        Me.lciTechnicalInspection.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciTechnicalInspection.Tag = "translate"
        Me.lciTechnicalInspection.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTechnicalInspection.TextSize = New System.Drawing.Size(800, 13)
        Me.lciTechnicalInspection.TextToControlDistance = 5
        '
        'lciTechnicalInspectionInput
        '
        Me.lciTechnicalInspectionInput.AppearanceItemCaption.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lciTechnicalInspectionInput.AppearanceItemCaption.Options.UseForeColor = True
        Me.lciTechnicalInspectionInput.Control = Me.txeTechnicalInspectionInput
        Me.lciTechnicalInspectionInput.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciTechnicalInspectionInput.CustomizationFormText = "lciTechnicalInspectionInput"
        Me.lciTechnicalInspectionInput.Location = New System.Drawing.Point(0, 252)
        Me.lciTechnicalInspectionInput.Name = "lciTechnicalInspectionInput"
        Me.lciTechnicalInspectionInput.Size = New System.Drawing.Size(861, 26)
        Me.lciTechnicalInspectionInput.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciTechnicalInspectionInput.Tag = "translate"
        Me.lciTechnicalInspectionInput.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTechnicalInspectionInput.TextSize = New System.Drawing.Size(800, 13)
        Me.lciTechnicalInspectionInput.TextToControlDistance = 5
        '
        'lciBuildingDiscussion
        '
        Me.lciBuildingDiscussion.Control = Me.chbBuildingDiscussion
        Me.lciBuildingDiscussion.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciBuildingDiscussion.CustomizationFormText = "lciBuildingDiscussion"
        Me.lciBuildingDiscussion.Location = New System.Drawing.Point(0, 278)
        Me.lciBuildingDiscussion.Name = "lciBuildingDiscussion"
        Me.lciBuildingDiscussion.Size = New System.Drawing.Size(861, 25)
        Me.lciBuildingDiscussion.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciBuildingDiscussion.Tag = "translate"
        Me.lciBuildingDiscussion.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciBuildingDiscussion.TextSize = New System.Drawing.Size(800, 13)
        Me.lciBuildingDiscussion.TextToControlDistance = 5
        '
        'lciBuildingDiscussionInput
        '
        Me.lciBuildingDiscussionInput.AppearanceItemCaption.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lciBuildingDiscussionInput.AppearanceItemCaption.Options.UseForeColor = True
        Me.lciBuildingDiscussionInput.Control = Me.txeBuildingDiscussionInput
        Me.lciBuildingDiscussionInput.CustomizationFormText = "lciBuildingDiscussionInput"
        Me.lciBuildingDiscussionInput.Location = New System.Drawing.Point(0, 303)
        Me.lciBuildingDiscussionInput.Name = "lciBuildingDiscussionInput"
        Me.lciBuildingDiscussionInput.Size = New System.Drawing.Size(861, 26)
        Me.lciBuildingDiscussionInput.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciBuildingDiscussionInput.Tag = "translate"
        Me.lciBuildingDiscussionInput.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciBuildingDiscussionInput.TextSize = New System.Drawing.Size(800, 13)
        Me.lciBuildingDiscussionInput.TextToControlDistance = 5
        '
        'lciStartingInfo
        '
        Me.lciStartingInfo.Control = Me.peStartingInfo
        Me.lciStartingInfo.CustomizationFormText = "lciStartingInfo"
        Me.lciStartingInfo.Location = New System.Drawing.Point(861, 0)
        Me.lciStartingInfo.Name = "lciStartingInfo"
        Me.lciStartingInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciStartingInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciStartingInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciStartingInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciStartingInfo.TextToControlDistance = 0
        Me.lciStartingInfo.TextVisible = False
        '
        'lciAddressingInfo
        '
        Me.lciAddressingInfo.Control = Me.peAddressingInfo
        Me.lciAddressingInfo.CustomizationFormText = "lciAddressingInfo"
        Me.lciAddressingInfo.Location = New System.Drawing.Point(861, 75)
        Me.lciAddressingInfo.Name = "lciAddressingInfo"
        Me.lciAddressingInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciAddressingInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAddressingInfo.Tag = ""
        Me.lciAddressingInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAddressingInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAddressingInfo.TextToControlDistance = 0
        Me.lciAddressingInfo.TextVisible = False
        '
        'lciTechnicalInspectionInfo
        '
        Me.lciTechnicalInspectionInfo.Control = Me.peTechnicalInspectionInfo
        Me.lciTechnicalInspectionInfo.CustomizationFormText = "LayoutControlItem1"
        Me.lciTechnicalInspectionInfo.Location = New System.Drawing.Point(861, 227)
        Me.lciTechnicalInspectionInfo.Name = "lciTechnicalInspectionInfo"
        Me.lciTechnicalInspectionInfo.Size = New System.Drawing.Size(24, 25)
        Me.lciTechnicalInspectionInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciTechnicalInspectionInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTechnicalInspectionInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTechnicalInspectionInfo.TextToControlDistance = 0
        Me.lciTechnicalInspectionInfo.TextVisible = False
        '
        'lciTechnicalInspectionInputInfo
        '
        Me.lciTechnicalInspectionInputInfo.Control = Me.peTechnicalInspectionInputInfo
        Me.lciTechnicalInspectionInputInfo.CustomizationFormText = "LayoutControlItem2"
        Me.lciTechnicalInspectionInputInfo.Location = New System.Drawing.Point(861, 252)
        Me.lciTechnicalInspectionInputInfo.Name = "lciTechnicalInspectionInputInfo"
        Me.lciTechnicalInspectionInputInfo.Size = New System.Drawing.Size(24, 26)
        Me.lciTechnicalInspectionInputInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciTechnicalInspectionInputInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTechnicalInspectionInputInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTechnicalInspectionInputInfo.TextToControlDistance = 0
        Me.lciTechnicalInspectionInputInfo.TextVisible = False
        '
        'lciBuildingDiscussionInfo
        '
        Me.lciBuildingDiscussionInfo.Control = Me.peBuildingDiscussionInfo
        Me.lciBuildingDiscussionInfo.CustomizationFormText = "LayoutControlItem3"
        Me.lciBuildingDiscussionInfo.Location = New System.Drawing.Point(861, 278)
        Me.lciBuildingDiscussionInfo.Name = "lciBuildingDiscussionInfo"
        Me.lciBuildingDiscussionInfo.Size = New System.Drawing.Size(24, 25)
        Me.lciBuildingDiscussionInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciBuildingDiscussionInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciBuildingDiscussionInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciBuildingDiscussionInfo.TextToControlDistance = 0
        Me.lciBuildingDiscussionInfo.TextVisible = False
        '
        'lciBuildingDiscussionInputInfo
        '
        Me.lciBuildingDiscussionInputInfo.Control = Me.peBuildingDiscussionInputInfo
        Me.lciBuildingDiscussionInputInfo.CustomizationFormText = "LayoutControlItem4"
        Me.lciBuildingDiscussionInputInfo.Location = New System.Drawing.Point(861, 303)
        Me.lciBuildingDiscussionInputInfo.Name = "lciBuildingDiscussionInputInfo"
        Me.lciBuildingDiscussionInputInfo.Size = New System.Drawing.Size(24, 26)
        Me.lciBuildingDiscussionInputInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciBuildingDiscussionInputInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciBuildingDiscussionInputInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciBuildingDiscussionInputInfo.TextToControlDistance = 0
        Me.lciBuildingDiscussionInputInfo.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(885, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(128, 329)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 329)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(0, 48)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(104, 48)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(1013, 48)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.SupportHorzAlignment
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btnExcel
        Me.LayoutControlItem1.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 377)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(1013, 26)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'lciConfiguration
        '
        Me.lciConfiguration.Control = Me.chbConfiguration
        Me.lciConfiguration.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciConfiguration.CustomizationFormText = "lciConfiguration"
        Me.lciConfiguration.Location = New System.Drawing.Point(0, 25)
        Me.lciConfiguration.Name = "lciConfiguration"
        Me.lciConfiguration.Size = New System.Drawing.Size(861, 25)
        Me.lciConfiguration.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciConfiguration.Tag = "translate"
        Me.lciConfiguration.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciConfiguration.TextSize = New System.Drawing.Size(800, 13)
        Me.lciConfiguration.TextToControlDistance = 5
        '
        'lciConfigurationInfo
        '
        Me.lciConfigurationInfo.Control = Me.pelciConfigurationInfo
        Me.lciConfigurationInfo.CustomizationFormText = "lciConfigurationInfo"
        Me.lciConfigurationInfo.Location = New System.Drawing.Point(861, 24)
        Me.lciConfigurationInfo.Name = "lciConfigurationInfo"
        Me.lciConfigurationInfo.Size = New System.Drawing.Size(24, 26)
        Me.lciConfigurationInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciConfigurationInfo.TextVisible = False
        '
        'lciGLT
        '
        Me.lciGLT.Control = Me.chbGLT
        Me.lciGLT.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciGLT.CustomizationFormText = "lciMoreFunction"
        Me.lciGLT.Location = New System.Drawing.Point(0, 50)
        Me.lciGLT.Name = "lciGLT"
        Me.lciGLT.Size = New System.Drawing.Size(861, 25)
        Me.lciGLT.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciGLT.Tag = "translate"
        Me.lciGLT.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciGLT.TextSize = New System.Drawing.Size(800, 13)
        Me.lciGLT.TextToControlDistance = 5
        '
        'lciGLTInfo
        '
        Me.lciGLTInfo.Control = Me.peGLTInfo
        Me.lciGLTInfo.CustomizationFormText = "lciMoreFunctionInfo"
        Me.lciGLTInfo.Location = New System.Drawing.Point(861, 50)
        Me.lciGLTInfo.Name = "lciGLTInfo"
        Me.lciGLTInfo.Size = New System.Drawing.Size(24, 25)
        Me.lciGLTInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciGLTInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciGLTInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciGLTInfo.TextToControlDistance = 0
        Me.lciGLTInfo.TextVisible = False
        '
        'lci1to1
        '
        Me.lci1to1.Control = Me.chb1to1
        Me.lci1to1.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lci1to1.CustomizationFormText = "lci1to1"
        Me.lci1to1.Location = New System.Drawing.Point(0, 151)
        Me.lci1to1.Name = "lci1to1"
        Me.lci1to1.Size = New System.Drawing.Size(861, 25)
        Me.lci1to1.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lci1to1.Tag = "translate"
        Me.lci1to1.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lci1to1.TextSize = New System.Drawing.Size(800, 13)
        Me.lci1to1.TextToControlDistance = 5
        '
        'lciCheck
        '
        Me.lciCheck.Control = Me.chbSystemCheck
        Me.lciCheck.ControlAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lciCheck.CustomizationFormText = "lciCheck"
        Me.lciCheck.Location = New System.Drawing.Point(0, 125)
        Me.lciCheck.Name = "lciCheck"
        Me.lciCheck.Size = New System.Drawing.Size(861, 26)
        Me.lciCheck.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciCheck.Tag = "translate"
        Me.lciCheck.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciCheck.TextSize = New System.Drawing.Size(800, 20)
        Me.lciCheck.TextToControlDistance = 5
        '
        'lciAdditionalCommissioningInfo
        '
        Me.lciAdditionalCommissioningInfo.Control = Me.peAdditionalCommissioningInfo
        Me.lciAdditionalCommissioningInfo.CustomizationFormText = "lciAdditionalCommissioningInfo"
        Me.lciAdditionalCommissioningInfo.Location = New System.Drawing.Point(861, 175)
        Me.lciAdditionalCommissioningInfo.Name = "lciAdditionalCommissioningInfo"
        Me.lciAdditionalCommissioningInfo.Size = New System.Drawing.Size(24, 24)
        Me.lciAdditionalCommissioningInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAdditionalCommissioningInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciAdditionalCommissioningInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAdditionalCommissioningInfo.TextToControlDistance = 0
        Me.lciAdditionalCommissioningInfo.TextVisible = False
        '
        'lciTrainingPriceInfo
        '
        Me.lciTrainingPriceInfo.Control = Me.peTrainingPriceInfo
        Me.lciTrainingPriceInfo.CustomizationFormText = "lciTrainingPriceInfo"
        Me.lciTrainingPriceInfo.Location = New System.Drawing.Point(861, 199)
        Me.lciTrainingPriceInfo.Name = "lciTrainingPriceInfo"
        Me.lciTrainingPriceInfo.Size = New System.Drawing.Size(24, 28)
        Me.lciTrainingPriceInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciTrainingPriceInfo.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciTrainingPriceInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciTrainingPriceInfo.TextToControlDistance = 0
        Me.lciTrainingPriceInfo.TextVisible = False
        '
        'lciInOperation
        '
        Me.lciInOperation.Control = Me.chbInOperation
        Me.lciInOperation.CustomizationFormText = "lciInOperation"
        Me.lciInOperation.Location = New System.Drawing.Point(0, 100)
        Me.lciInOperation.Name = "lciInOperation"
        Me.lciInOperation.Size = New System.Drawing.Size(861, 25)
        Me.lciInOperation.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciInOperation.Tag = "translate"
        Me.lciInOperation.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lciInOperation.TextSize = New System.Drawing.Size(800, 13)
        Me.lciInOperation.TextToControlDistance = 5
        '
        'lciInOperationInfo
        '
        Me.lciInOperationInfo.Control = Me.peInOperationInfo
        Me.lciInOperationInfo.CustomizationFormText = "LayoutControlItem2"
        Me.lciInOperationInfo.Location = New System.Drawing.Point(861, 99)
        Me.lciInOperationInfo.Name = "lciInOperationInfo"
        Me.lciInOperationInfo.Size = New System.Drawing.Size(24, 26)
        Me.lciInOperationInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInOperationInfo.TextVisible = False
        '
        'lciCheckInfo
        '
        Me.lciCheckInfo.Control = Me.peCheckInfo
        Me.lciCheckInfo.CustomizationFormText = "lciCheckInfo"
        Me.lciCheckInfo.Location = New System.Drawing.Point(861, 125)
        Me.lciCheckInfo.Name = "lciCheckInfo"
        Me.lciCheckInfo.Size = New System.Drawing.Size(24, 26)
        Me.lciCheckInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCheckInfo.TextVisible = False
        '
        'lci1to1Info
        '
        Me.lci1to1Info.Control = Me.pe1to1Info
        Me.lci1to1Info.CustomizationFormText = "lci1to1Info"
        Me.lci1to1Info.Location = New System.Drawing.Point(861, 151)
        Me.lci1to1Info.Name = "lci1to1Info"
        Me.lci1to1Info.Size = New System.Drawing.Size(24, 24)
        Me.lci1to1Info.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lci1to1Info.TextAlignMode = DevExpress.XtraLayout.TextAlignModeItem.CustomSize
        Me.lci1to1Info.TextSize = New System.Drawing.Size(0, 0)
        Me.lci1to1Info.TextToControlDistance = 0
        Me.lci1to1Info.TextVisible = False
        '
        'CommissioningPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "CommissioningPanel"
        Me.Size = New System.Drawing.Size(1057, 564)
        CType(Me.lciInControlBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.peInOperationInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbInOperation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peCheckInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbSystemCheck.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pelciConfigurationInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbConfiguration.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peBuildingDiscussionInputInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peBuildingDiscussionInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peTechnicalInspectionInputInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peTechnicalInspectionInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeBuildingDiscussionInput.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbBuildingDiscussion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeTechnicalInspectionInput.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbTechnicalInspection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pe1to1Info.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chb1to1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peStartingInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbStarting.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peGLTInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peTrainingPriceInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peAdditionalCommissioningInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peAddressingInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbAddressing.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbGLT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeTrainingPrice.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chbAdditionalCommissioning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgAdditionalCommissioningQuestions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalCommissioning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAddressing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrainingPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciStarting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTechnicalInspection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTechnicalInspectionInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBuildingDiscussion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBuildingDiscussionInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciStartingInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAddressingInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTechnicalInspectionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTechnicalInspectionInputInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBuildingDiscussionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciBuildingDiscussionInputInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciConfiguration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciConfigurationInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGLT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGLTInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci1to1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAdditionalCommissioningInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciTrainingPriceInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInOperation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInOperationInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCheckInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci1to1Info, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciInControlBox As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgAdditionalCommissioningQuestions As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents chbAdditionalCommissioning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciAdditionalCommissioning As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeTrainingPrice As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciTrainingPrice As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chbGLT As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciGLT As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chbAddressing As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciAddressing As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents peAddressingInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciAddressingInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents peGLTInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peTrainingPriceInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peAdditionalCommissioningInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciAdditionalCommissioningInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTrainingPriceInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciGLTInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chbStarting As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciStarting As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents peStartingInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciStartingInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents lciGrid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pe1to1Info As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents chb1to1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lci1to1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci1to1Info As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chbTechnicalInspection As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents peTechnicalInspectionInputInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peTechnicalInspectionInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeBuildingDiscussionInput As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chbBuildingDiscussion As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txeTechnicalInspectionInput As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciTechnicalInspection As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTechnicalInspectionInput As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciBuildingDiscussion As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciBuildingDiscussionInput As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTechnicalInspectionInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciTechnicalInspectionInputInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents peBuildingDiscussionInputInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peBuildingDiscussionInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciBuildingDiscussionInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciBuildingDiscussionInputInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btnExcel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pelciConfigurationInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents chbConfiguration As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciConfiguration As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciConfigurationInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents peCheckInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents chbSystemCheck As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciCheck As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCheckInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents peInOperationInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents chbInOperation As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciInOperation As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciInOperationInfo As DevExpress.XtraLayout.LayoutControlItem
End Class
