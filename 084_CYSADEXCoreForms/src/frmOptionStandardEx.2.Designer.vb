Partial Class frmOptionStandardEx

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmOptionStandardEx
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(626, 266)
        Me.DoubleBuffered = True
        Me.Name = "frmOptionStandardEx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order Code Options"
        Me.ResumeLayout(False)

    End Sub

End Class
