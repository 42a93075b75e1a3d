Partial Class frmOptionStandardEx

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        SuspendLayout()
        AutoScroll = True
        ClientSize = New Size(626, 266)
        DoubleBuffered = True

        Name = "frmOptionStandardEx"
        StartPosition = FormStartPosition.CenterParent
        Text = "Order Code Options"
        ResumeLayout(False)
    End Sub
End Class
