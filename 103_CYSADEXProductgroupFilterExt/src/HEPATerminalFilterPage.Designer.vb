<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HEPATerminalFilterPage
    Inherits ProductPage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
