<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SettingsUnitsUI
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.grpMarketarea = New DevExpress.XtraEditors.GroupControl()
        Me.lueMarketarea = New DevExpress.XtraEditors.LookUpEdit()
        Me.grpLanguage = New DevExpress.XtraEditors.GroupControl()
        Me.lueLanguage = New DevExpress.XtraEditors.LookUpEdit()
        Me.grpUnits = New DevExpress.XtraEditors.GroupControl()
        Me.lueUnits = New DevExpress.XtraEditors.LookUpEdit()
        Me.grpLvPosition = New DevExpress.XtraEditors.GroupControl()
        Me.ceOrdercodeChangeConfirmationIgnore = New DevExpress.XtraEditors.CheckEdit()
        Me.ceLimitProjectPositions = New DevExpress.XtraEditors.CheckEdit()
        Me.ceHorizontalLayout = New DevExpress.XtraEditors.CheckEdit()
        Me.ceDeleteConfimationIngnore = New DevExpress.XtraEditors.CheckEdit()
        Me.lblDigits = New DevExpress.XtraEditors.LabelControl()
        Me.lblIncrement = New DevExpress.XtraEditors.LabelControl()
        Me.lblSeparator = New DevExpress.XtraEditors.LabelControl()
        Me.lblStartValue = New DevExpress.XtraEditors.LabelControl()
        Me.txeIncrement = New DevExpress.XtraEditors.TextEdit()
        Me.lueSeparator = New DevExpress.XtraEditors.LookUpEdit()
        Me.txeStartValue = New DevExpress.XtraEditors.TextEdit()
        Me.speDigits = New DevExpress.XtraEditors.SpinEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciUnits = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLanguage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciMarketarea = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciLvPosition = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.grpMarketarea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMarketarea.SuspendLayout()
        CType(Me.lueMarketarea.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLanguage.SuspendLayout()
        CType(Me.lueLanguage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpUnits.SuspendLayout()
        CType(Me.lueUnits.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpLvPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLvPosition.SuspendLayout()
        CType(Me.ceOrdercodeChangeConfirmationIgnore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceLimitProjectPositions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceHorizontalLayout.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceDeleteConfimationIngnore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeIncrement.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueSeparator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeStartValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.speDigits.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciMarketarea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciLvPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.grpMarketarea)
        Me.lcMain.Controls.Add(Me.grpLanguage)
        Me.lcMain.Controls.Add(Me.grpUnits)
        Me.lcMain.Controls.Add(Me.grpLvPosition)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsFocus.AllowFocusControlOnActivatedTabPage = True
        Me.lcMain.OptionsFocus.EnableAutoTabOrder = False
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(710, 512)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'grpMarketarea
        '
        Me.grpMarketarea.Controls.Add(Me.lueMarketarea)
        Me.grpMarketarea.Location = New System.Drawing.Point(238, 2)
        Me.grpMarketarea.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpMarketarea.Name = "grpMarketarea"
        Me.grpMarketarea.Padding = New System.Windows.Forms.Padding(10, 11, 10, 11)
        Me.grpMarketarea.Size = New System.Drawing.Size(234, 63)
        Me.grpMarketarea.TabIndex = 20
        Me.grpMarketarea.Text = "Marketarea"
        '
        'lueMarketarea
        '
        Me.lueMarketarea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lueMarketarea.Location = New System.Drawing.Point(12, 34)
        Me.lueMarketarea.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lueMarketarea.Name = "lueMarketarea"
        Me.lueMarketarea.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueMarketarea.Properties.ShowFooter = False
        Me.lueMarketarea.Properties.ShowHeader = False
        Me.lueMarketarea.Size = New System.Drawing.Size(210, 20)
        Me.lueMarketarea.TabIndex = 21
        '
        'grpLanguage
        '
        Me.grpLanguage.Controls.Add(Me.lueLanguage)
        Me.grpLanguage.Location = New System.Drawing.Point(474, 2)
        Me.grpLanguage.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpLanguage.Name = "grpLanguage"
        Me.grpLanguage.Padding = New System.Windows.Forms.Padding(10, 11, 10, 11)
        Me.grpLanguage.Size = New System.Drawing.Size(234, 63)
        Me.grpLanguage.TabIndex = 30
        Me.grpLanguage.Text = "Language"
        '
        'lueLanguage
        '
        Me.lueLanguage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lueLanguage.Location = New System.Drawing.Point(12, 34)
        Me.lueLanguage.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lueLanguage.Name = "lueLanguage"
        Me.lueLanguage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueLanguage.Properties.ShowFooter = False
        Me.lueLanguage.Properties.ShowHeader = False
        Me.lueLanguage.Size = New System.Drawing.Size(210, 20)
        Me.lueLanguage.TabIndex = 31
        '
        'grpUnits
        '
        Me.grpUnits.Controls.Add(Me.lueUnits)
        Me.grpUnits.Location = New System.Drawing.Point(2, 2)
        Me.grpUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpUnits.Name = "grpUnits"
        Me.grpUnits.Padding = New System.Windows.Forms.Padding(10, 11, 10, 11)
        Me.grpUnits.Size = New System.Drawing.Size(234, 63)
        Me.grpUnits.TabIndex = 10
        Me.grpUnits.Text = "Units"
        '
        'lueUnits
        '
        Me.lueUnits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lueUnits.Location = New System.Drawing.Point(12, 34)
        Me.lueUnits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lueUnits.Name = "lueUnits"
        Me.lueUnits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueUnits.Properties.ShowFooter = False
        Me.lueUnits.Properties.ShowHeader = False
        Me.lueUnits.Size = New System.Drawing.Size(210, 20)
        Me.lueUnits.TabIndex = 11
        '
        'grpLvPosition
        '
        Me.grpLvPosition.Controls.Add(Me.ceOrdercodeChangeConfirmationIgnore)
        Me.grpLvPosition.Controls.Add(Me.ceLimitProjectPositions)
        Me.grpLvPosition.Controls.Add(Me.ceHorizontalLayout)
        Me.grpLvPosition.Controls.Add(Me.ceDeleteConfimationIngnore)
        Me.grpLvPosition.Controls.Add(Me.lblDigits)
        Me.grpLvPosition.Controls.Add(Me.lblIncrement)
        Me.grpLvPosition.Controls.Add(Me.lblSeparator)
        Me.grpLvPosition.Controls.Add(Me.lblStartValue)
        Me.grpLvPosition.Controls.Add(Me.txeIncrement)
        Me.grpLvPosition.Controls.Add(Me.lueSeparator)
        Me.grpLvPosition.Controls.Add(Me.txeStartValue)
        Me.grpLvPosition.Controls.Add(Me.speDigits)
        Me.grpLvPosition.Location = New System.Drawing.Point(2, 67)
        Me.grpLvPosition.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpLvPosition.Name = "grpLvPosition"
        Me.grpLvPosition.Size = New System.Drawing.Size(706, 443)
        Me.grpLvPosition.TabIndex = 40
        Me.grpLvPosition.Text = "LvPosition"
        '
        'ceOrdercodeChangeConfirmationIgnore
        '
        Me.ceOrdercodeChangeConfirmationIgnore.Location = New System.Drawing.Point(12, 177)
        Me.ceOrdercodeChangeConfirmationIgnore.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ceOrdercodeChangeConfirmationIgnore.Name = "ceOrdercodeChangeConfirmationIgnore"
        Me.ceOrdercodeChangeConfirmationIgnore.Properties.Caption = "Horizontal layout for single selection"
        Me.ceOrdercodeChangeConfirmationIgnore.Size = New System.Drawing.Size(686, 20)
        Me.ceOrdercodeChangeConfirmationIgnore.TabIndex = 49
        '
        'ceLimitProjectPositions
        '
        Me.ceLimitProjectPositions.EditValue = True
        Me.ceLimitProjectPositions.Location = New System.Drawing.Point(12, 153)
        Me.ceLimitProjectPositions.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ceLimitProjectPositions.Name = "ceLimitProjectPositions"
        Me.ceLimitProjectPositions.Properties.Caption = "Horizontal layout for single selection"
        Me.ceLimitProjectPositions.Size = New System.Drawing.Size(686, 20)
        Me.ceLimitProjectPositions.TabIndex = 48
        '
        'ceHorizontalLayout
        '
        Me.ceHorizontalLayout.Location = New System.Drawing.Point(12, 129)
        Me.ceHorizontalLayout.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ceHorizontalLayout.Name = "ceHorizontalLayout"
        Me.ceHorizontalLayout.Properties.Caption = "Horizontal layout for single selection"
        Me.ceHorizontalLayout.Size = New System.Drawing.Size(686, 20)
        Me.ceHorizontalLayout.TabIndex = 47
        '
        'ceDeleteConfimationIngnore
        '
        Me.ceDeleteConfimationIngnore.Location = New System.Drawing.Point(12, 106)
        Me.ceDeleteConfimationIngnore.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ceDeleteConfimationIngnore.Name = "ceDeleteConfimationIngnore"
        Me.ceDeleteConfimationIngnore.Properties.Caption = "Disable ""Delete confirmation"" dialog"
        Me.ceDeleteConfimationIngnore.Size = New System.Drawing.Size(686, 20)
        Me.ceDeleteConfimationIngnore.TabIndex = 46
        '
        'lblDigits
        '
        Me.lblDigits.Appearance.Options.UseTextOptions = True
        Me.lblDigits.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblDigits.Location = New System.Drawing.Point(343, 74)
        Me.lblDigits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblDigits.Name = "lblDigits"
        Me.lblDigits.Size = New System.Drawing.Size(26, 13)
        Me.lblDigits.TabIndex = 44
        Me.lblDigits.Text = "Digits"
        '
        'lblIncrement
        '
        Me.lblIncrement.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIncrement.Appearance.Options.UseTextOptions = True
        Me.lblIncrement.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblIncrement.Location = New System.Drawing.Point(343, 37)
        Me.lblIncrement.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblIncrement.Name = "lblIncrement"
        Me.lblIncrement.Size = New System.Drawing.Size(49, 13)
        Me.lblIncrement.TabIndex = 43
        Me.lblIncrement.Text = "Increment"
        '
        'lblSeparator
        '
        Me.lblSeparator.Appearance.Options.UseTextOptions = True
        Me.lblSeparator.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblSeparator.Location = New System.Drawing.Point(12, 74)
        Me.lblSeparator.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(48, 13)
        Me.lblSeparator.TabIndex = 42
        Me.lblSeparator.Text = "Separator"
        '
        'lblStartValue
        '
        Me.lblStartValue.Location = New System.Drawing.Point(12, 37)
        Me.lblStartValue.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lblStartValue.Name = "lblStartValue"
        Me.lblStartValue.Size = New System.Drawing.Size(50, 13)
        Me.lblStartValue.TabIndex = 41
        Me.lblStartValue.Text = "StartValue"
        '
        'txeIncrement
        '
        Me.txeIncrement.EditValue = "1"
        Me.txeIncrement.Location = New System.Drawing.Point(600, 34)
        Me.txeIncrement.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txeIncrement.MaximumSize = New System.Drawing.Size(69, 0)
        Me.txeIncrement.MinimumSize = New System.Drawing.Size(69, 0)
        Me.txeIncrement.Name = "txeIncrement"
        Me.txeIncrement.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txeIncrement.Properties.Mask.EditMask = "d2"
        Me.txeIncrement.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txeIncrement.Properties.MaxLength = 2
        Me.txeIncrement.Size = New System.Drawing.Size(69, 20)
        Me.txeIncrement.TabIndex = 43
        '
        'lueSeparator
        '
        Me.lueSeparator.Location = New System.Drawing.Point(206, 72)
        Me.lueSeparator.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lueSeparator.MaximumSize = New System.Drawing.Size(69, 0)
        Me.lueSeparator.MinimumSize = New System.Drawing.Size(69, 0)
        Me.lueSeparator.Name = "lueSeparator"
        Me.lueSeparator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueSeparator.Properties.ShowFooter = False
        Me.lueSeparator.Properties.ShowHeader = False
        Me.lueSeparator.Size = New System.Drawing.Size(69, 20)
        Me.lueSeparator.TabIndex = 42
        '
        'txeStartValue
        '
        Me.txeStartValue.Location = New System.Drawing.Point(206, 34)
        Me.txeStartValue.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txeStartValue.MaximumSize = New System.Drawing.Size(69, 0)
        Me.txeStartValue.MinimumSize = New System.Drawing.Size(69, 0)
        Me.txeStartValue.Name = "txeStartValue"
        Me.txeStartValue.Properties.MaxLength = 10
        Me.txeStartValue.Size = New System.Drawing.Size(69, 20)
        Me.txeStartValue.TabIndex = 41
        '
        'speDigits
        '
        Me.speDigits.EditValue = New Decimal(New Integer() {2, 0, 0, 0})
        Me.speDigits.Location = New System.Drawing.Point(600, 72)
        Me.speDigits.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.speDigits.MaximumSize = New System.Drawing.Size(69, 0)
        Me.speDigits.MinimumSize = New System.Drawing.Size(69, 0)
        Me.speDigits.Name = "speDigits"
        Me.speDigits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.speDigits.Properties.Mask.EditMask = "n0"
        Me.speDigits.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.speDigits.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.speDigits.Size = New System.Drawing.Size(69, 20)
        Me.speDigits.TabIndex = 44
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciUnits, Me.lciLanguage, Me.lciMarketarea, Me.lciLvPosition})
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lcgMain.Size = New System.Drawing.Size(710, 512)
        Me.lcgMain.TextVisible = False
        '
        'lciUnits
        '
        Me.lciUnits.Control = Me.grpUnits
        Me.lciUnits.CustomizationFormText = "lciUnits"
        Me.lciUnits.Location = New System.Drawing.Point(0, 0)
        Me.lciUnits.MaxSize = New System.Drawing.Size(0, 65)
        Me.lciUnits.MinSize = New System.Drawing.Size(100, 65)
        Me.lciUnits.Name = "lciUnits"
        Me.lciUnits.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciUnits.Size = New System.Drawing.Size(236, 65)
        Me.lciUnits.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciUnits.TextSize = New System.Drawing.Size(0, 0)
        Me.lciUnits.TextVisible = False
        '
        'lciLanguage
        '
        Me.lciLanguage.Control = Me.grpLanguage
        Me.lciLanguage.CustomizationFormText = "lciLanguage"
        Me.lciLanguage.Location = New System.Drawing.Point(472, 0)
        Me.lciLanguage.MaxSize = New System.Drawing.Size(0, 65)
        Me.lciLanguage.MinSize = New System.Drawing.Size(100, 65)
        Me.lciLanguage.Name = "lciLanguage"
        Me.lciLanguage.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciLanguage.Size = New System.Drawing.Size(236, 65)
        Me.lciLanguage.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLanguage.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLanguage.TextVisible = False
        '
        'lciMarketarea
        '
        Me.lciMarketarea.Control = Me.grpMarketarea
        Me.lciMarketarea.CustomizationFormText = "lciMarketarea"
        Me.lciMarketarea.Location = New System.Drawing.Point(236, 0)
        Me.lciMarketarea.MaxSize = New System.Drawing.Size(0, 65)
        Me.lciMarketarea.MinSize = New System.Drawing.Size(100, 65)
        Me.lciMarketarea.Name = "lciMarketarea"
        Me.lciMarketarea.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciMarketarea.Size = New System.Drawing.Size(236, 65)
        Me.lciMarketarea.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciMarketarea.TextSize = New System.Drawing.Size(0, 0)
        Me.lciMarketarea.TextVisible = False
        '
        'lciLvPosition
        '
        Me.lciLvPosition.Control = Me.grpLvPosition
        Me.lciLvPosition.CustomizationFormText = "lciLvPosition"
        Me.lciLvPosition.Location = New System.Drawing.Point(0, 65)
        Me.lciLvPosition.MinSize = New System.Drawing.Size(104, 24)
        Me.lciLvPosition.Name = "lciLvPosition"
        Me.lciLvPosition.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lciLvPosition.Size = New System.Drawing.Size(708, 445)
        Me.lciLvPosition.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciLvPosition.TextSize = New System.Drawing.Size(0, 0)
        Me.lciLvPosition.TextVisible = False
        '
        'SettingsUnitsUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "SettingsUnitsUI"
        Me.Size = New System.Drawing.Size(710, 512)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.grpMarketarea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMarketarea.ResumeLayout(False)
        CType(Me.lueMarketarea.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLanguage.ResumeLayout(False)
        CType(Me.lueLanguage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpUnits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpUnits.ResumeLayout(False)
        CType(Me.lueUnits.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpLvPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLvPosition.ResumeLayout(False)
        Me.grpLvPosition.PerformLayout()
        CType(Me.ceOrdercodeChangeConfirmationIgnore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceLimitProjectPositions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceHorizontalLayout.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceDeleteConfimationIngnore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeIncrement.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueSeparator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeStartValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.speDigits.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciUnits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciMarketarea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciLvPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grpLvPosition As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpMarketarea As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpLanguage As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpUnits As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lciUnits As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLanguage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciMarketarea As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciLvPosition As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueMarketarea As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lueLanguage As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lueUnits As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents speDigits As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents txeIncrement As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lueSeparator As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txeStartValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblDigits As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblIncrement As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSeparator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStartValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ceDeleteConfimationIngnore As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ceHorizontalLayout As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ceLimitProjectPositions As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ceOrdercodeChangeConfirmationIgnore As DevExpress.XtraEditors.CheckEdit
End Class
