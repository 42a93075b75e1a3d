<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GalleryPanel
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
        Me.flpGallery = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'flpGallery
        '
        Me.flpGallery.BackColor = System.Drawing.Color.Transparent
        Me.flpGallery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpGallery.Location = New System.Drawing.Point(0, 0)
        Me.flpGallery.Name = "flpGallery"
        Me.flpGallery.Size = New System.Drawing.Size(150, 150)
        Me.flpGallery.TabIndex = 1
        '
        'GalleryPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.flpGallery)
        Me.Name = "GalleryPanel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpGallery As System.Windows.Forms.FlowLayoutPanel

End Class
