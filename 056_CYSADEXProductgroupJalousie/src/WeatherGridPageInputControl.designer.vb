<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WeatherGridPageInputControl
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.grCtrlInput = New DevExpress.XtraEditors.GroupControl()
        Me.jalousieInputControl = New CYSADEX.Productgroup.Jalousie.WeatherGridInputControl()
        Me.rangeLayoutControlGroup = New DevExpress.XtraEditors.GroupControl()
        Me.rangeInputControl = New CYSADEX.Productgroup.Jalousie.RangeInputControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grCtrlInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grCtrlInput.SuspendLayout()
        CType(Me.rangeLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.rangeLayoutControlGroup.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.grCtrlInput)
        Me.LayoutControl1.Controls.Add(Me.rangeLayoutControlGroup)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1308, 145, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(706, 310)
        Me.LayoutControl1.TabIndex = 9
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'grCtrlInput
        '
        Me.grCtrlInput.Controls.Add(Me.jalousieInputControl)
        Me.grCtrlInput.Location = New System.Drawing.Point(2, 2)
        Me.grCtrlInput.Name = "grCtrlInput"
        Me.grCtrlInput.Size = New System.Drawing.Size(702, 129)
        Me.grCtrlInput.TabIndex = 10
        Me.grCtrlInput.Text = "input"
        '
        'jalousieInputControl
        '
        Me.jalousieInputControl.ConstructionTypes = Nothing
        Me.jalousieInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.jalousieInputControl.GridController = Nothing
        Me.jalousieInputControl.JalousieData = Nothing
        Me.jalousieInputControl.Location = New System.Drawing.Point(2, 21)
        Me.jalousieInputControl.Margin = New System.Windows.Forms.Padding(4)
        Me.jalousieInputControl.MaximumSize = New System.Drawing.Size(850, 95)
        Me.jalousieInputControl.MinimumSize = New System.Drawing.Size(600, 0)
        Me.jalousieInputControl.Name = "jalousieInputControl"
        Me.jalousieInputControl.Size = New System.Drawing.Size(698, 95)
        Me.jalousieInputControl.TabIndex = 1
        '
        'rangeLayoutControlGroup
        '
        Me.rangeLayoutControlGroup.Controls.Add(Me.rangeInputControl)
        Me.rangeLayoutControlGroup.Location = New System.Drawing.Point(2, 135)
        Me.rangeLayoutControlGroup.MinimumSize = New System.Drawing.Size(650, 0)
        Me.rangeLayoutControlGroup.Name = "rangeLayoutControlGroup"
        Me.rangeLayoutControlGroup.Size = New System.Drawing.Size(702, 173)
        Me.rangeLayoutControlGroup.TabIndex = 4
        Me.rangeLayoutControlGroup.Text = "rangeLayoutControlGroup"
        '
        'rangeInputControl
        '
        Me.rangeInputControl.AutoScroll = True
        Me.rangeInputControl.AutoSize = True
        Me.rangeInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rangeInputControl.GridController = Nothing
        Me.rangeInputControl.JalousieData = Nothing
        Me.rangeInputControl.Location = New System.Drawing.Point(2, 21)
        Me.rangeInputControl.Margin = New System.Windows.Forms.Padding(4)
        Me.rangeInputControl.MinimumSize = New System.Drawing.Size(400, 105)
        Me.rangeInputControl.Name = "rangeInputControl"
        Me.rangeInputControl.Size = New System.Drawing.Size(698, 150)
        Me.rangeInputControl.TabIndex = 0
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceItemCaption.BorderColor = System.Drawing.Color.Green
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseBorderColor = True
        Me.LayoutControlGroup1.BestFitWeight = 650
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(706, 310)
        Me.LayoutControlGroup1.Text = "Root"
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.rangeLayoutControlGroup
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 133)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(706, 177)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grCtrlInput
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(706, 133)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'WeatherGridPageInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "WeatherGridPageInputControl"
        Me.Size = New System.Drawing.Size(706, 310)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grCtrlInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grCtrlInput.ResumeLayout(False)
        CType(Me.rangeLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.rangeLayoutControlGroup.ResumeLayout(False)
        Me.rangeLayoutControlGroup.PerformLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rangeInputControl As RangeInputControl
    Friend WithEvents jalousieInputControl As WeatherGridInputControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grCtrlInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents rangeLayoutControlGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
End Class
