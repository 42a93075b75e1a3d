<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProjectSettingsDefaultSettingsEditControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkAutoZero = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.GroupBoxActuator = New System.Windows.Forms.GroupBox()
        Me.RadioGroupActuator = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupBoxPowerSupply = New System.Windows.Forms.GroupBox()
        Me.RadioGroupPowerSupply = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupBoxCommunicationInterface = New System.Windows.Forms.GroupBox()
        Me.RadioGroupCommunicationInterface = New DevExpress.XtraEditors.RadioGroup()
        Me.chkCladding = New DevExpress.XtraEditors.CheckEdit()
        Me.chkFlange = New DevExpress.XtraEditors.CheckEdit()
        Me.chkLightSwitch = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupBoxMaterial = New System.Windows.Forms.GroupBox()
        Me.RadioGroupMaterial = New DevExpress.XtraEditors.RadioGroup()
        Me.GroupBoxAccessoires = New System.Windows.Forms.GroupBox()
        Me.RadioGroupAccesoires = New DevExpress.XtraEditors.RadioGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LCGElabFunction = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem9 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem12 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LCI_chkLightSwitch = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAutoZero.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        Me.GroupBoxActuator.SuspendLayout()
        CType(Me.RadioGroupActuator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPowerSupply.SuspendLayout()
        CType(Me.RadioGroupPowerSupply.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCommunicationInterface.SuspendLayout()
        CType(Me.RadioGroupCommunicationInterface.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCladding.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFlange.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLightSwitch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxMaterial.SuspendLayout()
        CType(Me.RadioGroupMaterial.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAccessoires.SuspendLayout()
        CType(Me.RadioGroupAccesoires.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LCGElabFunction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LCI_chkLightSwitch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BindingSource
        '
        '
        'chkAutoZero
        '
        Me.chkAutoZero.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoZero.AutoSizeInLayoutControl = True
        Me.chkAutoZero.Location = New System.Drawing.Point(24, 331)
        Me.chkAutoZero.Name = "chkAutoZero"
        Me.chkAutoZero.Properties.AllowGrayed = True
        Me.chkAutoZero.Properties.Appearance.Options.UseTextOptions = True
        Me.chkAutoZero.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.chkAutoZero.Properties.Caption = "with EM-AUTOZERO expansion module"
        Me.chkAutoZero.Properties.ValueChecked = 1
        Me.chkAutoZero.Properties.ValueGrayed = 2
        Me.chkAutoZero.Properties.ValueUnchecked = 0
        Me.chkAutoZero.Size = New System.Drawing.Size(207, 19)
        Me.chkAutoZero.StyleController = Me.LayoutControl1
        Me.chkAutoZero.TabIndex = 4
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomization = False
        Me.LayoutControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.LayoutControl1.Controls.Add(Me.GroupBoxActuator)
        Me.LayoutControl1.Controls.Add(Me.GroupBoxPowerSupply)
        Me.LayoutControl1.Controls.Add(Me.GroupBoxCommunicationInterface)
        Me.LayoutControl1.Controls.Add(Me.chkCladding)
        Me.LayoutControl1.Controls.Add(Me.chkFlange)
        Me.LayoutControl1.Controls.Add(Me.chkLightSwitch)
        Me.LayoutControl1.Controls.Add(Me.chkAutoZero)
        Me.LayoutControl1.Controls.Add(Me.GroupBoxMaterial)
        Me.LayoutControl1.Controls.Add(Me.GroupBoxAccessoires)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(464, 156, 1347, 634)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(753, 605)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'GroupBoxActuator
        '
        Me.GroupBoxActuator.Controls.Add(Me.RadioGroupActuator)
        Me.GroupBoxActuator.Location = New System.Drawing.Point(570, 303)
        Me.GroupBoxActuator.Name = "GroupBoxActuator"
        Me.GroupBoxActuator.Size = New System.Drawing.Size(159, 128)
        Me.GroupBoxActuator.TabIndex = 8
        Me.GroupBoxActuator.TabStop = False
        Me.GroupBoxActuator.Text = "Actuator"
        '
        'RadioGroupActuator
        '
        Me.RadioGroupActuator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioGroupActuator.Location = New System.Drawing.Point(3, 16)
        Me.RadioGroupActuator.Name = "RadioGroupActuator"
        Me.RadioGroupActuator.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem()})
        Me.RadioGroupActuator.Size = New System.Drawing.Size(153, 109)
        Me.RadioGroupActuator.TabIndex = 9
        '
        'GroupBoxPowerSupply
        '
        Me.GroupBoxPowerSupply.Controls.Add(Me.RadioGroupPowerSupply)
        Me.GroupBoxPowerSupply.Location = New System.Drawing.Point(245, 303)
        Me.GroupBoxPowerSupply.Name = "GroupBoxPowerSupply"
        Me.GroupBoxPowerSupply.Size = New System.Drawing.Size(321, 128)
        Me.GroupBoxPowerSupply.TabIndex = 5
        Me.GroupBoxPowerSupply.TabStop = False
        Me.GroupBoxPowerSupply.Text = "Power Supply"
        '
        'RadioGroupPowerSupply
        '
        Me.RadioGroupPowerSupply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioGroupPowerSupply.Location = New System.Drawing.Point(3, 16)
        Me.RadioGroupPowerSupply.Name = "RadioGroupPowerSupply"
        Me.RadioGroupPowerSupply.Properties.Columns = 1
        Me.RadioGroupPowerSupply.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem()})
        Me.RadioGroupPowerSupply.Size = New System.Drawing.Size(315, 109)
        Me.RadioGroupPowerSupply.TabIndex = 0
        '
        'GroupBoxCommunicationInterface
        '
        Me.GroupBoxCommunicationInterface.Controls.Add(Me.RadioGroupCommunicationInterface)
        Me.GroupBoxCommunicationInterface.Location = New System.Drawing.Point(245, 435)
        Me.GroupBoxCommunicationInterface.Name = "GroupBoxCommunicationInterface"
        Me.GroupBoxCommunicationInterface.Size = New System.Drawing.Size(484, 146)
        Me.GroupBoxCommunicationInterface.TabIndex = 7
        Me.GroupBoxCommunicationInterface.TabStop = False
        Me.GroupBoxCommunicationInterface.Text = "Communication interface"
        '
        'RadioGroupCommunicationInterface
        '
        Me.RadioGroupCommunicationInterface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioGroupCommunicationInterface.Location = New System.Drawing.Point(3, 16)
        Me.RadioGroupCommunicationInterface.Name = "RadioGroupCommunicationInterface"
        Me.RadioGroupCommunicationInterface.Properties.Columns = 2
        Me.RadioGroupCommunicationInterface.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem()})
        Me.RadioGroupCommunicationInterface.Size = New System.Drawing.Size(478, 127)
        Me.RadioGroupCommunicationInterface.TabIndex = 0
        '
        'chkCladding
        '
        Me.chkCladding.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCladding.AutoSizeInLayoutControl = True
        Me.chkCladding.Location = New System.Drawing.Point(24, 64)
        Me.chkCladding.Name = "chkCladding"
        Me.chkCladding.Properties.AllowGrayed = True
        Me.chkCladding.Properties.Caption = "with cladding"
        Me.chkCladding.Properties.ValueChecked = 1
        Me.chkCladding.Properties.ValueGrayed = 2
        Me.chkCladding.Properties.ValueUnchecked = 0
        Me.chkCladding.Size = New System.Drawing.Size(84, 19)
        Me.chkCladding.StyleController = Me.LayoutControl1
        Me.chkCladding.TabIndex = 0
        '
        'chkFlange
        '
        Me.chkFlange.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFlange.AutoSizeInLayoutControl = True
        Me.chkFlange.Location = New System.Drawing.Point(24, 180)
        Me.chkFlange.Name = "chkFlange"
        Me.chkFlange.Properties.AllowGrayed = True
        Me.chkFlange.Properties.Caption = "with flange"
        Me.chkFlange.Properties.ValueChecked = 1
        Me.chkFlange.Properties.ValueGrayed = 2
        Me.chkFlange.Properties.ValueUnchecked = 0
        Me.chkFlange.Size = New System.Drawing.Size(75, 19)
        Me.chkFlange.StyleController = Me.LayoutControl1
        Me.chkFlange.TabIndex = 2
        '
        'chkLightSwitch
        '
        Me.chkLightSwitch.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLightSwitch.AutoSizeInLayoutControl = True
        Me.chkLightSwitch.Location = New System.Drawing.Point(24, 468)
        Me.chkLightSwitch.Name = "chkLightSwitch"
        Me.chkLightSwitch.Properties.AllowGrayed = True
        Me.chkLightSwitch.Properties.Appearance.Options.UseTextOptions = True
        Me.chkLightSwitch.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.chkLightSwitch.Properties.Caption = "with EM-LIGHT expansion module"
        Me.chkLightSwitch.Properties.ValueChecked = 1
        Me.chkLightSwitch.Properties.ValueGrayed = 2
        Me.chkLightSwitch.Properties.ValueUnchecked = 0
        Me.chkLightSwitch.Size = New System.Drawing.Size(181, 19)
        Me.chkLightSwitch.StyleController = Me.LayoutControl1
        Me.chkLightSwitch.TabIndex = 6
        '
        'GroupBoxMaterial
        '
        Me.GroupBoxMaterial.Controls.Add(Me.RadioGroupMaterial)
        Me.GroupBoxMaterial.Location = New System.Drawing.Point(242, 24)
        Me.GroupBoxMaterial.Name = "GroupBoxMaterial"
        Me.GroupBoxMaterial.Size = New System.Drawing.Size(487, 117)
        Me.GroupBoxMaterial.TabIndex = 1
        Me.GroupBoxMaterial.TabStop = False
        Me.GroupBoxMaterial.Text = "Material"
        '
        'RadioGroupMaterial
        '
        Me.RadioGroupMaterial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioGroupMaterial.Location = New System.Drawing.Point(3, 16)
        Me.RadioGroupMaterial.Name = "RadioGroupMaterial"
        Me.RadioGroupMaterial.Properties.Columns = 2
        Me.RadioGroupMaterial.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem()})
        Me.RadioGroupMaterial.Size = New System.Drawing.Size(481, 98)
        Me.RadioGroupMaterial.TabIndex = 0
        '
        'GroupBoxAccessoires
        '
        Me.GroupBoxAccessoires.Controls.Add(Me.RadioGroupAccesoires)
        Me.GroupBoxAccessoires.Location = New System.Drawing.Point(242, 145)
        Me.GroupBoxAccessoires.Name = "GroupBoxAccessoires"
        Me.GroupBoxAccessoires.Size = New System.Drawing.Size(487, 120)
        Me.GroupBoxAccessoires.TabIndex = 3
        Me.GroupBoxAccessoires.TabStop = False
        Me.GroupBoxAccessoires.Text = "Accessories"
        '
        'RadioGroupAccesoires
        '
        Me.RadioGroupAccesoires.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioGroupAccesoires.Location = New System.Drawing.Point(3, 16)
        Me.RadioGroupAccesoires.Name = "RadioGroupAccesoires"
        Me.RadioGroupAccesoires.Properties.Columns = 1
        Me.RadioGroupAccesoires.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem(), New DevExpress.XtraEditors.Controls.RadioGroupItem()})
        Me.RadioGroupAccesoires.Size = New System.Drawing.Size(481, 101)
        Me.RadioGroupAccesoires.TabIndex = 0
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LCGElabFunction, Me.LayoutControlGroup5, Me.EmptySpaceItem13})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(753, 605)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LCGElabFunction
        '
        Me.LCGElabFunction.CustomizationFormText = "LayoutControlGroup2"
        Me.LCGElabFunction.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem5, Me.EmptySpaceItem9, Me.EmptySpaceItem1, Me.EmptySpaceItem11, Me.EmptySpaceItem12, Me.LCI_chkLightSwitch, Me.LayoutControlItem7, Me.LayoutControlItem5, Me.LayoutControlItem3, Me.LayoutControlItem8, Me.EmptySpaceItem3})
        Me.LCGElabFunction.Location = New System.Drawing.Point(0, 279)
        Me.LCGElabFunction.Name = "LayoutControlGroup2"
        Me.LCGElabFunction.Size = New System.Drawing.Size(733, 306)
        Me.LCGElabFunction.TextVisible = False
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(0, 51)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(211, 0)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(211, 10)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(211, 41)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem9
        '
        Me.EmptySpaceItem9.AllowHotTrack = False
        Me.EmptySpaceItem9.CustomizationFormText = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Location = New System.Drawing.Point(0, 188)
        Me.EmptySpaceItem9.MaxSize = New System.Drawing.Size(211, 0)
        Me.EmptySpaceItem9.MinSize = New System.Drawing.Size(211, 10)
        Me.EmptySpaceItem9.Name = "EmptySpaceItem9"
        Me.EmptySpaceItem9.Size = New System.Drawing.Size(211, 48)
        Me.EmptySpaceItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem9.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 236)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(211, 46)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.CustomizationFormText = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem11"
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(211, 28)
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem12
        '
        Me.EmptySpaceItem12.AllowHotTrack = False
        Me.EmptySpaceItem12.CustomizationFormText = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Location = New System.Drawing.Point(0, 92)
        Me.EmptySpaceItem12.Name = "EmptySpaceItem12"
        Me.EmptySpaceItem12.Size = New System.Drawing.Size(211, 73)
        Me.EmptySpaceItem12.TextSize = New System.Drawing.Size(0, 0)
        '
        'LCI_chkLightSwitch
        '
        Me.LCI_chkLightSwitch.Control = Me.chkLightSwitch
        Me.LCI_chkLightSwitch.CustomizationFormText = "LayoutControlItem8"
        Me.LCI_chkLightSwitch.Location = New System.Drawing.Point(0, 165)
        Me.LCI_chkLightSwitch.Name = "LCI_chkLightSwitch"
        Me.LCI_chkLightSwitch.Size = New System.Drawing.Size(211, 23)
        Me.LCI_chkLightSwitch.TextSize = New System.Drawing.Size(0, 0)
        Me.LCI_chkLightSwitch.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.chkAutoZero
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 28)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(211, 23)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(211, 23)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(211, 23)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.GroupBoxCommunicationInterface
        Me.LayoutControlItem5.Location = New System.Drawing.Point(221, 132)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(488, 150)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.GroupBoxPowerSupply
        Me.LayoutControlItem3.Location = New System.Drawing.Point(221, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(325, 132)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.GroupBoxActuator
        Me.LayoutControlItem8.Location = New System.Drawing.Point(546, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(163, 132)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem2, Me.EmptySpaceItem4, Me.LayoutControlItem4, Me.LayoutControlItem6, Me.EmptySpaceItem7, Me.EmptySpaceItem6, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem8, Me.EmptySpaceItem10})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(733, 269)
        Me.LayoutControlGroup5.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(79, 121)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(139, 124)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(139, 124)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(139, 124)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(0, 179)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(79, 0)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(79, 10)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(79, 66)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.chkFlange
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 156)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(79, 23)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.chkCladding
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 40)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(88, 23)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(0, 63)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(88, 0)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(88, 10)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(88, 58)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(88, 0)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(130, 121)
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GroupBoxAccessoires
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(218, 121)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(491, 124)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.GroupBoxMaterial
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(218, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(491, 121)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(0, 0)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(88, 40)
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(0, 121)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem10"
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(79, 35)
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(0, 269)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem13"
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(733, 10)
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(211, 0)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(10, 282)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'ProjectSettingsDefaultSettingsEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(740, 605)
        Me.Name = "ProjectSettingsDefaultSettingsEditControl"
        Me.Size = New System.Drawing.Size(753, 605)
        CType(Me.BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAutoZero.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        Me.GroupBoxActuator.ResumeLayout(False)
        CType(Me.RadioGroupActuator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPowerSupply.ResumeLayout(False)
        CType(Me.RadioGroupPowerSupply.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCommunicationInterface.ResumeLayout(False)
        CType(Me.RadioGroupCommunicationInterface.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCladding.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFlange.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLightSwitch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxMaterial.ResumeLayout(False)
        CType(Me.RadioGroupMaterial.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAccessoires.ResumeLayout(False)
        CType(Me.RadioGroupAccesoires.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LCGElabFunction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LCI_chkLightSwitch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents RadioGroupCommunicationInterface As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents RadioGroupPowerSupply As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents chkAutoZero As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkLightSwitch As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents RadioGroupMaterial As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents RadioGroupAccesoires As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents chkCladding As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFlange As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents GroupBoxPowerSupply As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAccessoires As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxMaterial As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxCommunicationInterface As System.Windows.Forms.GroupBox
    Friend WithEvents LCGElabFunction As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LCI_chkLightSwitch As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem9 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem11 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem12 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem10 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GroupBoxActuator As System.Windows.Forms.GroupBox
    Friend WithEvents RadioGroupActuator As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem13 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
End Class
