' Runs update checks for the application, either blocking or asynchronous, and drives the prompts
' that follow. Both paths do nothing when updating is disabled or the shared controller is already
' busy, and both set up the proxy before checking. When an update is found, the private
' AskForUpdate shows the request dialog. It then requires HasUAC or administrator rights before
' the download progress dialog opens. Release notes come from ReleaseNotesReader and are returned
' as the inner XML of its result.
Imports CommonServiceLocator
Imports CYSADEX.Core.Services
Imports Kjs.AppLife.Update.Controller
Imports System.Security.Principal
Imports CYSADEX.Core.Forms

Public Class UpdateService
    Implements IUpdateService

#Region "Methods (IUpdateService)"

    Private Sub IUpdateService_CheckForUpdates() Implements IUpdateService.CheckForUpdates

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If Not UpdateInfo.Instance.AvoidUpdating Then
            If Not CYSADEXUpdateController.Instance.IsBusy Then

                Try
                    Dim result As Boolean
                    ' The Using block closes before the result is acted on, so the Pastime object
                    ' is disposed before any prompt or message box appears.
                    Using New Pastime(translatingService.Translate("Check for updates") & " ...", True)

                        CYSADEXUpdateController.InitializeProxy()
                        result = CYSADEXUpdateController.Instance.CheckForUpdate
                    End Using
                    If result Then

                        If AskForUpdate(CYSADEXUpdateController.Instance) Then
                            DownloadProgress.ShowDialog()
                        End If
                    Else
                        TellNoUpdates()
                    End If
                Catch ex As Exception

                    ' Any failure from the check, the prompt or the download dialog reaches the
                    ' caller wrapped, with the original kept as the inner exception.
                    Throw New UpdaterException(ex)
                End Try
            End If
        End If

    End Sub

    Private Sub IUpdateService_CheckForUpdatesAsync() Implements IUpdateService.CheckForUpdatesAsync

        If Not UpdateInfo.Instance.AvoidUpdating Then
            If Not CYSADEXUpdateController.Instance.IsBusy Then

                CYSADEXUpdateController.InitializeProxy()
                ' The handler is attached before the asynchronous check starts and detaches itself
                ' when it runs, so repeated calls do not stack handlers.
                AddHandler CYSADEXUpdateController.Instance.CheckForUpdateCompleted, AddressOf CheckForUpdateCompletedEventHandler

                CYSADEXUpdateController.Instance.CheckForUpdateAsync()
            End If
        End If

    End Sub

    Public Sub ShowReleaseNotes() Implements IUpdateService.ShowReleaseNotes

        ReleaseNotesDialog.ShowReleaseNotes()

    End Sub

    Public Function UpdatesEnabled() As Boolean Implements IUpdateService.UpdatesEnabled
        Return Not UpdateInfo.Instance.AvoidUpdating
    End Function

    Public Function GetReleaseNotesOrDefault(ByRef failed As Boolean) As String Implements IUpdateService.GetReleaseNotesOrDefault
        Dim reader As New ReleaseNotesReader
        ' The reader sets failed by reference, and the caller reads it after return to decide how
        ' to present the notes.
        Return reader.Read(failed).InnerXml
    End Function

    Public Function GetReleaseNotesOrDefault(ByVal versionInstalled As Version, ByVal versionAvailable As Version, ByRef failed As Boolean) As String Implements IUpdateService.GetReleaseNotesOrDefault
        Dim reader As New ReleaseNotesReader
        Return reader.Read(versionInstalled, versionAvailable, failed).InnerXml
    End Function

#End Region

#Region "Private Methods"

    Private Shared Sub CheckForUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As CheckForUpdateCompletedEventArgs)
        ' Detaching first means the handler runs once per started check.
        RemoveHandler CYSADEXUpdateController.Instance.CheckForUpdateCompleted, AddressOf CheckForUpdateCompletedEventHandler

        ' A cancelled check ends silently, and an error goes to the main status bar instead of
        ' being thrown.
        If Not e.Cancelled Then
            If e.Error IsNot Nothing Then
                Dim ex As New UpdaterException(e.Error)
                ServiceLocator.Current.GetInstance(Of IStatusService)().SetStatus("MainApplicationStatusBar", ex.Message & " " & e.Error.Message)
                Return
            End If
            If e.Result AndAlso AskForUpdate(CYSADEXUpdateController.Instance) Then
                DownloadProgress.ShowDialog()
            End If
        End If
    End Sub

    Private Shared Function AskForUpdate(ByVal controller As UpdateController) As Boolean
        Dim result As Boolean
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        If UpdateRequest.AskForUpdate(controller) Then
            ' The check passes when HasUAC is true or the current Windows identity is in the
            ' built-in Administrators role; otherwise it warns and returns false, so no download
            ' starts.
            If HasUAC() OrElse IsAdministrator() Then
                result = True
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(translatingService.Translate("You must have administrative privileges to run CYSADEX Setup. Please contact your system administrator."), GetCaption(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                result = False
            End If
        Else
            result = False
        End If
        Return result
    End Function

    Private Shared Sub TellNoUpdates()
        DevExpress.XtraEditors.XtraMessageBox.Show(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("There are no updates for this application available."), GetCaption(), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Shared Function GetCaption() As String
        Dim caption As String
        If UpdateInfo.Instance.TestMode Then
            caption = "FENTARIO Easy Product Finder - Test Mode"
        Else
            caption = "FENTARIO Easy Product Finder"
        End If
        Return caption
    End Function

    Private Shared Function HasUAC() As Boolean
        ' Only the major part of the OS version string is compared: "6.1.7601.65536" gives "6" and
        ' true, while "10.0.19045.0" gives "10" and false.
        Return My.Computer.Info.OSVersion.Split("."c)(0) = "6"
    End Function

    Private Shared Function IsAdministrator() As Boolean
        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Return New WindowsPrincipal(identity).IsInRole(WindowsBuiltInRole.Administrator)
    End Function

#End Region

End Class
