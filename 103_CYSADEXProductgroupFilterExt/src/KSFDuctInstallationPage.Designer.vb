<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
Partial Class KSFDuctInstallationPage
    Inherits DuctInstallationPage

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    ' Do not modify it using the code editor.
    <Diagnostics.DebuggerStepThrough>
    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'ProductPage
        '
        Name = "ProductPage"
        Size = New Drawing.Size(490, 364)
        ResumeLayout(False)

    End Sub

End Class
