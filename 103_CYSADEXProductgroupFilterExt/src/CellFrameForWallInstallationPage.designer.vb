<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Partial Class CellFrameForWallInstallationPage
  Inherits ProductPage

  'Component Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Component Designer
  'It can be modified using the Component Designer.  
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
