' On load, makes the slots panel auto-size and sets the label's translated text through the
' service locator; the property exposes or replaces that panel.
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator
Imports CYSADEX.Core.Services.UI

Public Class VolumeFlowSlots

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Skipped in the development environment, where the service locator is then never called.
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        InitializeControls()

    End Sub

    Public Property VolumeFlowSlots As Panel
        Get
            Return pnlVolumeFlowSlots
        End Get
        Set(value As Panel)
            pnlVolumeFlowSlots = value
        End Set
    End Property

    Private Sub InitializeControls()

        Dim LT = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        pnlVolumeFlowSlots.AutoSize = True
        lblDurchlass.Text = LT.Translate("Air diffuser")

    End Sub

End Class
