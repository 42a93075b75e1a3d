' Shows the release notes in a modal dialog. The update service supplies the HTML and sets a
' failure flag, which picks the error or info icon. The header joins a fixed title with the
' translated "Release Notes" caption.
Imports CYSADEX.Core.Services
Imports CommonServiceLocator

Public Class ReleaseNotesDialog
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Sub ShowReleaseNotes()
        Using dialog As New ReleaseNotesDialog
            dialog.Initialize()
            dialog.ShowDialog(Form.ActiveForm)
        End Using
    End Sub

    Private Sub Initialize()
        Dim failed As Boolean = False

        Dim svc = ServiceLocator.Current.GetInstance(Of IUpdateService)
        Me.ReleaseNotes.HtmlText = svc.GetReleaseNotesOrDefault(failed)
        ' The failure flag set by the call above chooses the icon.
        Me.PictureBox1.Image = If(failed, My.Resources._error, My.Resources.info)
        Me.InstalledVersionContentLabel.Text =
            "FENTARIO Easy Product Finder" &
            vbNewLine &
            ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Release Notes")
    End Sub
End Class
