' Builds and shows a modal prompt asking whether to install an available update. The shared
' AskForUpdate creates the form, calls Initialize with the update controller, shows it over the
' active form and returns true only when the user closes it with OK. Initialize sets the captions
' through the translating service and shows the installed and available versions. It also loads
' the release notes for the range between those versions from the update service, switching the
' icon when the notes report a failure.
Imports CommonServiceLocator
Imports CYSADEX.Core.Services
Imports Kjs.AppLife.Update.Controller

<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Public Class UpdateRequest

#Region "Methods"

    Private Sub Initialize(ByVal controller As UpdateController)
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim versionInstalled As Version = controller.Version
        ' This value is shown as the available version whenever the controller has no current
        ' update.
        Dim versionAvailable As New Version(9, 9, 9, 9)

        If controller.CurrentUpdate IsNot Nothing Then
            versionAvailable = controller.CurrentUpdate.Version
        End If

        If UpdateInfo.Instance.TestMode Then
            Me.Text = "FENTARIO Easy Product Finder - Test Mode"
        Else
            Me.Text = "FENTARIO Easy Product Finder"
        End If
        MessageLabel.Text = translatingService.Translate("AutoUpdateMsg")
        InstalledVersionCaptionLabel.Text = translatingService.Translate("Installed version:")
        InstalledVersionContentLabel.Text = versionInstalled.ToString
        AvailableVersionCaptionLabel.Text = translatingService.Translate("Available version:")
        AvailableVersionContentLabel.Text = versionAvailable.ToString
        OKButton.Text = translatingService.Translate("OK")
        CancelButton1.Text = translatingService.Translate("Cancel")
        Dim reader As IUpdateService = ServiceLocator.Current.GetInstance(Of IUpdateService)()
        Dim isRecentError As Boolean = False

        ' isRecentError is filled by reference inside this call, so it can only be read
        ' afterwards; the icon choice below depends on it.
        ReleaseNotes.HtmlText = reader.GetReleaseNotesOrDefault(versionInstalled, versionAvailable, isRecentError)
        PictureBox1.Image = If(isRecentError, My.Resources._error, My.Resources.info)
    End Sub

#End Region

#Region "Static Methods"

    Public Shared Function AskForUpdate(ByVal controller As UpdateController) As Boolean
        Dim result As Boolean

        Using dlg As New UpdateRequest()
            dlg.Initialize(controller)
            result = dlg.ShowDialog(Form.ActiveForm) = DialogResult.OK
        End Using
        Return result
    End Function

#End Region

End Class
