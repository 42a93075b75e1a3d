<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class DuctInstallationPage : Inherits ProductPage

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' ProductPage
        ' 
        Name = "ProductPage"
        Size = New Size(490, 364)
        ResumeLayout(False)
    End Sub

End Class
