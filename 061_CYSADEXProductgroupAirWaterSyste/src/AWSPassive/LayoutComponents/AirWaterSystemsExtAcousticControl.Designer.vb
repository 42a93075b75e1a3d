Namespace AWSPassive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirWaterSystemsExtAcousticControl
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.grpAcousticData = New DevExpress.XtraEditors.GroupControl()
        Me.lblAcousticData = New DevExpress.XtraEditors.LabelControl()
        CType(Me.grpAcousticData, ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAcousticData.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAcousticData
        '
        Me.grpAcousticData.Controls.Add(Me.lblAcousticData)
        Me.grpAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAcousticData.Location = New System.Drawing.Point(0, 0)
        Me.grpAcousticData.Name = "grpAcousticData"
        Me.grpAcousticData.Size = New System.Drawing.Size(270, 242)
        Me.grpAcousticData.TabIndex = 1
        Me.grpAcousticData.Text = "Aerodynamic data"
        '
        'lblAcousticData
        '
        Me.lblAcousticData.Location = New System.Drawing.Point(5, 36)
        Me.lblAcousticData.Name = "lblAcousticData"
        Me.lblAcousticData.Size = New System.Drawing.Size(195, 13)
        Me.lblAcousticData.TabIndex = 1
        Me.lblAcousticData.Text = "This product has no aerodynamical data!"
        Me.lblAcousticData.Visible = False
        '
        'AirWaterSystemsExtAcousticControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpAcousticData)
        Me.Name = "AirWaterSystemsExtAcousticControl"
        Me.Size = New System.Drawing.Size(270, 242)
        CType(Me.grpAcousticData, ComponentModel.ISupportInitialize).EndInit()
        Me.grpAcousticData.ResumeLayout(False)
        Me.grpAcousticData.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpAcousticData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblAcousticData As DevExpress.XtraEditors.LabelControl
End Class

End Namespace
