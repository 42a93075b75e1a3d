<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SIFDuctInstallationPage

    '''<summary>
    '''Required designer variable.
    '''</summary>
    Private components As System.ComponentModel.IContainer

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ProductPage
        '
        Me.Name = "ProductPage"
        Me.Size = New System.Drawing.Size(490, 364)
        Me.ResumeLayout(False)

    End Sub

End Class
