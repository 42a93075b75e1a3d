Namespace Controls.Vdi
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VdiControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.vdiGroupControl = New DevExpress.XtraEditors.GroupControl()
        CType(Me.vdiGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vdiGroupControl
        '
        Me.vdiGroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vdiGroupControl.Location = New System.Drawing.Point(0, 0)
        Me.vdiGroupControl.Margin = New System.Windows.Forms.Padding(7)
        Me.vdiGroupControl.Name = "vdiGroupControl"
        Me.vdiGroupControl.Size = New System.Drawing.Size(376, 361)
        Me.vdiGroupControl.TabIndex = 0
        Me.vdiGroupControl.Text = "VDI"
        '
        'VdiControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.vdiGroupControl)
        Me.Name = "VdiControl"
        Me.Size = New System.Drawing.Size(376, 361)
        CType(Me.vdiGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents vdiGroupControl As DevExpress.XtraEditors.GroupControl

End Class
End Namespace
