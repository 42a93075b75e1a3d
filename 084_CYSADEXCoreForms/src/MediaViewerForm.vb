''' <summary>
''' Shows a single image in PictureBox1, and the form closes on Escape, on Enter or through its
''' close button. On load, the close button's caption is set from the translating service, resolved
''' through the common service locator. The Image property reads and writes the picture box
''' directly. The BackColor override copies the form's background to the picture box, so both always
''' show the same colour.
''' </summary>
Friend Class MediaViewerForm

    Private Sub MediaViewerForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Or e.KeyCode = Windows.Forms.Keys.Enter Then
            Me.Close()
        End If
    End Sub

    Private Sub MediaViewerForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim TranslatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        btnClose.Text = TranslatingService.Translate("Close")
        TranslatingService = Nothing
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Public Property Image As System.Drawing.Image
        Set(value As System.Drawing.Image)
            Me.PictureBox1.Image = value
        End Set
        Get
            Return Me.PictureBox1.Image
        End Get
    End Property

    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
            Me.PictureBox1.BackColor = value
        End Set
    End Property

End Class
