<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirOutletTypeControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.airOutletTypeRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.airOutletTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.airOutletTypeRadioGroup)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(251, 166)
        Me.groupControl.TabIndex = 2
        Me.groupControl.Text = "Air outlet"
        '
        'airOutletTypeRadioGroup
        '
        Me.airOutletTypeRadioGroup.Location = New System.Drawing.Point(6, 30)
        Me.airOutletTypeRadioGroup.Name = "airOutletTypeRadioGroup"
        Me.airOutletTypeRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.airOutletTypeRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.airOutletTypeRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.airOutletTypeRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Linear"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Radial"), New DevExpress.XtraEditors.Controls.RadioGroupItem(3, "Four-sided")})
        Me.airOutletTypeRadioGroup.Size = New System.Drawing.Size(198, 96)
        Me.airOutletTypeRadioGroup.TabIndex = 4
        '
        'AirOutletTypeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "AirOutletTypeControl"
        Me.Size = New System.Drawing.Size(251, 166)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        CType(Me.airOutletTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents airOutletTypeRadioGroup As DevExpress.XtraEditors.RadioGroup
End Class
