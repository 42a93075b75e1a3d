Imports DevExpress.XtraEditors

Partial Class ZoomCeiling
    Inherits XtraForm

    Private pbtClose As SimpleButton
    Private picRoom As PictureEdit

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        ' 
        ' ZoomCeiling
        ' 
        Me.ClientSize = New System.Drawing.Size(291, 276)
        Me.Name = "ZoomCeiling"
        Me.ResumeLayout(False)

    End Sub

End Class
