<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class UCADuctInstallationPage
    Inherits CYSADEX.Productgroup.FilterExt.DuctInstallationPage

    'Erforderlich für den Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'ProductPage
        '
        Name = "ProductPage"
        Size = New Size(490, 364)
        ResumeLayout(False)

    End Sub

End Class
