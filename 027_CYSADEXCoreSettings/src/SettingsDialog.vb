' Builds a settings dialog with one tab page for each settings controller that has a control,
' using services taken from the service locator. It translates every tab title, controller and
' button text. OK saves through the settings service and then closes, while Cancel only closes.
' Every close, OK included, calls Reload on the settings service.
#Region "Imports"

Imports System.Windows.Forms
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports CommonServiceLocator
Imports CYSADEX.Core

#End Region ' Imports

Public Class SettingsDialog
#Region "Private Fields"
    ' ReSharper disable once UnusedMember.Local
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SettingsService).FullName)
    Private Shared ReadOnly LogTypeName As String = "SettingsService"

    ' ReSharper disable once InconsistentNaming
    Private _SettingsService As ISettingsService
    ' ReSharper disable once InconsistentNaming
    Private _NotificationService As INotificationService
    ' ReSharper disable once InconsistentNaming
    Private _TranslatingService As ITranslatingService
#End Region ' Private Fields

#Region "Constructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        _TranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Controllers with no SettingsControl get no tab, and tabs appear in the order the service
        ' enumerates its controllers.
        For Each SettingsController As ISettingsController In _SettingsService.SettingsControllers
            If SettingsController.SettingsControl IsNot Nothing Then
                Dim Page As DevExpress.XtraTab.XtraTabPage = tbcSettingPanels.TabPages.Add()
                Page.Text = _TranslatingService.Translate(SettingsController.SettingsTitle)
                Page.Controls.Add(SettingsController.SettingsControl)
                ' Fill docking makes the control take up the whole page.
                SettingsController.SettingsControl.Dock = DockStyle.Fill
            End If
        Next

        ' The handler is run by hand so texts are translated straight after construction; the real
        ' Load event runs it again. Passing Nothing works because the handler never reads its
        ' arguments.
        SettingsDialog_Load(Nothing, Nothing)
    End Sub
#End Region

#Region "Form events"
    Private Sub SettingsDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each SettingsController As ISettingsController In _SettingsService.SettingsControllers
            ' This is the same filter the constructor uses, so only controllers that own a tab are
            ' translated.
            If SettingsController.SettingsControl IsNot Nothing Then
                SettingsController.Translate(_TranslatingService)
            End If
        Next

        Text = _TranslatingService.Translate("Settings")
        btnOk.Text = _TranslatingService.Translate("OK")
        btnCancel.Text = _TranslatingService.Translate("Cancel")
    End Sub

    Private Sub Me_Close(sender As Object, e As EventArgs) Handles Me.FormClosed
        ' On the OK path this Reload comes after Save, because btnOk_Click saves before it calls
        ' Close.
        _SettingsService.Reload()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        _SettingsService.Save()
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' No need to do something. Normal closing of the form will discard all changes
        Close()
    End Sub

#End Region ' Form events

End Class
