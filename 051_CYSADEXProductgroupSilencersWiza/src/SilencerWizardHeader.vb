Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator

Public Class SilencerWizardHeader

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetTranslatedTexts()

    End Sub

    Private Sub SetTranslatedTexts()
        ' Outside the development environment the designer texts are replaced by translations, so
        ' the service locator is only queried at run time.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            grpHeadline.Text = translationService.Translate("Wizard")
            lblHeadline.Text = translationService.Translate("Attenuators Wizard")
        End If

    End Sub

End Class
