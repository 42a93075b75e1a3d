<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HEPAFilterPage

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "ProductPage"
        Me.Size = New System.Drawing.Size(490, 364)
        Me.ResumeLayout(False)
    End Sub

End Class
