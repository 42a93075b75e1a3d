<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCubeAirControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.layoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.summerAirPropertiesControl = New CYSADEX.Productgroup.XCube.AirPropertiesControl()
        Me.winterAirPropertiesControl = New CYSADEX.Productgroup.XCube.AirPropertiesControl()
        Me.layoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.winterLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.winterLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.summerLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.summerLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.emptySpaceItem = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutControl.SuspendLayout()
        CType(Me.layoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.winterLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.winterLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.summerLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.summerLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.emptySpaceItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'layoutControl
        '
        Me.layoutControl.AllowCustomizationMenu = False
        Me.layoutControl.Controls.Add(Me.summerAirPropertiesControl)
        Me.layoutControl.Controls.Add(Me.winterAirPropertiesControl)
        Me.layoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutControl.Location = New System.Drawing.Point(0, 0)
        Me.layoutControl.Name = "layoutControl"
        Me.layoutControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-1246, 447, 250, 350)
        Me.layoutControl.OptionsView.UseSkinIndents = False
        Me.layoutControl.Root = Me.layoutControlGroup
        Me.layoutControl.Size = New System.Drawing.Size(739, 204)
        Me.layoutControl.TabIndex = 0
        Me.layoutControl.Text = "LayoutControl1"
        '
        'summerAirPropertiesControl
        '
        Me.summerAirPropertiesControl.Location = New System.Drawing.Point(8, 124)
        Me.summerAirPropertiesControl.MinimumSize = New System.Drawing.Size(400, 50)
        Me.summerAirPropertiesControl.Name = "summerAirPropertiesControl"
        Me.summerAirPropertiesControl.Size = New System.Drawing.Size(401, 57)
        Me.summerAirPropertiesControl.TabIndex = 0
        Me.summerAirPropertiesControl.XCubeData = Nothing
        '
        'winterAirPropertiesControl
        '
        Me.winterAirPropertiesControl.Location = New System.Drawing.Point(8, 27)
        Me.winterAirPropertiesControl.MinimumSize = New System.Drawing.Size(400, 50)
        Me.winterAirPropertiesControl.Name = "winterAirPropertiesControl"
        Me.winterAirPropertiesControl.Size = New System.Drawing.Size(416, 62)
        Me.winterAirPropertiesControl.TabIndex = 0
        Me.winterAirPropertiesControl.XCubeData = Nothing
        '
        'layoutControlGroup
        '
        Me.layoutControlGroup.CustomizationFormText = "LayoutControlGroup1"
        Me.layoutControlGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.layoutControlGroup.GroupBordersVisible = False
        Me.layoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.winterLayoutControlGroup, Me.summerLayoutControlGroup, Me.emptySpaceItem})
        Me.layoutControlGroup.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlGroup.Name = "Root"
        Me.layoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.layoutControlGroup.Size = New System.Drawing.Size(739, 204)
        Me.layoutControlGroup.Text = "Root"
        Me.layoutControlGroup.TextVisible = False
        '
        'winterLayoutControlGroup
        '
        Me.winterLayoutControlGroup.CustomizationFormText = "Winter"
        Me.winterLayoutControlGroup.ExpandButtonVisible = True
        Me.winterLayoutControlGroup.ExpandOnDoubleClick = True
        Me.winterLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.winterLayoutControlItem, Me.EmptySpaceItem1})
        Me.winterLayoutControlGroup.Location = New System.Drawing.Point(0, 0)
        Me.winterLayoutControlGroup.Name = "winterLayoutControlGroup"
        Me.winterLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.winterLayoutControlGroup.Size = New System.Drawing.Size(739, 97)
        Me.winterLayoutControlGroup.Text = "Winter"
        '
        'winterLayoutControlItem
        '
        Me.winterLayoutControlItem.Control = Me.winterAirPropertiesControl
        Me.winterLayoutControlItem.CustomizationFormText = "LayoutControlItem1"
        Me.winterLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.winterLayoutControlItem.MaxSize = New System.Drawing.Size(0, 72)
        Me.winterLayoutControlItem.MinSize = New System.Drawing.Size(410, 72)
        Me.winterLayoutControlItem.Name = "winterLayoutControlItem"
        Me.winterLayoutControlItem.Size = New System.Drawing.Size(426, 72)
        Me.winterLayoutControlItem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.winterLayoutControlItem.Text = "winterLayoutControlItem"
        Me.winterLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.winterLayoutControlItem.TextToControlDistance = 0
        Me.winterLayoutControlItem.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(426, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(0, 72)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 72)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(307, 72)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'summerLayoutControlGroup
        '
        Me.summerLayoutControlGroup.CustomizationFormText = "Sommer"
        Me.summerLayoutControlGroup.ExpandButtonVisible = True
        Me.summerLayoutControlGroup.ExpandOnDoubleClick = True
        Me.summerLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.summerLayoutControlItem, Me.EmptySpaceItem2})
        Me.summerLayoutControlGroup.Location = New System.Drawing.Point(0, 97)
        Me.summerLayoutControlGroup.Name = "summerLayoutControlGroup"
        Me.summerLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.summerLayoutControlGroup.Size = New System.Drawing.Size(739, 92)
        Me.summerLayoutControlGroup.Text = "Sommer"
        '
        'summerLayoutControlItem
        '
        Me.summerLayoutControlItem.Control = Me.summerAirPropertiesControl
        Me.summerLayoutControlItem.CustomizationFormText = "LayoutControlItem"
        Me.summerLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.summerLayoutControlItem.MaxSize = New System.Drawing.Size(0, 67)
        Me.summerLayoutControlItem.MinSize = New System.Drawing.Size(410, 67)
        Me.summerLayoutControlItem.Name = "summerLayoutControlItem"
        Me.summerLayoutControlItem.Size = New System.Drawing.Size(411, 67)
        Me.summerLayoutControlItem.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.summerLayoutControlItem.Text = "summerLayoutControlItem"
        Me.summerLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.summerLayoutControlItem.TextToControlDistance = 0
        Me.summerLayoutControlItem.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(411, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(0, 67)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 67)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(322, 67)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'emptySpaceItem
        '
        Me.emptySpaceItem.AllowHotTrack = False
        Me.emptySpaceItem.CustomizationFormText = "emptySpaceItem"
        Me.emptySpaceItem.Location = New System.Drawing.Point(0, 189)
        Me.emptySpaceItem.Name = "emptySpaceItem"
        Me.emptySpaceItem.Size = New System.Drawing.Size(739, 15)
        Me.emptySpaceItem.Text = "emptySpaceItem"
        Me.emptySpaceItem.TextSize = New System.Drawing.Size(0, 0)
        '
        'XCubeAirControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.layoutControl)
        Me.Name = "XCubeAirControl"
        Me.Size = New System.Drawing.Size(739, 204)
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutControl.ResumeLayout(False)
        CType(Me.layoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.winterLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.winterLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.summerLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.summerLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.emptySpaceItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents layoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents summerAirPropertiesControl As CYSADEX.Productgroup.XCube.AirPropertiesControl
    Friend WithEvents winterAirPropertiesControl As CYSADEX.Productgroup.XCube.AirPropertiesControl
    Friend WithEvents layoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents winterLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents winterLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents summerLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents summerLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents emptySpaceItem As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem

End Class
