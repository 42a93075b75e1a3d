<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalousieResultControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.volumeflowResultTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.DuctVelocityWarning = New DevExpress.XtraEditors.LabelControl()
        Me.ClapOrientationLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.lbcSplittingInfo = New DevExpress.XtraEditors.LabelControl()
        Me.lamellarTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.nmUnitLabel = New DevExpress.XtraEditors.LabelControl()
        Me.drehmomentTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.weightUnitLabel = New DevExpress.XtraEditors.LabelControl()
        Me.weightTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.soundPowerLevelTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.pressureDropTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.soundPowerLevelUnitLabel = New DevExpress.XtraEditors.LabelControl()
        Me.velocityUnitLabel = New DevExpress.XtraEditors.LabelControl()
        Me.velocityResultText = New DevExpress.XtraEditors.TextEdit()
        Me.pressureDropUnitLabel = New DevExpress.XtraEditors.LabelControl()
        Me.volumeflowUnitLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutCtrlItemVolFlow = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrlItemVelocity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrllItemPressureDrop = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrlItemSoundPowerLevel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrlItemWeigth = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrltemTorq = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrlItemTorqUnit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrlItemLamelar = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutCtrlItemSplitInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItemClapOrientation = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutCtrlItemDuctVelocityWarning = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.volumeflowResultTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.lamellarTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.drehmomentTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.weightTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.soundPowerLevelTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pressureDropTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.velocityResultText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemVolFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemVelocity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrllItemPressureDrop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemSoundPowerLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemWeigth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrltemTorq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemTorqUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemLamelar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemSplitInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItemClapOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutCtrlItemDuctVelocityWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'volumeflowResultTextBox
        '
        Me.volumeflowResultTextBox.Location = New System.Drawing.Point(151, 38)
        Me.volumeflowResultTextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.volumeflowResultTextBox.MaximumSize = New System.Drawing.Size(100, 0)
        Me.volumeflowResultTextBox.Name = "volumeflowResultTextBox"
        Me.volumeflowResultTextBox.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.volumeflowResultTextBox.Properties.Appearance.Options.UseBackColor = True
        Me.volumeflowResultTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.volumeflowResultTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.volumeflowResultTextBox.Properties.AppearanceDisabled.Options.UseTextOptions = True
        Me.volumeflowResultTextBox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.volumeflowResultTextBox.Properties.ReadOnly = True
        Me.volumeflowResultTextBox.Size = New System.Drawing.Size(51, 18)
        Me.volumeflowResultTextBox.StyleController = Me.LayoutControl1
        Me.volumeflowResultTextBox.TabIndex = 1
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.DuctVelocityWarning)
        Me.LayoutControl1.Controls.Add(Me.ClapOrientationLabelControl)
        Me.LayoutControl1.Controls.Add(Me.lbcSplittingInfo)
        Me.LayoutControl1.Controls.Add(Me.lamellarTextEdit)
        Me.LayoutControl1.Controls.Add(Me.nmUnitLabel)
        Me.LayoutControl1.Controls.Add(Me.drehmomentTextEdit)
        Me.LayoutControl1.Controls.Add(Me.weightUnitLabel)
        Me.LayoutControl1.Controls.Add(Me.weightTextBox)
        Me.LayoutControl1.Controls.Add(Me.soundPowerLevelTextBox)
        Me.LayoutControl1.Controls.Add(Me.pressureDropTextBox)
        Me.LayoutControl1.Controls.Add(Me.soundPowerLevelUnitLabel)
        Me.LayoutControl1.Controls.Add(Me.velocityUnitLabel)
        Me.LayoutControl1.Controls.Add(Me.velocityResultText)
        Me.LayoutControl1.Controls.Add(Me.pressureDropUnitLabel)
        Me.LayoutControl1.Controls.Add(Me.volumeflowUnitLabel)
        Me.LayoutControl1.Controls.Add(Me.volumeflowResultTextBox)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(449, 346)
        Me.LayoutControl1.TabIndex = 3
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'DuctVelocityWarning
        '
        Me.DuctVelocityWarning.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.DuctVelocityWarning.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.DuctVelocityWarning.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.DuctVelocityWarning.Location = New System.Drawing.Point(12, 82)
        Me.DuctVelocityWarning.Name = "DuctVelocityWarning"
        Me.DuctVelocityWarning.Size = New System.Drawing.Size(425, 46)
        Me.DuctVelocityWarning.StyleController = Me.LayoutControl1
        Me.DuctVelocityWarning.TabIndex = 4
        Me.DuctVelocityWarning.Text = "Warning duct velocity"
        '
        'ClapOrientationLabelControl
        '
        Me.ClapOrientationLabelControl.Location = New System.Drawing.Point(12, 21)
        Me.ClapOrientationLabelControl.Name = "ClapOrientationLabelControl"
        Me.ClapOrientationLabelControl.Size = New System.Drawing.Size(75, 13)
        Me.ClapOrientationLabelControl.StyleController = Me.LayoutControl1
        Me.ClapOrientationLabelControl.TabIndex = 14
        Me.ClapOrientationLabelControl.Text = "ClapOrientation"
        '
        'lbcSplittingInfo
        '
        Me.lbcSplittingInfo.Location = New System.Drawing.Point(12, 4)
        Me.lbcSplittingInfo.Name = "lbcSplittingInfo"
        Me.lbcSplittingInfo.Size = New System.Drawing.Size(58, 13)
        Me.lbcSplittingInfo.StyleController = Me.LayoutControl1
        Me.lbcSplittingInfo.TabIndex = 13
        Me.lbcSplittingInfo.Text = "SplittingInfo"
        '
        'lamellarTextEdit
        '
        Me.lamellarTextEdit.Location = New System.Drawing.Point(151, 220)
        Me.lamellarTextEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lamellarTextEdit.Name = "lamellarTextEdit"
        Me.lamellarTextEdit.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.lamellarTextEdit.Properties.Appearance.Options.UseBackColor = True
        Me.lamellarTextEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.lamellarTextEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lamellarTextEdit.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lamellarTextEdit.Properties.ReadOnly = True
        Me.lamellarTextEdit.Size = New System.Drawing.Size(51, 18)
        Me.lamellarTextEdit.StyleController = Me.LayoutControl1
        Me.lamellarTextEdit.TabIndex = 7
        '
        'nmUnitLabel
        '
        Me.nmUnitLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.nmUnitLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.nmUnitLabel.Location = New System.Drawing.Point(206, 198)
        Me.nmUnitLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.nmUnitLabel.Name = "nmUnitLabel"
        Me.nmUnitLabel.Size = New System.Drawing.Size(231, 13)
        Me.nmUnitLabel.StyleController = Me.LayoutControl1
        Me.nmUnitLabel.TabIndex = 9
        Me.nmUnitLabel.Text = "Nm"
        '
        'drehmomentTextEdit
        '
        Me.drehmomentTextEdit.Location = New System.Drawing.Point(151, 198)
        Me.drehmomentTextEdit.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.drehmomentTextEdit.Name = "drehmomentTextEdit"
        Me.drehmomentTextEdit.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.drehmomentTextEdit.Properties.Appearance.Options.UseBackColor = True
        Me.drehmomentTextEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.drehmomentTextEdit.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.drehmomentTextEdit.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.drehmomentTextEdit.Properties.ReadOnly = True
        Me.drehmomentTextEdit.Size = New System.Drawing.Size(51, 18)
        Me.drehmomentTextEdit.StyleController = Me.LayoutControl1
        Me.drehmomentTextEdit.TabIndex = 11
        '
        'weightUnitLabel
        '
        Me.weightUnitLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.weightUnitLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.weightUnitLabel.Location = New System.Drawing.Point(206, 176)
        Me.weightUnitLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.weightUnitLabel.Name = "weightUnitLabel"
        Me.weightUnitLabel.Size = New System.Drawing.Size(231, 13)
        Me.weightUnitLabel.StyleController = Me.LayoutControl1
        Me.weightUnitLabel.TabIndex = 0
        Me.weightUnitLabel.Text = "kg"
        '
        'weightTextBox
        '
        Me.weightTextBox.Location = New System.Drawing.Point(151, 176)
        Me.weightTextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.weightTextBox.Name = "weightTextBox"
        Me.weightTextBox.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.weightTextBox.Properties.Appearance.Options.UseBackColor = True
        Me.weightTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.weightTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.weightTextBox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.weightTextBox.Properties.ReadOnly = True
        Me.weightTextBox.Size = New System.Drawing.Size(51, 18)
        Me.weightTextBox.StyleController = Me.LayoutControl1
        Me.weightTextBox.TabIndex = 5
        '
        'soundPowerLevelTextBox
        '
        Me.soundPowerLevelTextBox.Location = New System.Drawing.Point(151, 154)
        Me.soundPowerLevelTextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.soundPowerLevelTextBox.Name = "soundPowerLevelTextBox"
        Me.soundPowerLevelTextBox.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.soundPowerLevelTextBox.Properties.Appearance.Options.UseBackColor = True
        Me.soundPowerLevelTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.soundPowerLevelTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.soundPowerLevelTextBox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.soundPowerLevelTextBox.Properties.ReadOnly = True
        Me.soundPowerLevelTextBox.Size = New System.Drawing.Size(51, 18)
        Me.soundPowerLevelTextBox.StyleController = Me.LayoutControl1
        Me.soundPowerLevelTextBox.TabIndex = 4
        '
        'pressureDropTextBox
        '
        Me.pressureDropTextBox.Location = New System.Drawing.Point(151, 132)
        Me.pressureDropTextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pressureDropTextBox.Name = "pressureDropTextBox"
        Me.pressureDropTextBox.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.pressureDropTextBox.Properties.Appearance.Options.UseBackColor = True
        Me.pressureDropTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.pressureDropTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.pressureDropTextBox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pressureDropTextBox.Properties.ReadOnly = True
        Me.pressureDropTextBox.Size = New System.Drawing.Size(51, 18)
        Me.pressureDropTextBox.StyleController = Me.LayoutControl1
        Me.pressureDropTextBox.TabIndex = 3
        '
        'soundPowerLevelUnitLabel
        '
        Me.soundPowerLevelUnitLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.soundPowerLevelUnitLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.soundPowerLevelUnitLabel.Location = New System.Drawing.Point(206, 154)
        Me.soundPowerLevelUnitLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.soundPowerLevelUnitLabel.Name = "soundPowerLevelUnitLabel"
        Me.soundPowerLevelUnitLabel.Size = New System.Drawing.Size(231, 13)
        Me.soundPowerLevelUnitLabel.StyleController = Me.LayoutControl1
        Me.soundPowerLevelUnitLabel.TabIndex = 0
        Me.soundPowerLevelUnitLabel.Text = "dB(A)"
        '
        'velocityUnitLabel
        '
        Me.velocityUnitLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.velocityUnitLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.velocityUnitLabel.Location = New System.Drawing.Point(206, 60)
        Me.velocityUnitLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.velocityUnitLabel.Name = "velocityUnitLabel"
        Me.velocityUnitLabel.Size = New System.Drawing.Size(231, 13)
        Me.velocityUnitLabel.StyleController = Me.LayoutControl1
        Me.velocityUnitLabel.TabIndex = 0
        Me.velocityUnitLabel.Text = "m/s"
        '
        'velocityResultText
        '
        Me.velocityResultText.Location = New System.Drawing.Point(151, 60)
        Me.velocityResultText.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.velocityResultText.Name = "velocityResultText"
        Me.velocityResultText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.velocityResultText.Properties.Appearance.Options.UseBackColor = True
        Me.velocityResultText.Properties.Appearance.Options.UseTextOptions = True
        Me.velocityResultText.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.velocityResultText.Properties.AppearanceDisabled.Options.UseTextOptions = True
        Me.velocityResultText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.velocityResultText.Properties.ReadOnly = True
        Me.velocityResultText.Size = New System.Drawing.Size(51, 18)
        Me.velocityResultText.StyleController = Me.LayoutControl1
        Me.velocityResultText.TabIndex = 2
        '
        'pressureDropUnitLabel
        '
        Me.pressureDropUnitLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pressureDropUnitLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.pressureDropUnitLabel.Location = New System.Drawing.Point(206, 132)
        Me.pressureDropUnitLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pressureDropUnitLabel.Name = "pressureDropUnitLabel"
        Me.pressureDropUnitLabel.Size = New System.Drawing.Size(231, 13)
        Me.pressureDropUnitLabel.StyleController = Me.LayoutControl1
        Me.pressureDropUnitLabel.TabIndex = 0
        Me.pressureDropUnitLabel.Text = "Pa"
        '
        'volumeflowUnitLabel
        '
        Me.volumeflowUnitLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.volumeflowUnitLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.volumeflowUnitLabel.Location = New System.Drawing.Point(206, 38)
        Me.volumeflowUnitLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.volumeflowUnitLabel.Name = "volumeflowUnitLabel"
        Me.volumeflowUnitLabel.Size = New System.Drawing.Size(231, 13)
        Me.volumeflowUnitLabel.StyleController = Me.LayoutControl1
        Me.volumeflowUnitLabel.TabIndex = 0
        Me.volumeflowUnitLabel.Text = "l/s"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutCtrlItemVolFlow, Me.LayoutControlItem3, Me.LayoutCtrlItemVelocity, Me.LayoutControlItem6, Me.LayoutCtrllItemPressureDrop, Me.LayoutControlItem9, Me.LayoutCtrlItemSoundPowerLevel, Me.LayoutControlItem12, Me.LayoutCtrlItemWeigth, Me.LayoutControlItem15, Me.LayoutCtrltemTorq, Me.LayoutCtrlItemTorqUnit, Me.LayoutCtrlItemLamelar, Me.EmptySpaceItem6, Me.EmptySpaceItem10, Me.LayoutCtrlItemSplitInfo, Me.LayoutControlItemClapOrientation, Me.LayoutCtrlItemDuctVelocityWarning})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 10, 2, 10)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(449, 346)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutCtrlItemVolFlow
        '
        Me.LayoutCtrlItemVolFlow.Control = Me.volumeflowResultTextBox
        Me.LayoutCtrlItemVolFlow.CustomizationFormText = "CustomText"
        Me.LayoutCtrlItemVolFlow.Location = New System.Drawing.Point(0, 34)
        Me.LayoutCtrlItemVolFlow.Name = "LayoutCtrlItemVolFlow"
        Me.LayoutCtrlItemVolFlow.Size = New System.Drawing.Size(194, 22)
        Me.LayoutCtrlItemVolFlow.Text = "Volumenstrom"
        Me.LayoutCtrlItemVolFlow.TextSize = New System.Drawing.Size(136, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.volumeflowUnitLabel
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(194, 34)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(235, 22)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutCtrlItemVelocity
        '
        Me.LayoutCtrlItemVelocity.Control = Me.velocityResultText
        Me.LayoutCtrlItemVelocity.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutCtrlItemVelocity.Location = New System.Drawing.Point(0, 56)
        Me.LayoutCtrlItemVelocity.Name = "LayoutCtrlItemVelocity"
        Me.LayoutCtrlItemVelocity.Size = New System.Drawing.Size(194, 22)
        Me.LayoutCtrlItemVelocity.Text = "Luftgeschwindigkeit im Kanal"
        Me.LayoutCtrlItemVelocity.TextSize = New System.Drawing.Size(136, 13)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.velocityUnitLabel
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(194, 56)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(235, 22)
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutCtrllItemPressureDrop
        '
        Me.LayoutCtrllItemPressureDrop.Control = Me.pressureDropTextBox
        Me.LayoutCtrllItemPressureDrop.CustomizationFormText = "Druckdifferenz"
        Me.LayoutCtrllItemPressureDrop.Location = New System.Drawing.Point(0, 128)
        Me.LayoutCtrllItemPressureDrop.Name = "LayoutCtrllItemPressureDrop"
        Me.LayoutCtrllItemPressureDrop.Size = New System.Drawing.Size(194, 22)
        Me.LayoutCtrllItemPressureDrop.Text = "Druckdifferenz"
        Me.LayoutCtrllItemPressureDrop.TextSize = New System.Drawing.Size(136, 13)
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.pressureDropUnitLabel
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(194, 128)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(235, 22)
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutCtrlItemSoundPowerLevel
        '
        Me.LayoutCtrlItemSoundPowerLevel.Control = Me.soundPowerLevelTextBox
        Me.LayoutCtrlItemSoundPowerLevel.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutCtrlItemSoundPowerLevel.Location = New System.Drawing.Point(0, 150)
        Me.LayoutCtrlItemSoundPowerLevel.Name = "LayoutCtrlItemSoundPowerLevel"
        Me.LayoutCtrlItemSoundPowerLevel.Size = New System.Drawing.Size(194, 22)
        Me.LayoutCtrlItemSoundPowerLevel.Text = "Schallleistungspegel"
        Me.LayoutCtrlItemSoundPowerLevel.TextSize = New System.Drawing.Size(136, 13)
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.soundPowerLevelUnitLabel
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(194, 150)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(235, 22)
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'LayoutCtrlItemWeigth
        '
        Me.LayoutCtrlItemWeigth.Control = Me.weightTextBox
        Me.LayoutCtrlItemWeigth.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutCtrlItemWeigth.Location = New System.Drawing.Point(0, 172)
        Me.LayoutCtrlItemWeigth.Name = "LayoutCtrlItemWeigth"
        Me.LayoutCtrlItemWeigth.Size = New System.Drawing.Size(194, 22)
        Me.LayoutCtrlItemWeigth.Text = "Gewicht ca."
        Me.LayoutCtrlItemWeigth.TextSize = New System.Drawing.Size(136, 13)
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.weightUnitLabel
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(194, 172)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(235, 22)
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutCtrltemTorq
        '
        Me.LayoutCtrltemTorq.Control = Me.drehmomentTextEdit
        Me.LayoutCtrltemTorq.CustomizationFormText = "LayoutCtrltemTorq"
        Me.LayoutCtrltemTorq.Location = New System.Drawing.Point(0, 194)
        Me.LayoutCtrltemTorq.Name = "LayoutCtrltemTorq"
        Me.LayoutCtrltemTorq.Size = New System.Drawing.Size(194, 22)
        Me.LayoutCtrltemTorq.Text = "min. Drehmoment"
        Me.LayoutCtrltemTorq.TextSize = New System.Drawing.Size(136, 13)
        '
        'LayoutCtrlItemTorqUnit
        '
        Me.LayoutCtrlItemTorqUnit.Control = Me.nmUnitLabel
        Me.LayoutCtrlItemTorqUnit.CustomizationFormText = "LayoutCtrlItemTorqUnit"
        Me.LayoutCtrlItemTorqUnit.Location = New System.Drawing.Point(194, 194)
        Me.LayoutCtrlItemTorqUnit.Name = "LayoutCtrlItemTorqUnit"
        Me.LayoutCtrlItemTorqUnit.Size = New System.Drawing.Size(235, 22)
        Me.LayoutCtrlItemTorqUnit.Text = "LayoutCtrlItemTorqUnit"
        Me.LayoutCtrlItemTorqUnit.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutCtrlItemTorqUnit.TextToControlDistance = 0
        Me.LayoutCtrlItemTorqUnit.TextVisible = False
        '
        'LayoutCtrlItemLamelar
        '
        Me.LayoutCtrlItemLamelar.Control = Me.lamellarTextEdit
        Me.LayoutCtrlItemLamelar.CustomizationFormText = "LayoutControlItemLamelarValue"
        Me.LayoutCtrlItemLamelar.Location = New System.Drawing.Point(0, 216)
        Me.LayoutCtrlItemLamelar.MaxSize = New System.Drawing.Size(0, 24)
        Me.LayoutCtrlItemLamelar.MinSize = New System.Drawing.Size(160, 24)
        Me.LayoutCtrlItemLamelar.Name = "LayoutCtrlItemLamelar"
        Me.LayoutCtrlItemLamelar.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
        Me.LayoutCtrlItemLamelar.Size = New System.Drawing.Size(194, 24)
        Me.LayoutCtrlItemLamelar.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutCtrlItemLamelar.Text = "Anzahl Lamellen"
        Me.LayoutCtrlItemLamelar.TextSize = New System.Drawing.Size(136, 13)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(194, 216)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(235, 24)
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.EmptySpaceItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(0, 240)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(1, 1)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(429, 94)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem10"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.EmptySpaceItem10.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutCtrlItemSplitInfo
        '
        Me.LayoutCtrlItemSplitInfo.Control = Me.lbcSplittingInfo
        Me.LayoutCtrlItemSplitInfo.CustomizationFormText = "LayoutCtrlItemSplitInfo"
        Me.LayoutCtrlItemSplitInfo.Location = New System.Drawing.Point(0, 0)
        Me.LayoutCtrlItemSplitInfo.Name = "LayoutCtrlItemSplitInfo"
        Me.LayoutCtrlItemSplitInfo.Size = New System.Drawing.Size(429, 17)
        Me.LayoutCtrlItemSplitInfo.Text = "LayoutCtrlItemSplitInfo"
        Me.LayoutCtrlItemSplitInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutCtrlItemSplitInfo.TextToControlDistance = 0
        Me.LayoutCtrlItemSplitInfo.TextVisible = False
        '
        'LayoutControlItemClapOrientation
        '
        Me.LayoutControlItemClapOrientation.Control = Me.ClapOrientationLabelControl
        Me.LayoutControlItemClapOrientation.CustomizationFormText = "LayoutControlItemClapOrientation"
        Me.LayoutControlItemClapOrientation.Location = New System.Drawing.Point(0, 17)
        Me.LayoutControlItemClapOrientation.Name = "LayoutControlItemClapOrientation"
        Me.LayoutControlItemClapOrientation.Size = New System.Drawing.Size(429, 17)
        Me.LayoutControlItemClapOrientation.Text = "LayoutControlItemClapOrientation"
        Me.LayoutControlItemClapOrientation.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItemClapOrientation.TextToControlDistance = 0
        Me.LayoutControlItemClapOrientation.TextVisible = False
        '
        'LayoutCtrlItemDuctVelocityWarning
        '
        Me.LayoutCtrlItemDuctVelocityWarning.AppearanceItemCaption.Options.UseTextOptions = True
        Me.LayoutCtrlItemDuctVelocityWarning.AppearanceItemCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LayoutCtrlItemDuctVelocityWarning.Control = Me.DuctVelocityWarning
        Me.LayoutCtrlItemDuctVelocityWarning.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutCtrlItemDuctVelocityWarning.Location = New System.Drawing.Point(0, 78)
        Me.LayoutCtrlItemDuctVelocityWarning.MaxSize = New System.Drawing.Size(0, 50)
        Me.LayoutCtrlItemDuctVelocityWarning.MinSize = New System.Drawing.Size(108, 50)
        Me.LayoutCtrlItemDuctVelocityWarning.Name = "LayoutCtrlItemDuctVelocityWarning"
        Me.LayoutCtrlItemDuctVelocityWarning.Size = New System.Drawing.Size(429, 50)
        Me.LayoutCtrlItemDuctVelocityWarning.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutCtrlItemDuctVelocityWarning.Text = "LayoutCtrlItemDuctVelocityWarning"
        Me.LayoutCtrlItemDuctVelocityWarning.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutCtrlItemDuctVelocityWarning.TextToControlDistance = 0
        Me.LayoutCtrlItemDuctVelocityWarning.TextVisible = False
        '
        'JalousieResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "JalousieResultControl"
        Me.Size = New System.Drawing.Size(449, 346)
        CType(Me.volumeflowResultTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.lamellarTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.drehmomentTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.weightTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.soundPowerLevelTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pressureDropTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.velocityResultText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemVolFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemVelocity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrllItemPressureDrop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemSoundPowerLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemWeigth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrltemTorq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemTorqUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemLamelar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemSplitInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItemClapOrientation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutCtrlItemDuctVelocityWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents volumeflowResultTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents volumeflowUnitLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents velocityResultText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents velocityUnitLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pressureDropTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents soundPowerLevelTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents weightTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pressureDropUnitLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents soundPowerLevelUnitLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents weightUnitLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents nmUnitLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents drehmomentTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lamellarTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutCtrlItemVolFlow As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrlItemVelocity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrllItemPressureDrop As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrlItemSoundPowerLevel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrlItemWeigth As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrltemTorq As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrlItemTorqUnit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutCtrlItemLamelar As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem10 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents ClapOrientationLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbcSplittingInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutCtrlItemSplitInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItemClapOrientation As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents DuctVelocityWarning As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutCtrlItemDuctVelocityWarning As DevExpress.XtraLayout.LayoutControlItem

End Class
