<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HumidifierDropDownDownContent
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(disposing As Boolean)

        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        Me.RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Der Designer benötigt ihn
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur wird vom Windows Form-Designer benötigt.
    'Sie kann mit dem Windows Form-Designer modifiziert werden.  
    'Die Bearbeitung mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HumidifierPanel = New CYSADEX.Productgroup.XCube.PanelHumidifier()
        Me.SuspendLayout()
        '
        'HumidifierPanel
        '
        Me.HumidifierPanel.AutoSize = True
        Me.HumidifierPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.HumidifierPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HumidifierPanel.Location = New System.Drawing.Point(3, 0)
        Me.HumidifierPanel.Name = "HumidifierPanel"
        Me.HumidifierPanel.Size = New System.Drawing.Size(444, 191)
        Me.HumidifierPanel.TabIndex = 0
        Me.HumidifierPanel.XCubeData = Nothing
        '
        'HumidifierDropDownDownContent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.HumidifierPanel)
        Me.Name = "HumidifierDropDownDownContent"
        Me.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Size = New System.Drawing.Size(450, 194)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HumidifierPanel As PanelHumidifier
End Class
