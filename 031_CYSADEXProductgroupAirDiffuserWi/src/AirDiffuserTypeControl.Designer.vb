<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AirDiffuserTypeControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        airdiffuserTypeRadioGroup = Nothing

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.airdiffuserTypeRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.airdiffuserTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.airdiffuserTypeRadioGroup)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(263, 101)
        Me.groupControl.TabIndex = 2
        Me.groupControl.Text = "Durchlasstyp"
        '
        'airdiffuserTypeRadioGroup
        '
        Me.airdiffuserTypeRadioGroup.Location = New System.Drawing.Point(3, 18)
        Me.airdiffuserTypeRadioGroup.Name = "airdiffuserTypeRadioGroup"
        Me.airdiffuserTypeRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.airdiffuserTypeRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.airdiffuserTypeRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.airdiffuserTypeRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Dralldurchlässe"), New DevExpress.XtraEditors.Controls.RadioGroupItem(4, "Deckenluftdurchlässe"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Schlitzdurchlässe")})
        Me.airdiffuserTypeRadioGroup.Size = New System.Drawing.Size(235, 65)
        Me.airdiffuserTypeRadioGroup.TabIndex = 4
        '
        'AirDiffuserTypeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "AirDiffuserTypeControl"
        Me.Size = New System.Drawing.Size(263, 101)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        CType(Me.airdiffuserTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents airdiffuserTypeRadioGroup As DevExpress.XtraEditors.RadioGroup
End Class
