<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterMediaPage
    Inherits ProductPage

    'Needed by Windows Form-Designer.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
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
