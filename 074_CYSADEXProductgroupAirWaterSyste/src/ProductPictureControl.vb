' Control whose group caption follows the application language: at load, outside the development
' environment, it subscribes to LanguageChangedMessage notifications and translates its caption,
' and each later message re-translates it. The constructor ties OnDisposing to the components
' container so the subscription is removed once, guarded by _subscribed.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms

Public Class ProductPictureControl

    Public Sub New()
        InitializeComponent()

        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        Dim disposer = New CYSADEX.Core.Forms.DisposerComponent(AddressOf OnDisposing)
        components.Add(disposer)

    End Sub

    Friend Sub SetLanguage()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        groupControl.Text = translatingService.Translate("Product picture")
    End Sub

    Private Sub OnLoadControl(sender As Object, e As EventArgs) Handles MyBase.Load
        If EnvironmentHelper.InDevelopmentEnvironment = False Then
            AddEventHandler()
            SetLanguage()
        End If
    End Sub

    ''' <summary>
    ''' True only between AddEventHandler and OnDisposing; in the development environment it stays
    ''' False, so disposal makes no service call.
    ''' </summary>
    Private _subscribed As Boolean

    Private Sub AddEventHandler()
        ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        _subscribed = True
    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        SetLanguage()
    End Sub

    Private Sub OnDisposing(ByVal disposing As Boolean)
        If _subscribed Then
            ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
            _subscribed = False
        End If
    End Sub

End Class
