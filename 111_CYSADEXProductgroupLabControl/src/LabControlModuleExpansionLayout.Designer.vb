<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabControlModuleExpansionLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
                If _BindingSource IsNot Nothing Then
                    _BindingSource.Dispose()
                    _BindingSource = Nothing
                End If
                If _BindingData IsNot Nothing Then
                    _BindingData = Nothing
                End If
                If _NotificationService IsNot Nothing Then
                    _NotificationService.RemoveSubscriber(Me)
                    _NotificationService = Nothing
                End If
                _TranslationService = Nothing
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbLightingControlExpansion = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cmbItem1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbItem3 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbItem2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbIPExpModule = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbAutomaticZeroBalance = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbCommunicationInterface = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbPowerSupply = New DevExpress.XtraEditors.LookUpEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LctrlItemPowerSupplyEdit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItemCommInterfaceEdit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItemAutZeroBalanceEdit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItemLightCtrlExpEdit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItemIPExpModuleEdit = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LctrlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.cmbLightingControlExpansion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cmbItem1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbItem3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbItem2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbIPExpModule.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAutomaticZeroBalance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCommunicationInterface.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPowerSupply.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItemPowerSupplyEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItemCommInterfaceEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItemAutZeroBalanceEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItemLightCtrlExpEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItemIPExpModuleEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LctrlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbLightingControlExpansion
        '
        Me.cmbLightingControlExpansion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLightingControlExpansion.Location = New System.Drawing.Point(163, 84)
        Me.cmbLightingControlExpansion.Name = "cmbLightingControlExpansion"
        Me.cmbLightingControlExpansion.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.cmbLightingControlExpansion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbLightingControlExpansion.Properties.NullText = ""
        Me.cmbLightingControlExpansion.Properties.PopupWidth = 400
        Me.cmbLightingControlExpansion.Properties.ShowFooter = False
        Me.cmbLightingControlExpansion.Properties.ShowHeader = False
        Me.cmbLightingControlExpansion.Size = New System.Drawing.Size(525, 20)
        Me.cmbLightingControlExpansion.StyleController = Me.LayoutControl1
        Me.cmbLightingControlExpansion.TabIndex = 31
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.cmbItem1)
        Me.LayoutControl1.Controls.Add(Me.cmbItem3)
        Me.LayoutControl1.Controls.Add(Me.cmbItem2)
        Me.LayoutControl1.Controls.Add(Me.cmbLightingControlExpansion)
        Me.LayoutControl1.Controls.Add(Me.cmbIPExpModule)
        Me.LayoutControl1.Controls.Add(Me.cmbAutomaticZeroBalance)
        Me.LayoutControl1.Controls.Add(Me.cmbCommunicationInterface)
        Me.LayoutControl1.Controls.Add(Me.cmbPowerSupply)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(697, 256, 667, 560)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(696, 223)
        Me.LayoutControl1.TabIndex = 34
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cmbItem1
        '
        Me.cmbItem1.Location = New System.Drawing.Point(163, 132)
        Me.cmbItem1.Name = "cmbItem1"
        Me.cmbItem1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbItem1.Properties.NullText = ""
        Me.cmbItem1.Properties.PopupWidth = 400
        Me.cmbItem1.Properties.ShowFooter = False
        Me.cmbItem1.Properties.ShowHeader = False
        Me.cmbItem1.Size = New System.Drawing.Size(525, 20)
        Me.cmbItem1.StyleController = Me.LayoutControl1
        Me.cmbItem1.TabIndex = 37
        '
        'cmbItem3
        '
        Me.cmbItem3.Location = New System.Drawing.Point(163, 180)
        Me.cmbItem3.Name = "cmbItem3"
        Me.cmbItem3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbItem3.Properties.NullText = ""
        Me.cmbItem3.Properties.PopupWidth = 400
        Me.cmbItem3.Properties.ShowFooter = False
        Me.cmbItem3.Properties.ShowHeader = False
        Me.cmbItem3.Size = New System.Drawing.Size(525, 20)
        Me.cmbItem3.StyleController = Me.LayoutControl1
        Me.cmbItem3.TabIndex = 36
        '
        'cmbItem2
        '
        Me.cmbItem2.Location = New System.Drawing.Point(163, 156)
        Me.cmbItem2.Name = "cmbItem2"
        Me.cmbItem2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbItem2.Properties.NullText = ""
        Me.cmbItem2.Properties.PopupWidth = 400
        Me.cmbItem2.Properties.ShowFooter = False
        Me.cmbItem2.Properties.ShowHeader = False
        Me.cmbItem2.Size = New System.Drawing.Size(525, 20)
        Me.cmbItem2.StyleController = Me.LayoutControl1
        Me.cmbItem2.TabIndex = 35
        '
        'cmbIPExpModule
        '
        Me.cmbIPExpModule.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbIPExpModule.Location = New System.Drawing.Point(163, 108)
        Me.cmbIPExpModule.Name = "cmbIPExpModule"
        Me.cmbIPExpModule.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.cmbIPExpModule.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbIPExpModule.Properties.NullText = ""
        Me.cmbIPExpModule.Properties.PopupWidth = 400
        Me.cmbIPExpModule.Properties.ShowFooter = False
        Me.cmbIPExpModule.Properties.ShowHeader = False
        Me.cmbIPExpModule.Size = New System.Drawing.Size(525, 20)
        Me.cmbIPExpModule.StyleController = Me.LayoutControl1
        Me.cmbIPExpModule.TabIndex = 33
        '
        'cmbAutomaticZeroBalance
        '
        Me.cmbAutomaticZeroBalance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAutomaticZeroBalance.Location = New System.Drawing.Point(163, 60)
        Me.cmbAutomaticZeroBalance.Name = "cmbAutomaticZeroBalance"
        Me.cmbAutomaticZeroBalance.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.cmbAutomaticZeroBalance.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAutomaticZeroBalance.Properties.NullText = ""
        Me.cmbAutomaticZeroBalance.Properties.PopupWidth = 400
        Me.cmbAutomaticZeroBalance.Properties.ShowFooter = False
        Me.cmbAutomaticZeroBalance.Properties.ShowHeader = False
        Me.cmbAutomaticZeroBalance.Size = New System.Drawing.Size(525, 20)
        Me.cmbAutomaticZeroBalance.StyleController = Me.LayoutControl1
        Me.cmbAutomaticZeroBalance.TabIndex = 30
        '
        'cmbCommunicationInterface
        '
        Me.cmbCommunicationInterface.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCommunicationInterface.Location = New System.Drawing.Point(163, 36)
        Me.cmbCommunicationInterface.Name = "cmbCommunicationInterface"
        Me.cmbCommunicationInterface.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.cmbCommunicationInterface.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbCommunicationInterface.Properties.NullText = ""
        Me.cmbCommunicationInterface.Properties.PopupWidth = 400
        Me.cmbCommunicationInterface.Properties.ShowFooter = False
        Me.cmbCommunicationInterface.Properties.ShowHeader = False
        Me.cmbCommunicationInterface.Size = New System.Drawing.Size(525, 20)
        Me.cmbCommunicationInterface.StyleController = Me.LayoutControl1
        Me.cmbCommunicationInterface.TabIndex = 29
        '
        'cmbPowerSupply
        '
        Me.cmbPowerSupply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPowerSupply.Location = New System.Drawing.Point(163, 12)
        Me.cmbPowerSupply.Name = "cmbPowerSupply"
        Me.cmbPowerSupply.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.cmbPowerSupply.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPowerSupply.Properties.NullText = ""
        Me.cmbPowerSupply.Properties.PopupWidth = 400
        Me.cmbPowerSupply.Properties.ShowFooter = False
        Me.cmbPowerSupply.Properties.ShowHeader = False
        Me.cmbPowerSupply.Size = New System.Drawing.Size(525, 20)
        Me.cmbPowerSupply.StyleController = Me.LayoutControl1
        Me.cmbPowerSupply.TabIndex = 28
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LctrlItemPowerSupplyEdit, Me.LctrlItemCommInterfaceEdit, Me.LctrlItemAutZeroBalanceEdit, Me.LctrlItemLightCtrlExpEdit, Me.LctrlItemIPExpModuleEdit, Me.LctrlItem2, Me.LctrlItem3, Me.LctrlItem1})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.OptionsItemText.TextAlignMode = DevExpress.XtraLayout.TextAlignModeGroup.AlignLocal
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 6, 10, 10)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(696, 223)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LctrlItemPowerSupplyEdit
        '
        Me.LctrlItemPowerSupplyEdit.Control = Me.cmbPowerSupply
        Me.LctrlItemPowerSupplyEdit.CustomizationFormText = "LayoutControlItem2"
        Me.LctrlItemPowerSupplyEdit.Location = New System.Drawing.Point(0, 0)
        Me.LctrlItemPowerSupplyEdit.Name = "LctrlItemPowerSupplyEdit"
        Me.LctrlItemPowerSupplyEdit.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItemPowerSupplyEdit.Text = "LctrlItemPowerSupplyEdit"
        Me.LctrlItemPowerSupplyEdit.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItemCommInterfaceEdit
        '
        Me.LctrlItemCommInterfaceEdit.Control = Me.cmbCommunicationInterface
        Me.LctrlItemCommInterfaceEdit.CustomizationFormText = "LayoutControlItem4"
        Me.LctrlItemCommInterfaceEdit.Location = New System.Drawing.Point(0, 24)
        Me.LctrlItemCommInterfaceEdit.Name = "LctrlItemCommInterfaceEdit"
        Me.LctrlItemCommInterfaceEdit.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItemCommInterfaceEdit.Text = "LctrlItemCommInterfaceEdit"
        Me.LctrlItemCommInterfaceEdit.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItemAutZeroBalanceEdit
        '
        Me.LctrlItemAutZeroBalanceEdit.Control = Me.cmbAutomaticZeroBalance
        Me.LctrlItemAutZeroBalanceEdit.CustomizationFormText = "LayoutControlItem6"
        Me.LctrlItemAutZeroBalanceEdit.Location = New System.Drawing.Point(0, 48)
        Me.LctrlItemAutZeroBalanceEdit.Name = "LctrlItemAutZeroBalanceEdit"
        Me.LctrlItemAutZeroBalanceEdit.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItemAutZeroBalanceEdit.Text = "LctrlItemAutZeroBalanceEdit"
        Me.LctrlItemAutZeroBalanceEdit.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItemLightCtrlExpEdit
        '
        Me.LctrlItemLightCtrlExpEdit.Control = Me.cmbLightingControlExpansion
        Me.LctrlItemLightCtrlExpEdit.CustomizationFormText = "LayoutControlItem8"
        Me.LctrlItemLightCtrlExpEdit.Location = New System.Drawing.Point(0, 72)
        Me.LctrlItemLightCtrlExpEdit.Name = "LctrlItemLightCtrlExpEdit"
        Me.LctrlItemLightCtrlExpEdit.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItemLightCtrlExpEdit.Text = "LctrlItemLightCtrlExpEdit"
        Me.LctrlItemLightCtrlExpEdit.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItemIPExpModuleEdit
        '
        Me.LctrlItemIPExpModuleEdit.Control = Me.cmbIPExpModule
        Me.LctrlItemIPExpModuleEdit.CustomizationFormText = "LayoutControlItem10"
        Me.LctrlItemIPExpModuleEdit.Location = New System.Drawing.Point(0, 96)
        Me.LctrlItemIPExpModuleEdit.Name = "LctrlItemIPExpModuleEdit"
        Me.LctrlItemIPExpModuleEdit.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItemIPExpModuleEdit.Text = "LctrlItemIPExpModuleEdit"
        Me.LctrlItemIPExpModuleEdit.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItem2
        '
        Me.LctrlItem2.Control = Me.cmbItem2
        Me.LctrlItem2.CustomizationFormText = "LctrlItem2"
        Me.LctrlItem2.Location = New System.Drawing.Point(0, 144)
        Me.LctrlItem2.Name = "LctrlItem2"
        Me.LctrlItem2.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItem2.Text = "LctrlItem2"
        Me.LctrlItem2.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItem3
        '
        Me.LctrlItem3.Control = Me.cmbItem3
        Me.LctrlItem3.CustomizationFormText = "LctrlItem3"
        Me.LctrlItem3.Location = New System.Drawing.Point(0, 168)
        Me.LctrlItem3.Name = "LctrlItem3"
        Me.LctrlItem3.Size = New System.Drawing.Size(680, 35)
        Me.LctrlItem3.Text = "LctrlItem3"
        Me.LctrlItem3.TextSize = New System.Drawing.Size(148, 13)
        '
        'LctrlItem1
        '
        Me.LctrlItem1.Control = Me.cmbItem1
        Me.LctrlItem1.CustomizationFormText = "LctrlItem1"
        Me.LctrlItem1.Location = New System.Drawing.Point(0, 120)
        Me.LctrlItem1.Name = "LctrlItem1"
        Me.LctrlItem1.Size = New System.Drawing.Size(680, 24)
        Me.LctrlItem1.Text = "LctrlItem1"
        Me.LctrlItem1.TextSize = New System.Drawing.Size(148, 13)
        '
        'LabControlModuleExpansionLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "LabControlModuleExpansionLayout"
        Me.Size = New System.Drawing.Size(696, 223)
        CType(Me.cmbLightingControlExpansion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cmbItem1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbItem3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbItem2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbIPExpModule.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAutomaticZeroBalance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCommunicationInterface.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPowerSupply.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItemPowerSupplyEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItemCommInterfaceEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItemAutZeroBalanceEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItemLightCtrlExpEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItemIPExpModuleEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LctrlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmbLightingControlExpansion As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbAutomaticZeroBalance As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbCommunicationInterface As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbPowerSupply As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbIPExpModule As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LctrlItemPowerSupplyEdit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LctrlItemCommInterfaceEdit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LctrlItemAutZeroBalanceEdit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LctrlItemLightCtrlExpEdit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LctrlItemIPExpModuleEdit As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cmbItem1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbItem3 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbItem2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LctrlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LctrlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LctrlItem1 As DevExpress.XtraLayout.LayoutControlItem

End Class
