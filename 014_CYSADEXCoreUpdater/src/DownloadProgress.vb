' Shows a progress dialog for downloading updates through the shared update controller. Once
' shown, it subscribes to the controller's progress and completion events and starts the
' asynchronous download. On close it unsubscribes again. A close request during a running download
' is postponed: the close is cancelled, and a flag makes the completion handler close the form
' when the controller finishes. A successful download is validated and then applied.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Services
Imports Kjs.AppLife.Update.Controller

''' <summary>
''' A download progress dialog
''' </summary>
Public Class DownloadProgress
  Inherits DevExpress.XtraEditors.XtraForm


  ''' <summary>
  ''' Set when closing was refused because the download was still running; the completion handler
  ''' then closes the form.
  ''' </summary>
  Private _ClosePending As Boolean = False

  Public Sub New()
    InitializeComponent()
  End Sub

  Protected Overrides Sub OnLoad(ByVal e As EventArgs)
    MyBase.OnLoad(e)
    With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
      DownloadLabel.Text = .Translate("Downloading Updates ...")
      CancelLink.Text = .Translate("Cancel Download")
    End With

  End Sub

  Protected Overrides Sub OnShown(ByVal e As EventArgs)
    ' The controller is a shared singleton, so these handlers must be removed in OnClosed or it
    ' keeps calling into a closed form.
    AddHandler CYSADEXUpdateController.Instance.DownloadUpdateProgressChanged, AddressOf DownloadUpdateProgressChangedEventHandler
    AddHandler CYSADEXUpdateController.Instance.DownloadUpdateCompleted, AddressOf DownloadUpdateCompletedEventHandler
    CYSADEXUpdateController.Instance.DownloadUpdateAsync()
  End Sub

  Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
    MyBase.OnFormClosing(e)
    If CYSADEXUpdateController.Instance.IsBusy Then
      _ClosePending = True
      e.Cancel = True
    End If
  End Sub

  Protected Overrides Sub OnClosed(ByVal e As EventArgs)
    MyBase.OnClosed(e)
    ' This is a Dialog, thus the instance should never be reused.
    RemoveHandler CYSADEXUpdateController.Instance.DownloadUpdateProgressChanged, AddressOf DownloadUpdateProgressChangedEventHandler
    RemoveHandler CYSADEXUpdateController.Instance.DownloadUpdateCompleted, AddressOf DownloadUpdateCompletedEventHandler
  End Sub

  Private Sub CancelLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CancelLink.LinkClicked
    If CYSADEXUpdateController.Instance.IsBusy Then
      CYSADEXUpdateController.Instance.CancelAsync()
    End If
    System.Windows.Forms.Application.DoEvents()
    ' If the controller is still busy, OnFormClosing cancels this close and sets the pending flag,
    ' so the form actually closes in the completion handler.
    Me.Close()
  End Sub

  Private Sub DownloadUpdateProgressChangedEventHandler(ByVal sender As Object, ByVal e As DownloadUpdateProgressChangedEventArgs)
    ProgressBar.Position = e.ProgressPercentage
  End Sub

  Private Sub DownloadUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
    ProgressBar.Position = 100
    If _ClosePending OrElse e.Cancelled Then
      Me.Close()
      Return
    End If
    If e.Error IsNot Nothing Then
      XtraMessageBox.Show(Me, e.Error.Message)
      Me.Close()
      Return
    End If
    If CYSADEXUpdateController.Instance.ValidateUpdate() Then
      ' Cancelling is disabled before applying, and DoEvents lets the disabled link repaint first.
      CancelLink.Enabled = False
      System.Windows.Forms.Application.DoEvents()
      CYSADEXUpdateController.Instance.ApplyUpdate(ApplyUpdateOptions.None)
    Else
      CancelLink.Text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Cancel")
    End If
  End Sub
End Class
