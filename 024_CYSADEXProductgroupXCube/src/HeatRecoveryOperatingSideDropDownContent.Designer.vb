<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HeatRecoveryOperatingSideDropDownContent
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.heatRecoveryGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.heatRecoveryRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.operatingSideGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.operatingSideRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.ImageGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.lcBase = New DevExpress.XtraLayout.LayoutControl()
        Me.filterClassGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.rgFilterClass = New DevExpress.XtraEditors.RadioGroup()
        Me.feetGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.rgFeet = New DevExpress.XtraEditors.RadioGroup()
        Me.deviceDevisionGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.rgDeviceDevision = New DevExpress.XtraEditors.RadioGroup()
        Me.lcgroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcHeatrecover = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcimage = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcOperatingSite = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.optionImageControl = New CYSADEX.Productgroup.XCube.HeatRecoveryOperatingSideImage()
        CType(Me.heatRecoveryGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.heatRecoveryGroupControl.SuspendLayout()
        CType(Me.heatRecoveryRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.operatingSideGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.operatingSideGroupControl.SuspendLayout()
        CType(Me.operatingSideRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImageGroupControl.SuspendLayout()
        CType(Me.lcBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcBase.SuspendLayout()
        CType(Me.filterClassGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.filterClassGroupControl.SuspendLayout()
        CType(Me.rgFilterClass.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.feetGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.feetGroupControl.SuspendLayout()
        CType(Me.rgFeet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.deviceDevisionGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.deviceDevisionGroupControl.SuspendLayout()
        CType(Me.rgDeviceDevision.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcHeatrecover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcimage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcOperatingSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'heatRecoveryGroupControl
        '
        Me.heatRecoveryGroupControl.Controls.Add(Me.heatRecoveryRadioGroup)
        Me.heatRecoveryGroupControl.Location = New System.Drawing.Point(3, 3)
        Me.heatRecoveryGroupControl.Margin = New System.Windows.Forms.Padding(0)
        Me.heatRecoveryGroupControl.Name = "heatRecoveryGroupControl"
        Me.heatRecoveryGroupControl.Size = New System.Drawing.Size(252, 72)
        Me.heatRecoveryGroupControl.TabIndex = 0
        Me.heatRecoveryGroupControl.TabStop = True
        Me.heatRecoveryGroupControl.Text = "Wärmerückgewinnung"
        '
        'heatRecoveryRadioGroup
        '
        Me.heatRecoveryRadioGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.heatRecoveryRadioGroup.Location = New System.Drawing.Point(2, 20)
        Me.heatRecoveryRadioGroup.Name = "heatRecoveryRadioGroup"
        Me.heatRecoveryRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.heatRecoveryRadioGroup.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.heatRecoveryRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.heatRecoveryRadioGroup.Properties.Appearance.Options.UseForeColor = True
        Me.heatRecoveryRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.heatRecoveryRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Rotationswärmeübertrager"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Gegenstrom-Plattenwärmeübertrager")})
        Me.heatRecoveryRadioGroup.Size = New System.Drawing.Size(248, 50)
        Me.heatRecoveryRadioGroup.TabIndex = 0
        '
        'operatingSideGroupControl
        '
        Me.operatingSideGroupControl.Controls.Add(Me.operatingSideRadioGroup)
        Me.operatingSideGroupControl.Location = New System.Drawing.Point(381, 3)
        Me.operatingSideGroupControl.Margin = New System.Windows.Forms.Padding(0)
        Me.operatingSideGroupControl.Name = "operatingSideGroupControl"
        Me.operatingSideGroupControl.Size = New System.Drawing.Size(274, 72)
        Me.operatingSideGroupControl.TabIndex = 1
        Me.operatingSideGroupControl.TabStop = True
        Me.operatingSideGroupControl.Text = "Bedienseite"
        '
        'operatingSideRadioGroup
        '
        Me.operatingSideRadioGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.operatingSideRadioGroup.Location = New System.Drawing.Point(2, 20)
        Me.operatingSideRadioGroup.Name = "operatingSideRadioGroup"
        Me.operatingSideRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.operatingSideRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.operatingSideRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.operatingSideRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "rechts"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "links")})
        Me.operatingSideRadioGroup.Size = New System.Drawing.Size(270, 50)
        Me.operatingSideRadioGroup.TabIndex = 0
        '
        'ImageGroupControl
        '
        Me.ImageGroupControl.Controls.Add(Me.optionImageControl)
        Me.ImageGroupControl.Location = New System.Drawing.Point(259, 3)
        Me.ImageGroupControl.Margin = New System.Windows.Forms.Padding(0)
        Me.ImageGroupControl.MaximumSize = New System.Drawing.Size(118, 72)
        Me.ImageGroupControl.MinimumSize = New System.Drawing.Size(118, 72)
        Me.ImageGroupControl.Name = "ImageGroupControl"
        Me.ImageGroupControl.Size = New System.Drawing.Size(118, 72)
        Me.ImageGroupControl.TabIndex = 2
        '
        'lcBase
        '
        Me.lcBase.Controls.Add(Me.filterClassGroupControl)
        Me.lcBase.Controls.Add(Me.feetGroupControl)
        Me.lcBase.Controls.Add(Me.deviceDevisionGroupControl)
        Me.lcBase.Controls.Add(Me.operatingSideGroupControl)
        Me.lcBase.Controls.Add(Me.heatRecoveryGroupControl)
        Me.lcBase.Controls.Add(Me.ImageGroupControl)
        Me.lcBase.Location = New System.Drawing.Point(1, 1)
        Me.lcBase.Margin = New System.Windows.Forms.Padding(1)
        Me.lcBase.Name = "lcBase"
        Me.lcBase.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1035, 563, 758, 503)
        Me.lcBase.Root = Me.lcgroup
        Me.lcBase.Size = New System.Drawing.Size(658, 180)
        Me.lcBase.TabIndex = 3
        Me.lcBase.Text = "LayoutControl1"
        '
        'filterClassGroupControl
        '
        Me.filterClassGroupControl.Controls.Add(Me.rgFilterClass)
        Me.filterClassGroupControl.Location = New System.Drawing.Point(259, 79)
        Me.filterClassGroupControl.Name = "filterClassGroupControl"
        Me.filterClassGroupControl.Size = New System.Drawing.Size(118, 98)
        Me.filterClassGroupControl.TabIndex = 4
        Me.filterClassGroupControl.Text = "Filter class"
        '
        'rgFilterClass
        '
        Me.rgFilterClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rgFilterClass.Location = New System.Drawing.Point(2, 20)
        Me.rgFilterClass.Margin = New System.Windows.Forms.Padding(2)
        Me.rgFilterClass.Name = "rgFilterClass"
        Me.rgFilterClass.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgFilterClass.Properties.Appearance.Options.UseBackColor = True
        Me.rgFilterClass.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.[Default]
        Me.rgFilterClass.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "ePM10-80% (M6)"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(2, Short), "ePM1-65% (F7)"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(3, Short), "ePM1-85% (F9)")})
        Me.rgFilterClass.Size = New System.Drawing.Size(114, 76)
        Me.rgFilterClass.TabIndex = 4
        '
        'feetGroupControl
        '
        Me.feetGroupControl.Controls.Add(Me.rgFeet)
        Me.feetGroupControl.Location = New System.Drawing.Point(381, 79)
        Me.feetGroupControl.Name = "feetGroupControl"
        Me.feetGroupControl.Size = New System.Drawing.Size(274, 98)
        Me.feetGroupControl.TabIndex = 4
        Me.feetGroupControl.Text = "Feet"
        '
        'rgFeet
        '
        Me.rgFeet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rgFeet.Location = New System.Drawing.Point(2, 20)
        Me.rgFeet.Margin = New System.Windows.Forms.Padding(2)
        Me.rgFeet.Name = "rgFeet"
        Me.rgFeet.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgFeet.Properties.Appearance.Options.UseBackColor = True
        Me.rgFeet.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, Short), "Without feets"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "Feets for indoor installation"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(2, Short), "Feets for outdoor installation")})
        Me.rgFeet.Size = New System.Drawing.Size(270, 76)
        Me.rgFeet.TabIndex = 5
        '
        'deviceDevisionGroupControl
        '
        Me.deviceDevisionGroupControl.Controls.Add(Me.rgDeviceDevision)
        Me.deviceDevisionGroupControl.Location = New System.Drawing.Point(3, 79)
        Me.deviceDevisionGroupControl.Name = "deviceDevisionGroupControl"
        Me.deviceDevisionGroupControl.Size = New System.Drawing.Size(252, 98)
        Me.deviceDevisionGroupControl.TabIndex = 4
        Me.deviceDevisionGroupControl.Text = "Device division"
        '
        'rgDeviceDevision
        '
        Me.rgDeviceDevision.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rgDeviceDevision.Location = New System.Drawing.Point(2, 20)
        Me.rgDeviceDevision.Margin = New System.Windows.Forms.Padding(2)
        Me.rgDeviceDevision.Name = "rgDeviceDevision"
        Me.rgDeviceDevision.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgDeviceDevision.Properties.Appearance.Options.UseBackColor = True
        Me.rgDeviceDevision.Properties.Columns = 1
        Me.rgDeviceDevision.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, Short), "1P (one-piece)"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "3P (threefold)")})
        Me.rgDeviceDevision.Size = New System.Drawing.Size(248, 76)
        Me.rgDeviceDevision.TabIndex = 0
        '
        'lcgroup
        '
        Me.lcgroup.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgroup.GroupBordersVisible = False
        Me.lcgroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcHeatrecover, Me.lcimage, Me.lcOperatingSite, Me.LayoutControlItem2, Me.LayoutControlItem1, Me.LayoutControlItem3})
        Me.lcgroup.Name = "Root"
        Me.lcgroup.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.lcgroup.Size = New System.Drawing.Size(658, 180)
        Me.lcgroup.TextVisible = False
        '
        'lcHeatrecover
        '
        Me.lcHeatrecover.Control = Me.heatRecoveryGroupControl
        Me.lcHeatrecover.CustomizationFormText = "LayoutControlItem1"
        Me.lcHeatrecover.Location = New System.Drawing.Point(0, 0)
        Me.lcHeatrecover.Name = "lcHeatrecover"
        Me.lcHeatrecover.Size = New System.Drawing.Size(256, 76)
        Me.lcHeatrecover.TextSize = New System.Drawing.Size(0, 0)
        Me.lcHeatrecover.TextVisible = False
        '
        'lcimage
        '
        Me.lcimage.Control = Me.ImageGroupControl
        Me.lcimage.CustomizationFormText = "LayoutControlItem2"
        Me.lcimage.Location = New System.Drawing.Point(256, 0)
        Me.lcimage.Name = "lcimage"
        Me.lcimage.Size = New System.Drawing.Size(122, 76)
        Me.lcimage.TextSize = New System.Drawing.Size(0, 0)
        Me.lcimage.TextVisible = False
        '
        'lcOperatingSite
        '
        Me.lcOperatingSite.Control = Me.operatingSideGroupControl
        Me.lcOperatingSite.CustomizationFormText = "LayoutControlItem3"
        Me.lcOperatingSite.Location = New System.Drawing.Point(378, 0)
        Me.lcOperatingSite.Name = "lcOperatingSite"
        Me.lcOperatingSite.Size = New System.Drawing.Size(278, 76)
        Me.lcOperatingSite.TextSize = New System.Drawing.Size(0, 0)
        Me.lcOperatingSite.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.deviceDevisionGroupControl
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 76)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(256, 102)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.feetGroupControl
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(378, 76)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(278, 102)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.filterClassGroupControl
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(256, 76)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(122, 102)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'optionImageControl
        '
        Me.optionImageControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optionImageControl.HeatRecoveryType = CYSADEX.Productgroup.XCube.Data.HeatRecoveryType.Rotationswärmeübertrager
        Me.optionImageControl.Location = New System.Drawing.Point(2, 20)
        Me.optionImageControl.Name = "optionImageControl"
        Me.optionImageControl.OperatingSide = CYSADEX.Productgroup.XCube.Data.OperatingSide.Rechts
        Me.optionImageControl.Size = New System.Drawing.Size(114, 50)
        Me.optionImageControl.TabIndex = 3
        Me.optionImageControl.TabStop = False
        '
        'HeatRecoveryOperatingSideDropDownContent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcBase)
        Me.Margin = New System.Windows.Forms.Padding(1)
        Me.Name = "HeatRecoveryOperatingSideDropDownContent"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(662, 185)
        CType(Me.heatRecoveryGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.heatRecoveryGroupControl.ResumeLayout(False)
        CType(Me.heatRecoveryRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.operatingSideGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.operatingSideGroupControl.ResumeLayout(False)
        CType(Me.operatingSideRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImageGroupControl.ResumeLayout(False)
        CType(Me.lcBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcBase.ResumeLayout(False)
        CType(Me.filterClassGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.filterClassGroupControl.ResumeLayout(False)
        CType(Me.rgFilterClass.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.feetGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.feetGroupControl.ResumeLayout(False)
        CType(Me.rgFeet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.deviceDevisionGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.deviceDevisionGroupControl.ResumeLayout(False)
        CType(Me.rgDeviceDevision.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcHeatrecover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcimage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcOperatingSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents heatRecoveryGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents operatingSideGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents heatRecoveryRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents operatingSideRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents ImageGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents optionImageControl As HeatRecoveryOperatingSideImage
    Friend WithEvents lcBase As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcHeatrecover As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcimage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcOperatingSite As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rgFeet As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents rgFilterClass As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents rgDeviceDevision As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents feetGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents filterClassGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents deviceDevisionGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
End Class
