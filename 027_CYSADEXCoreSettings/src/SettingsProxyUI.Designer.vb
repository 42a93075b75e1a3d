<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsProxyUI
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txeAddress = New DevExpress.XtraEditors.TextEdit()
        Me.lblAddress = New DevExpress.XtraEditors.LabelControl()
        Me.lblUsername = New DevExpress.XtraEditors.LabelControl()
        Me.lblPort = New DevExpress.XtraEditors.LabelControl()
        Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
        Me.sePort = New DevExpress.XtraEditors.SpinEdit()
        Me.txeUsername = New DevExpress.XtraEditors.TextEdit()
        Me.cheAuthenticate = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.cmdCheckProxy = New DevExpress.XtraEditors.SimpleButton()
        Me.tlpAuthentication = New System.Windows.Forms.TableLayoutPanel()
        Me.txePassword = New DevExpress.XtraEditors.TextEdit()
        Me.rgAutoDetect = New DevExpress.XtraEditors.RadioGroup()
        Me.tlpProxysettings = New System.Windows.Forms.TableLayoutPanel()
        Me.cheDNSResolve = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAutoDetect = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAddressPort = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiAddressPortLeft = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.esiAddressPortRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciAuthenticate = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiLogInLeft = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.esiLogInRight = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.grpProxy = New DevExpress.XtraEditors.GroupControl()
        CType(Me.txeAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sePort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeUsername.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cheAuthenticate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        Me.tlpAuthentication.SuspendLayout()
        CType(Me.txePassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgAutoDetect.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpProxysettings.SuspendLayout()
        CType(Me.cheDNSResolve.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAutoDetect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAddressPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiAddressPortLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiAddressPortRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAuthenticate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiLogInLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiLogInRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProxy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProxy.SuspendLayout()
        Me.SuspendLayout()
        '
        'txeAddress
        '
        Me.txeAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeAddress.Location = New System.Drawing.Point(4, 35)
        Me.txeAddress.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txeAddress.Name = "txeAddress"
        Me.txeAddress.Properties.Mask.BeepOnError = True
        Me.txeAddress.Properties.Mask.EditMask = "([01]?\d\d?|2[0-4]\d|25[0-5])\.([01]?\d\d?|2[0-4]\d|25[0-5])\.([01]?\d\d?|2[0-4]\d" &
    "|25[0-5])\.([01]?\d\d?|2[0-4]\d|25[0-5])"
        Me.txeAddress.Properties.Mask.ShowPlaceHolders = False
        Me.txeAddress.Size = New System.Drawing.Size(329, 22)
        Me.txeAddress.TabIndex = 21
        '
        'lblAddress
        '
        Me.lblAddress.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddress.Location = New System.Drawing.Point(4, 4)
        Me.lblAddress.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(329, 23)
        Me.lblAddress.TabIndex = 21
        Me.lblAddress.Text = "Address"
        '
        'lblUsername
        '
        Me.lblUsername.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblUsername.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUsername.Location = New System.Drawing.Point(4, 4)
        Me.lblUsername.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(329, 23)
        Me.lblUsername.TabIndex = 32
        Me.lblUsername.Text = "Username"
        '
        'lblPort
        '
        Me.lblPort.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPort.Location = New System.Drawing.Point(368, 4)
        Me.lblPort.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(330, 23)
        Me.lblPort.TabIndex = 22
        Me.lblPort.Text = "Port (0-65535)"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPassword.Location = New System.Drawing.Point(368, 4)
        Me.lblPassword.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(330, 23)
        Me.lblPassword.TabIndex = 33
        Me.lblPassword.Text = "Password"
        '
        'sePort
        '
        Me.sePort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sePort.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.sePort.Location = New System.Drawing.Point(368, 35)
        Me.sePort.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.sePort.Name = "sePort"
        Me.sePort.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.sePort.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.sePort.Properties.IsFloatValue = False
        Me.sePort.Properties.Mask.EditMask = "(6553[0-5]|655[0-2]\d|65[0-4]\d\d|6[0-4]\d{3}|[1-5]\d{4}|[1-9]\d{0,3}|0)"
        Me.sePort.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.sePort.Properties.MaxValue = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.sePort.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.sePort.Size = New System.Drawing.Size(330, 22)
        Me.sePort.TabIndex = 22
        '
        'txeUsername
        '
        Me.txeUsername.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txeUsername.Location = New System.Drawing.Point(4, 35)
        Me.txeUsername.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txeUsername.Name = "txeUsername"
        Me.txeUsername.Size = New System.Drawing.Size(329, 22)
        Me.txeUsername.TabIndex = 32
        '
        'cheAuthenticate
        '
        Me.cheAuthenticate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cheAuthenticate.Location = New System.Drawing.Point(16, 147)
        Me.cheAuthenticate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cheAuthenticate.Name = "cheAuthenticate"
        Me.cheAuthenticate.Properties.Caption = "Authenticate to proxy server"
        Me.cheAuthenticate.Size = New System.Drawing.Size(722, 20)
        Me.cheAuthenticate.StyleController = Me.LayoutControl1
        Me.cheAuthenticate.TabIndex = 30
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.cmdCheckProxy)
        Me.LayoutControl1.Controls.Add(Me.tlpAuthentication)
        Me.LayoutControl1.Controls.Add(Me.rgAutoDetect)
        Me.LayoutControl1.Controls.Add(Me.cheAuthenticate)
        Me.LayoutControl1.Controls.Add(Me.tlpProxysettings)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(2, 25)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsFocus.AllowFocusControlOnActivatedTabPage = True
        Me.LayoutControl1.OptionsFocus.EnableAutoTabOrder = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(774, 346)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'cmdCheckProxy
        '
        Me.cmdCheckProxy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCheckProxy.Location = New System.Drawing.Point(36, 303)
        Me.cmdCheckProxy.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdCheckProxy.Name = "cmdCheckProxy"
        Me.cmdCheckProxy.Size = New System.Drawing.Size(702, 27)
        Me.cmdCheckProxy.StyleController = Me.LayoutControl1
        Me.cmdCheckProxy.TabIndex = 41
        Me.cmdCheckProxy.Text = "Check proxy server"
        '
        'tlpAuthentication
        '
        Me.tlpAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpAuthentication.ColumnCount = 3
        Me.tlpAuthentication.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAuthentication.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpAuthentication.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAuthentication.Controls.Add(Me.lblUsername, 0, 0)
        Me.tlpAuthentication.Controls.Add(Me.txeUsername, 0, 1)
        Me.tlpAuthentication.Controls.Add(Me.lblPassword, 2, 0)
        Me.tlpAuthentication.Controls.Add(Me.txePassword, 2, 1)
        Me.tlpAuthentication.Location = New System.Drawing.Point(36, 173)
        Me.tlpAuthentication.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tlpAuthentication.Name = "tlpAuthentication"
        Me.tlpAuthentication.RowCount = 3
        Me.tlpAuthentication.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpAuthentication.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpAuthentication.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAuthentication.Size = New System.Drawing.Size(702, 124)
        Me.tlpAuthentication.TabIndex = 31
        '
        'txePassword
        '
        Me.txePassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txePassword.Location = New System.Drawing.Point(368, 35)
        Me.txePassword.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txePassword.Name = "txePassword"
        Me.txePassword.Properties.UseSystemPasswordChar = True
        Me.txePassword.Size = New System.Drawing.Size(330, 22)
        Me.txePassword.TabIndex = 33
        '
        'rgAutoDetect
        '
        Me.rgAutoDetect.Location = New System.Drawing.Point(16, 16)
        Me.rgAutoDetect.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rgAutoDetect.Name = "rgAutoDetect"
        Me.rgAutoDetect.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgAutoDetect.Properties.Appearance.Options.UseBackColor = True
        Me.rgAutoDetect.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgAutoDetect.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "Automatic discovery of proxy server settings"), New DevExpress.XtraEditors.Controls.RadioGroupItem(False, "Use these proxy server settings")})
        Me.rgAutoDetect.Size = New System.Drawing.Size(722, 45)
        Me.rgAutoDetect.StyleController = Me.LayoutControl1
        Me.rgAutoDetect.TabIndex = 11
        '
        'tlpProxysettings
        '
        Me.tlpProxysettings.ColumnCount = 3
        Me.tlpProxysettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpProxysettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpProxysettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpProxysettings.Controls.Add(Me.lblPort, 2, 0)
        Me.tlpProxysettings.Controls.Add(Me.txeAddress, 0, 1)
        Me.tlpProxysettings.Controls.Add(Me.sePort, 2, 1)
        Me.tlpProxysettings.Controls.Add(Me.lblAddress, 0, 0)
        Me.tlpProxysettings.Controls.Add(Me.cheDNSResolve, 0, 2)
        Me.tlpProxysettings.Location = New System.Drawing.Point(36, 67)
        Me.tlpProxysettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tlpProxysettings.Name = "tlpProxysettings"
        Me.tlpProxysettings.RowCount = 3
        Me.tlpProxysettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpProxysettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpProxysettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpProxysettings.Size = New System.Drawing.Size(702, 74)
        Me.tlpProxysettings.TabIndex = 20
        '
        'cheDNSResolve
        '
        Me.tlpProxysettings.SetColumnSpan(Me.cheDNSResolve, 3)
        Me.cheDNSResolve.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cheDNSResolve.Location = New System.Drawing.Point(4, 66)
        Me.cheDNSResolve.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cheDNSResolve.Name = "cheDNSResolve"
        Me.cheDNSResolve.Properties.Caption = "Resolve DNS"
        Me.cheDNSResolve.Size = New System.Drawing.Size(694, 23)
        Me.cheDNSResolve.TabIndex = 23
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAutoDetect, Me.lciAddressPort, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.esiAddressPortLeft, Me.esiAddressPortRight, Me.lciAuthenticate, Me.esiLogInLeft, Me.esiLogInRight})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(774, 346)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lciAutoDetect
        '
        Me.lciAutoDetect.Control = Me.rgAutoDetect
        Me.lciAutoDetect.CustomizationFormText = "lciAutoDetect"
        Me.lciAutoDetect.Location = New System.Drawing.Point(0, 0)
        Me.lciAutoDetect.MaxSize = New System.Drawing.Size(0, 51)
        Me.lciAutoDetect.MinSize = New System.Drawing.Size(54, 51)
        Me.lciAutoDetect.Name = "lciAutoDetect"
        Me.lciAutoDetect.Size = New System.Drawing.Size(728, 51)
        Me.lciAutoDetect.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAutoDetect.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAutoDetect.TextVisible = False
        '
        'lciAddressPort
        '
        Me.lciAddressPort.Control = Me.tlpProxysettings
        Me.lciAddressPort.CustomizationFormText = "lciAddressPort"
        Me.lciAddressPort.Location = New System.Drawing.Point(20, 51)
        Me.lciAddressPort.MaxSize = New System.Drawing.Size(0, 80)
        Me.lciAddressPort.MinSize = New System.Drawing.Size(104, 80)
        Me.lciAddressPort.Name = "lciAddressPort"
        Me.lciAddressPort.Size = New System.Drawing.Size(708, 80)
        Me.lciAddressPort.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAddressPort.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAddressPort.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.tlpAuthentication
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(20, 157)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(708, 130)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.cmdCheckProxy
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(20, 287)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(708, 33)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'esiAddressPortLeft
        '
        Me.esiAddressPortLeft.AllowHotTrack = False
        Me.esiAddressPortLeft.CustomizationFormText = "esiAddressPortLeft"
        Me.esiAddressPortLeft.Location = New System.Drawing.Point(0, 51)
        Me.esiAddressPortLeft.MaxSize = New System.Drawing.Size(20, 0)
        Me.esiAddressPortLeft.MinSize = New System.Drawing.Size(20, 10)
        Me.esiAddressPortLeft.Name = "esiAddressPortLeft"
        Me.esiAddressPortLeft.Size = New System.Drawing.Size(20, 80)
        Me.esiAddressPortLeft.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiAddressPortLeft.TextSize = New System.Drawing.Size(0, 0)
        '
        'esiAddressPortRight
        '
        Me.esiAddressPortRight.AllowHotTrack = False
        Me.esiAddressPortRight.CustomizationFormText = "esiAddressPortRight"
        Me.esiAddressPortRight.Location = New System.Drawing.Point(728, 0)
        Me.esiAddressPortRight.MaxSize = New System.Drawing.Size(20, 0)
        Me.esiAddressPortRight.MinSize = New System.Drawing.Size(20, 10)
        Me.esiAddressPortRight.Name = "esiAddressPortRight"
        Me.esiAddressPortRight.Size = New System.Drawing.Size(20, 131)
        Me.esiAddressPortRight.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiAddressPortRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciAuthenticate
        '
        Me.lciAuthenticate.Control = Me.cheAuthenticate
        Me.lciAuthenticate.CustomizationFormText = "LayoutControlItem4"
        Me.lciAuthenticate.Location = New System.Drawing.Point(0, 131)
        Me.lciAuthenticate.Name = "lciAuthenticate"
        Me.lciAuthenticate.Size = New System.Drawing.Size(728, 26)
        Me.lciAuthenticate.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAuthenticate.TextVisible = False
        '
        'esiLogInLeft
        '
        Me.esiLogInLeft.AllowHotTrack = False
        Me.esiLogInLeft.CustomizationFormText = "esiLogInLeft"
        Me.esiLogInLeft.Location = New System.Drawing.Point(0, 157)
        Me.esiLogInLeft.MaxSize = New System.Drawing.Size(20, 0)
        Me.esiLogInLeft.MinSize = New System.Drawing.Size(20, 10)
        Me.esiLogInLeft.Name = "esiLogInLeft"
        Me.esiLogInLeft.Size = New System.Drawing.Size(20, 163)
        Me.esiLogInLeft.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiLogInLeft.TextSize = New System.Drawing.Size(0, 0)
        '
        'esiLogInRight
        '
        Me.esiLogInRight.AllowHotTrack = False
        Me.esiLogInRight.CustomizationFormText = "esiLogInRight"
        Me.esiLogInRight.Location = New System.Drawing.Point(728, 131)
        Me.esiLogInRight.MaxSize = New System.Drawing.Size(20, 0)
        Me.esiLogInRight.MinSize = New System.Drawing.Size(20, 10)
        Me.esiLogInRight.Name = "esiLogInRight"
        Me.esiLogInRight.Size = New System.Drawing.Size(20, 189)
        Me.esiLogInRight.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiLogInRight.TextSize = New System.Drawing.Size(0, 0)
        '
        'grpProxy
        '
        Me.grpProxy.Controls.Add(Me.LayoutControl1)
        Me.grpProxy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpProxy.Location = New System.Drawing.Point(3, 2)
        Me.grpProxy.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpProxy.Name = "grpProxy"
        Me.grpProxy.Size = New System.Drawing.Size(778, 373)
        Me.grpProxy.TabIndex = 30
        Me.grpProxy.Text = "grpProxy"
        '
        'SettingsProxyUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpProxy)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MinimumSize = New System.Drawing.Size(333, 277)
        Me.Name = "SettingsProxyUI"
        Me.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Size = New System.Drawing.Size(784, 377)
        CType(Me.txeAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sePort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeUsername.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cheAuthenticate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        Me.tlpAuthentication.ResumeLayout(False)
        Me.tlpAuthentication.PerformLayout()
        CType(Me.txePassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgAutoDetect.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpProxysettings.ResumeLayout(False)
        Me.tlpProxysettings.PerformLayout()
        CType(Me.cheDNSResolve.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAutoDetect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAddressPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiAddressPortLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiAddressPortRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAuthenticate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiLogInLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiLogInRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProxy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProxy.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txeAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAddress As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblUsername As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPort As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPassword As DevExpress.XtraEditors.LabelControl
    Friend WithEvents sePort As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents txeUsername As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cheAuthenticate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents tlpProxysettings As TableLayoutPanel
    Friend WithEvents tlpAuthentication As TableLayoutPanel
    Friend WithEvents txePassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdCheckProxy As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents rgAutoDetect As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents cheDNSResolve As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpProxy As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciAutoDetect As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAddressPort As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAuthenticate As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents esiAddressPortLeft As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiAddressPortRight As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiLogInLeft As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiLogInRight As DevExpress.XtraLayout.EmptySpaceItem
End Class
