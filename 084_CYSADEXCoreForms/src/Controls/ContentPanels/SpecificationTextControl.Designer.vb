Namespace Controls.ContentPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class SpecificationTextControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.specificationRichEditTextBox = New DevExpress.XtraRichEdit.RichEditControl()
        Me.controlPanel = New System.Windows.Forms.Panel()
        Me.pbtGaeb1 = New DevExpress.XtraEditors.SimpleButton()
        Me.copyButton = New DevExpress.XtraEditors.SimpleButton()
        Me.tabTextSelection = New DevExpress.XtraTab.XtraTabControl()
        Me.tpSpecificationText = New DevExpress.XtraTab.XtraTabPage()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSpecification = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlPanel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpPreliminaryText = New DevExpress.XtraTab.XtraTabPage()
        Me.lcMainPreliminaryTxt = New DevExpress.XtraLayout.LayoutControl()
        Me.preliminaryTextRichEditControl = New DevExpress.XtraRichEdit.RichEditControl()
        Me.controlPanelPreliminaryTxt = New System.Windows.Forms.Panel()
        Me.copyButtonPreliminaryTxt = New DevExpress.XtraEditors.SimpleButton()
        Me.lgcMainPreliminaryTxt = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciPreliminaryTxt = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciControlPanelPreliminaryTxt = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpAccessoriesOrderDetails = New DevExpress.XtraTab.XtraTabPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.AccODTextRichEditControl = New DevExpress.XtraRichEdit.RichEditControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.copyButtonAccOrderDetails = New DevExpress.XtraEditors.SimpleButton()
        Me.lgcMainAccOrderDetailsTxt = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAccOrderDetailsTxt = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAControlPanelccOrderDetailsTxt = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pbtGaeb2 = New DevExpress.XtraEditors.SimpleButton()
        Me.pbtGaeb3 = New DevExpress.XtraEditors.SimpleButton()
        Me.controlPanel.SuspendLayout()
        CType(Me.tabTextSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTextSelection.SuspendLayout()
        Me.tpSpecificationText.SuspendLayout()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSpecification, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPreliminaryText.SuspendLayout()
        CType(Me.lcMainPreliminaryTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMainPreliminaryTxt.SuspendLayout()
        Me.controlPanelPreliminaryTxt.SuspendLayout()
        CType(Me.lgcMainPreliminaryTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciPreliminaryTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciControlPanelPreliminaryTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAccessoriesOrderDetails.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.lgcMainAccOrderDetailsTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAccOrderDetailsTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAControlPanelccOrderDetailsTxt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'specificationRichEditTextBox
        '
        Me.specificationRichEditTextBox.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.specificationRichEditTextBox.Appearance.Text.BackColor = System.Drawing.SystemColors.Info
        Me.specificationRichEditTextBox.Appearance.Text.BackColor2 = System.Drawing.SystemColors.Info
        Me.specificationRichEditTextBox.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.specificationRichEditTextBox.Appearance.Text.Options.UseBackColor = True
        Me.specificationRichEditTextBox.Appearance.Text.Options.UseFont = True
        Me.specificationRichEditTextBox.Location = New System.Drawing.Point(2, 2)
        Me.specificationRichEditTextBox.Name = "specificationRichEditTextBox"
        Me.specificationRichEditTextBox.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.specificationRichEditTextBox.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.specificationRichEditTextBox.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.specificationRichEditTextBox.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.specificationRichEditTextBox.Options.VerticalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Visible
        Me.specificationRichEditTextBox.ReadOnly = True
        Me.specificationRichEditTextBox.Size = New System.Drawing.Size(316, 222)
        Me.specificationRichEditTextBox.TabIndex = 17
        '
        'controlPanel
        '
        Me.controlPanel.Controls.Add(Me.pbtGaeb1)
        Me.controlPanel.Controls.Add(Me.copyButton)
        Me.controlPanel.Location = New System.Drawing.Point(2, 228)
        Me.controlPanel.Name = "controlPanel"
        Me.controlPanel.Size = New System.Drawing.Size(316, 36)
        Me.controlPanel.TabIndex = 18
        '
        'pbtGaeb1
        '
        Me.pbtGaeb1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbtGaeb1.Location = New System.Drawing.Point(143, 6)
        Me.pbtGaeb1.Name = "pbtGaeb"
        Me.pbtGaeb1.Size = New System.Drawing.Size(73, 22)
        Me.pbtGaeb1.TabIndex = 17
        Me.pbtGaeb1.Text = "GAEB"
        '
        'copyButton
        '
        Me.copyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.copyButton.Location = New System.Drawing.Point(222, 6)
        Me.copyButton.Name = "copyButton"
        Me.copyButton.Size = New System.Drawing.Size(85, 23)
        Me.copyButton.TabIndex = 16
        Me.copyButton.Text = "Kopieren"
        '
        'tabTextSelection
        '
        Me.tabTextSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabTextSelection.Location = New System.Drawing.Point(0, 0)
        Me.tabTextSelection.Name = "tabTextSelection"
        Me.tabTextSelection.SelectedTabPage = Me.tpSpecificationText
        Me.tabTextSelection.Size = New System.Drawing.Size(326, 294)
        Me.tabTextSelection.TabIndex = 19
        Me.tabTextSelection.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpSpecificationText, Me.tpPreliminaryText, Me.tpAccessoriesOrderDetails})
        '
        'tpSpecificationText
        '
        Me.tpSpecificationText.Controls.Add(Me.lcMain)
        Me.tpSpecificationText.Name = "tpSpecificationText"
        Me.tpSpecificationText.Size = New System.Drawing.Size(320, 266)
        Me.tpSpecificationText.Text = "SpecificationText"
        '
        'lcMain
        '
        Me.lcMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.lcMain.Controls.Add(Me.specificationRichEditTextBox)
        Me.lcMain.Controls.Add(Me.controlPanel)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(320, 266)
        Me.lcMain.TabIndex = 19
        Me.lcMain.Text = "LayoutControl1"
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSpecification, Me.lciControlPanel})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgMain.Size = New System.Drawing.Size(320, 266)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lciSpecification
        '
        Me.lciSpecification.Control = Me.specificationRichEditTextBox
        Me.lciSpecification.CustomizationFormText = "lciSpecification"
        Me.lciSpecification.Location = New System.Drawing.Point(0, 0)
        Me.lciSpecification.Name = "lciSpecification"
        Me.lciSpecification.Size = New System.Drawing.Size(320, 226)
        Me.lciSpecification.Text = "lciSpecification"
        Me.lciSpecification.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSpecification.TextToControlDistance = 0
        Me.lciSpecification.TextVisible = False
        '
        'lciControlPanel
        '
        Me.lciControlPanel.Control = Me.controlPanel
        Me.lciControlPanel.CustomizationFormText = "lciControlPanel"
        Me.lciControlPanel.Location = New System.Drawing.Point(0, 226)
        Me.lciControlPanel.MaxSize = New System.Drawing.Size(0, 40)
        Me.lciControlPanel.MinSize = New System.Drawing.Size(178, 40)
        Me.lciControlPanel.Name = "lciControlPanel"
        Me.lciControlPanel.Size = New System.Drawing.Size(320, 40)
        Me.lciControlPanel.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlPanel.Text = "lciControlPanel"
        Me.lciControlPanel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControlPanel.TextToControlDistance = 0
        Me.lciControlPanel.TextVisible = False
        '
        'tpPreliminaryText
        '
        Me.tpPreliminaryText.Controls.Add(Me.lcMainPreliminaryTxt)
        Me.tpPreliminaryText.Name = "tpPreliminaryText"
        Me.tpPreliminaryText.Size = New System.Drawing.Size(320, 266)
        Me.tpPreliminaryText.Text = "PreliminaryText"
        '
        'lcMainPreliminaryTxt
        '
        Me.lcMainPreliminaryTxt.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.lcMainPreliminaryTxt.Controls.Add(Me.preliminaryTextRichEditControl)
        Me.lcMainPreliminaryTxt.Controls.Add(Me.controlPanelPreliminaryTxt)
        Me.lcMainPreliminaryTxt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMainPreliminaryTxt.Location = New System.Drawing.Point(0, 0)
        Me.lcMainPreliminaryTxt.Name = "lcMainPreliminaryTxt"
        Me.lcMainPreliminaryTxt.Root = Me.lgcMainPreliminaryTxt
        Me.lcMainPreliminaryTxt.Size = New System.Drawing.Size(320, 266)
        Me.lcMainPreliminaryTxt.TabIndex = 20
        Me.lcMainPreliminaryTxt.Text = "LayoutControl1"
        '
        'preliminaryTextRichEditControl
        '
        Me.preliminaryTextRichEditControl.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.preliminaryTextRichEditControl.Appearance.Text.BackColor = System.Drawing.SystemColors.Info
        Me.preliminaryTextRichEditControl.Appearance.Text.BackColor2 = System.Drawing.SystemColors.Info
        Me.preliminaryTextRichEditControl.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.preliminaryTextRichEditControl.Appearance.Text.Options.UseBackColor = True
        Me.preliminaryTextRichEditControl.Appearance.Text.Options.UseFont = True
        Me.preliminaryTextRichEditControl.Location = New System.Drawing.Point(2, 2)
        Me.preliminaryTextRichEditControl.Name = "preliminaryTextRichEditControl"
        Me.preliminaryTextRichEditControl.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.preliminaryTextRichEditControl.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.preliminaryTextRichEditControl.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.preliminaryTextRichEditControl.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.preliminaryTextRichEditControl.Options.VerticalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Visible
        Me.preliminaryTextRichEditControl.ReadOnly = True
        Me.preliminaryTextRichEditControl.Size = New System.Drawing.Size(316, 222)
        Me.preliminaryTextRichEditControl.TabIndex = 17
        '
        'controlPanelPreliminaryTxt
        '
        Me.controlPanelPreliminaryTxt.Controls.Add(Me.pbtGaeb2)
        Me.controlPanelPreliminaryTxt.Controls.Add(Me.copyButtonPreliminaryTxt)
        Me.controlPanelPreliminaryTxt.Location = New System.Drawing.Point(2, 228)
        Me.controlPanelPreliminaryTxt.Name = "controlPanelPreliminaryTxt"
        Me.controlPanelPreliminaryTxt.Size = New System.Drawing.Size(316, 36)
        Me.controlPanelPreliminaryTxt.TabIndex = 18
        '
        'copyButtonPreliminaryTxt
        '
        Me.copyButtonPreliminaryTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.copyButtonPreliminaryTxt.Location = New System.Drawing.Point(222, 6)
        Me.copyButtonPreliminaryTxt.Name = "copyButtonPreliminaryTxt"
        Me.copyButtonPreliminaryTxt.Size = New System.Drawing.Size(85, 23)
        Me.copyButtonPreliminaryTxt.TabIndex = 16
        Me.copyButtonPreliminaryTxt.Text = "Kopieren"
        '
        'lgcMainPreliminaryTxt
        '
        Me.lgcMainPreliminaryTxt.CustomizationFormText = "lcgMain"
        Me.lgcMainPreliminaryTxt.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lgcMainPreliminaryTxt.GroupBordersVisible = False
        Me.lgcMainPreliminaryTxt.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciPreliminaryTxt, Me.lciControlPanelPreliminaryTxt})
        Me.lgcMainPreliminaryTxt.Location = New System.Drawing.Point(0, 0)
        Me.lgcMainPreliminaryTxt.Name = "lgcMainPreliminaryTxt"
        Me.lgcMainPreliminaryTxt.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lgcMainPreliminaryTxt.Size = New System.Drawing.Size(320, 266)
        Me.lgcMainPreliminaryTxt.Text = "lgcMainPreliminaryTxt"
        Me.lgcMainPreliminaryTxt.TextVisible = False
        '
        'lciPreliminaryTxt
        '
        Me.lciPreliminaryTxt.Control = Me.preliminaryTextRichEditControl
        Me.lciPreliminaryTxt.CustomizationFormText = "lciSpecification"
        Me.lciPreliminaryTxt.Location = New System.Drawing.Point(0, 0)
        Me.lciPreliminaryTxt.Name = "lciPreliminaryTxt"
        Me.lciPreliminaryTxt.Size = New System.Drawing.Size(320, 226)
        Me.lciPreliminaryTxt.Text = "lciPreliminaryTxt"
        Me.lciPreliminaryTxt.TextSize = New System.Drawing.Size(0, 0)
        Me.lciPreliminaryTxt.TextToControlDistance = 0
        Me.lciPreliminaryTxt.TextVisible = False
        '
        'lciControlPanelPreliminaryTxt
        '
        Me.lciControlPanelPreliminaryTxt.Control = Me.controlPanelPreliminaryTxt
        Me.lciControlPanelPreliminaryTxt.CustomizationFormText = "lciControlPanel"
        Me.lciControlPanelPreliminaryTxt.Location = New System.Drawing.Point(0, 226)
        Me.lciControlPanelPreliminaryTxt.MaxSize = New System.Drawing.Size(0, 40)
        Me.lciControlPanelPreliminaryTxt.MinSize = New System.Drawing.Size(178, 40)
        Me.lciControlPanelPreliminaryTxt.Name = "lciControlPanelPreliminaryTxt"
        Me.lciControlPanelPreliminaryTxt.Size = New System.Drawing.Size(320, 40)
        Me.lciControlPanelPreliminaryTxt.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciControlPanelPreliminaryTxt.Text = "lciControlPanelPreliminaryTxt"
        Me.lciControlPanelPreliminaryTxt.TextSize = New System.Drawing.Size(0, 0)
        Me.lciControlPanelPreliminaryTxt.TextToControlDistance = 0
        Me.lciControlPanelPreliminaryTxt.TextVisible = False
        '
        'tpAccessoriesOrderDetails
        '
        Me.tpAccessoriesOrderDetails.Controls.Add(Me.LayoutControl1)
        Me.tpAccessoriesOrderDetails.Name = "tpAccessoriesOrderDetails"
        Me.tpAccessoriesOrderDetails.Size = New System.Drawing.Size(320, 266)
        Me.tpAccessoriesOrderDetails.Text = "Ausschreibungstext Zubehör"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.LayoutControl1.Controls.Add(Me.AccODTextRichEditControl)
        Me.LayoutControl1.Controls.Add(Me.Panel1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.lgcMainAccOrderDetailsTxt
        Me.LayoutControl1.Size = New System.Drawing.Size(320, 266)
        Me.LayoutControl1.TabIndex = 20
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'AccODTextRichEditControl
        '
        Me.AccODTextRichEditControl.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.AccODTextRichEditControl.Appearance.Text.BackColor = System.Drawing.SystemColors.Info
        Me.AccODTextRichEditControl.Appearance.Text.BackColor2 = System.Drawing.SystemColors.Info
        Me.AccODTextRichEditControl.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccODTextRichEditControl.Appearance.Text.Options.UseBackColor = True
        Me.AccODTextRichEditControl.Appearance.Text.Options.UseFont = True
        Me.AccODTextRichEditControl.Location = New System.Drawing.Point(2, 2)
        Me.AccODTextRichEditControl.Name = "AccODTextRichEditControl"
        Me.AccODTextRichEditControl.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.AccODTextRichEditControl.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.AccODTextRichEditControl.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.AccODTextRichEditControl.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.AccODTextRichEditControl.Options.VerticalScrollbar.Visibility = DevExpress.XtraRichEdit.RichEditScrollbarVisibility.Visible
        Me.AccODTextRichEditControl.ReadOnly = True
        Me.AccODTextRichEditControl.Size = New System.Drawing.Size(316, 222)
        Me.AccODTextRichEditControl.TabIndex = 17
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pbtGaeb3)
        Me.Panel1.Controls.Add(Me.copyButtonAccOrderDetails)
        Me.Panel1.Location = New System.Drawing.Point(2, 228)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(316, 36)
        Me.Panel1.TabIndex = 18
        '
        'copyButtonAccOrderDetails
        '
        Me.copyButtonAccOrderDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.copyButtonAccOrderDetails.Location = New System.Drawing.Point(222, 6)
        Me.copyButtonAccOrderDetails.Name = "copyButtonAccOrderDetails"
        Me.copyButtonAccOrderDetails.Size = New System.Drawing.Size(85, 23)
        Me.copyButtonAccOrderDetails.TabIndex = 16
        Me.copyButtonAccOrderDetails.Text = "Kopieren"
        '
        'lgcMainAccOrderDetailsTxt
        '
        Me.lgcMainAccOrderDetailsTxt.CustomizationFormText = "lcgMain"
        Me.lgcMainAccOrderDetailsTxt.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lgcMainAccOrderDetailsTxt.GroupBordersVisible = False
        Me.lgcMainAccOrderDetailsTxt.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAccOrderDetailsTxt, Me.lciAControlPanelccOrderDetailsTxt})
        Me.lgcMainAccOrderDetailsTxt.Location = New System.Drawing.Point(0, 0)
        Me.lgcMainAccOrderDetailsTxt.Name = "lgcMainAccOrderDetailsTxt"
        Me.lgcMainAccOrderDetailsTxt.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lgcMainAccOrderDetailsTxt.Size = New System.Drawing.Size(320, 266)
        Me.lgcMainAccOrderDetailsTxt.Text = "lgcMainAccOrderDetailsTxt"
        Me.lgcMainAccOrderDetailsTxt.TextVisible = False
        '
        'lciAccOrderDetailsTxt
        '
        Me.lciAccOrderDetailsTxt.Control = Me.AccODTextRichEditControl
        Me.lciAccOrderDetailsTxt.CustomizationFormText = "lciSpecification"
        Me.lciAccOrderDetailsTxt.Location = New System.Drawing.Point(0, 0)
        Me.lciAccOrderDetailsTxt.Name = "lciAccOrderDetailsTxt"
        Me.lciAccOrderDetailsTxt.Size = New System.Drawing.Size(320, 226)
        Me.lciAccOrderDetailsTxt.Text = "lciAccOrderDetailsTxt"
        Me.lciAccOrderDetailsTxt.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAccOrderDetailsTxt.TextToControlDistance = 0
        Me.lciAccOrderDetailsTxt.TextVisible = False
        '
        'lciAControlPanelccOrderDetailsTxt
        '
        Me.lciAControlPanelccOrderDetailsTxt.Control = Me.Panel1
        Me.lciAControlPanelccOrderDetailsTxt.CustomizationFormText = "lciControlPanel"
        Me.lciAControlPanelccOrderDetailsTxt.Location = New System.Drawing.Point(0, 226)
        Me.lciAControlPanelccOrderDetailsTxt.MaxSize = New System.Drawing.Size(0, 40)
        Me.lciAControlPanelccOrderDetailsTxt.MinSize = New System.Drawing.Size(178, 40)
        Me.lciAControlPanelccOrderDetailsTxt.Name = "lciAControlPanelccOrderDetailsTxt"
        Me.lciAControlPanelccOrderDetailsTxt.Size = New System.Drawing.Size(320, 40)
        Me.lciAControlPanelccOrderDetailsTxt.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAControlPanelccOrderDetailsTxt.Text = "lciAControlPanelccOrderDetailsTxt"
        Me.lciAControlPanelccOrderDetailsTxt.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAControlPanelccOrderDetailsTxt.TextToControlDistance = 0
        Me.lciAControlPanelccOrderDetailsTxt.TextVisible = False
        '
        'pbtGaeb2
        '
        Me.pbtGaeb2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbtGaeb2.Location = New System.Drawing.Point(143, 7)
        Me.pbtGaeb2.Name = "SimpleButton1"
        Me.pbtGaeb2.Size = New System.Drawing.Size(73, 22)
        Me.pbtGaeb2.TabIndex = 18
        Me.pbtGaeb2.Text = "GAEB"
        '
        'pbtGaeb3
        '
        Me.pbtGaeb3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbtGaeb3.Location = New System.Drawing.Point(143, 6)
        Me.pbtGaeb3.Name = "SimpleButton2"
        Me.pbtGaeb3.Size = New System.Drawing.Size(73, 22)
        Me.pbtGaeb3.TabIndex = 18
        Me.pbtGaeb3.Text = "GAEB"
        '
        'SpecificationTextControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabTextSelection)
        Me.Name = "SpecificationTextControl"
        Me.Size = New System.Drawing.Size(326, 294)
        Me.controlPanel.ResumeLayout(False)
        CType(Me.tabTextSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTextSelection.ResumeLayout(False)
        Me.tpSpecificationText.ResumeLayout(False)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSpecification, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPreliminaryText.ResumeLayout(False)
        CType(Me.lcMainPreliminaryTxt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMainPreliminaryTxt.ResumeLayout(False)
        Me.controlPanelPreliminaryTxt.ResumeLayout(False)
        CType(Me.lgcMainPreliminaryTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciPreliminaryTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciControlPanelPreliminaryTxt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAccessoriesOrderDetails.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.lgcMainAccOrderDetailsTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAccOrderDetailsTxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAControlPanelccOrderDetailsTxt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents copyButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents specificationRichEditTextBox As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents controlPanel As System.Windows.Forms.Panel
    Friend WithEvents tabTextSelection As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpSpecificationText As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents tpPreliminaryText As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lciSpecification As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciControlPanel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcMainPreliminaryTxt As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents preliminaryTextRichEditControl As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents controlPanelPreliminaryTxt As System.Windows.Forms.Panel
    Friend WithEvents copyButtonPreliminaryTxt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lgcMainPreliminaryTxt As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciPreliminaryTxt As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciControlPanelPreliminaryTxt As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents tpAccessoriesOrderDetails As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents AccODTextRichEditControl As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents copyButtonAccOrderDetails As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lgcMainAccOrderDetailsTxt As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciAccOrderDetailsTxt As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAControlPanelccOrderDetailsTxt As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pbtGaeb1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pbtGaeb2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pbtGaeb3 As DevExpress.XtraEditors.SimpleButton

End Class
End Namespace
