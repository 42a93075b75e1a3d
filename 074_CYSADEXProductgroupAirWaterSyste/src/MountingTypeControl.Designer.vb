<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MountingTypeControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.mountingTypeRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.mountingTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.mountingTypeRadioGroup)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(251, 166)
        Me.groupControl.TabIndex = 2
        Me.groupControl.Text = "Einbau"
        '
        'mountingTypeRadioGroup
        '
        Me.mountingTypeRadioGroup.Location = New System.Drawing.Point(6, 30)
        Me.mountingTypeRadioGroup.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.mountingTypeRadioGroup.Name = "mountingTypeRadioGroup"
        Me.mountingTypeRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.mountingTypeRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.mountingTypeRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.mountingTypeRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Deckenbündig"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Freihängend", False)})
        Me.mountingTypeRadioGroup.Size = New System.Drawing.Size(198, 66)
        Me.mountingTypeRadioGroup.TabIndex = 4
        '
        'MountingTypeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "MountingTypeControl"
        Me.Size = New System.Drawing.Size(251, 166)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        CType(Me.mountingTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents mountingTypeRadioGroup As DevExpress.XtraEditors.RadioGroup
End Class
