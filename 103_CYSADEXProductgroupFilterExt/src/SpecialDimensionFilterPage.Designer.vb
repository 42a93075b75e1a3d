<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.ComponentModel.ToolboxItem(False)>
Partial Class SpecialDimensionFilterPage
    ''' <summary> 
    ''' Erforderliche Designervariable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'SpecialDimensionFilterPage
        '
        Me.Name = "SpecialDimensionFilterPage"
        Me.Size = New System.Drawing.Size(490, 364)
        Me.ResumeLayout(False)

    End Sub

End Class
