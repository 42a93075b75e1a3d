<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SilencerWizardHeader
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.grpHeadline = New DevExpress.XtraEditors.GroupControl()
        Me.lcHeader = New DevExpress.XtraLayout.LayoutControl()
        Me.lblHeadline = New DevExpress.XtraEditors.LabelControl()
        Me.lcgrpHeader = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciHeadline = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpHeadline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeadline.SuspendLayout()
        CType(Me.lcHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcHeader.SuspendLayout()
        CType(Me.lcgrpHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHeadline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpHeadline
        '
        Me.grpHeadline.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpHeadline.Controls.Add(Me.lcHeader)
        Me.grpHeadline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHeadline.Location = New System.Drawing.Point(0, 0)
        Me.grpHeadline.Margin = New System.Windows.Forms.Padding(0)
        Me.grpHeadline.Name = "grpHeadline"
        Me.grpHeadline.Padding = New System.Windows.Forms.Padding(2)
        Me.grpHeadline.Size = New System.Drawing.Size(634, 73)
        Me.grpHeadline.TabIndex = 10
        Me.grpHeadline.Text = "Wizard"
        '
        'lcHeader
        '
        Me.lcHeader.Controls.Add(Me.lblHeadline)
        Me.lcHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcHeader.Location = New System.Drawing.Point(4, 23)
        Me.lcHeader.Name = "lcHeader"
        Me.lcHeader.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(500, 171, 250, 350)
        Me.lcHeader.Root = Me.lcgrpHeader
        Me.lcHeader.Size = New System.Drawing.Size(626, 46)
        Me.lcHeader.TabIndex = 8
        Me.lcHeader.Text = "LayoutControl1"
        '
        'lblHeadline
        '
        Me.lblHeadline.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblHeadline.Location = New System.Drawing.Point(8, 2)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(610, 42)
        Me.lblHeadline.StyleController = Me.lcHeader
        Me.lblHeadline.TabIndex = 7
        Me.lblHeadline.Text = "Attenuators Wizard"
        '
        'lcgrpHeader
        '
        Me.lcgrpHeader.CustomizationFormText = "lcgHeader"
        Me.lcgrpHeader.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpHeader.GroupBordersVisible = False
        Me.lcgrpHeader.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciHeadline})
        Me.lcgrpHeader.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpHeader.Name = "lcgrpHeader"
        Me.lcgrpHeader.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 0, 0)
        Me.lcgrpHeader.Size = New System.Drawing.Size(626, 46)
        Me.lcgrpHeader.Text = "lcgrpHeader"
        Me.lcgrpHeader.TextVisible = False
        '
        'lciHeadline
        '
        Me.lciHeadline.Control = Me.lblHeadline
        Me.lciHeadline.CustomizationFormText = "lciHeadline"
        Me.lciHeadline.Location = New System.Drawing.Point(0, 0)
        Me.lciHeadline.MinSize = New System.Drawing.Size(139, 23)
        Me.lciHeadline.Name = "lciHeadline"
        Me.lciHeadline.Size = New System.Drawing.Size(614, 46)
        Me.lciHeadline.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciHeadline.Text = "lciHeadline"
        Me.lciHeadline.TextSize = New System.Drawing.Size(0, 0)
        Me.lciHeadline.TextToControlDistance = 0
        Me.lciHeadline.TextVisible = False
        '
        'SilencerWizardHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpHeadline)
        Me.Name = "SilencerWizardHeader"
        Me.Size = New System.Drawing.Size(634, 73)
        CType(Me.grpHeadline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeadline.ResumeLayout(False)
        CType(Me.lcHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcHeader.ResumeLayout(False)
        CType(Me.lcgrpHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHeadline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpHeadline As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcHeader As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lblHeadline As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcgrpHeader As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciHeadline As DevExpress.XtraLayout.LayoutControlItem
End Class
