' A DevExpress user control showing a translated caption on its media group box. The caption is
' set when the control is built and again on each language-change notification. A dynamic-painting
' request from the media viewer is passed on to this control's own subscribers.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports NLog

Public Class MediaControlPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(MediaControlPanel).FullName)
    Private Shared ReadOnly LogType As String = GetType(MediaControlPanel).Name

    Public Event DynamicPaintingRequired(ByVal sender As Object, ByVal e As DynamicPaintingRequiredEventArgs)

    Private myRessourcesDisposed As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' In the development environment the constructor stops here, so no services are resolved,
        ' no caption is translated and no language subscription is made.
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        SetTranslatedTexts()

        ' Subscribe on language changes.
        Dim myNotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' Without a registered notification service, the caption is translated once and never
        ' updated.
        If myNotificationService IsNot Nothing Then _
            myNotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        SetTranslatedTexts()
    End Sub

    Private Sub SetTranslatedTexts()
        If EnvironmentHelper.InDevelopmentEnvironment Then Return

        Dim myTranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        grpMediaGroup.Text = myTranslatingService.Translate("Application/Photo/Video")
    End Sub

#Region "Event Handling"

    Private Sub MediaViewer_DynamicPaintingRequired(sender As Object, e As DynamicPaintingRequiredEventArgs)
        ' Subscribers see the panel as sender, but receive the viewer's event args unchanged.
        RaiseEvent DynamicPaintingRequired(Me, e)
    End Sub

#End Region

End Class
