' Commissioning sub-panel of the XAir control wizard. After the designer builds its controls, the
' constructor attaches this class's handlers to the value events of two unbound sources.
' OnLanguageChanged resets the captions of the commissioning group and its two zone-control items
' using the translating service passed to it.
#Region "Imports"

Imports CYSADEX.Core
Imports CommonServiceLocator
Imports CYSADEX.Presentation.Product

#End Region

Public Class CommissioningPanel : Inherits AbstractXAirControlWizardSubPanel


    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler UnboundSource1.ValueNeeded, AddressOf Me.UnboundSource1_ValueNeeded
        AddHandler UnboundSource1.ValuePushed, AddressOf Me.UnboundSource1_ValuePushed
        AddHandler UnboundSource2.ValueNeeded, AddressOf Me.UnboundSource2_ValueNeeded
        AddHandler UnboundSource2.ValuePushed, AddressOf Me.UnboundSource2_ValuePushed
    End Sub

#Region "Language"

    Public Sub OnLanguageChanged(ByVal message As LanguageChangedMessage, ByVal service As ITranslatingService)

        ' Each resource key is built from the control's Name, so a control named lcgCommissioning
        ' looks up XAir_lcgCommissioning_Text; renaming a control changes the key it translates.
        lcgCommissioning.Text = service.Translate("XAir_" + lcgCommissioning.Name + "_Text")
        lciSelfSufficientZoneControl.Text = service.Translate("XAir_" + lciSelfSufficientZoneControl.Name + "_Text")
        lciMultiZoneControl.Text = service.Translate("XAir_" + lciMultiZoneControl.Name + "_Text")

    End Sub

    ''' <summary>
    ''' Fetches the translating service from the global service locator on every call, whereas
    ''' OnLanguageChanged uses the service it is given.
    ''' </summary>
    Private Function Translate(ByVal _s As String) As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(_s)
    End Function

#End Region

    Public Sub UnboundSource1_ValueNeeded(ByVal sender As Object, ByVal e As DevExpress.Data.UnboundSourceValueNeededEventArgs)

    End Sub

    Public Sub UnboundSource1_ValuePushed(ByVal sender As Object, ByVal e As DevExpress.Data.UnboundSourceValuePushedEventArgs)

    End Sub

    Public Sub UnboundSource2_ValueNeeded(ByVal sender As Object, ByVal e As DevExpress.Data.UnboundSourceValueNeededEventArgs)

    End Sub

    Public Sub UnboundSource2_ValuePushed(ByVal sender As Object, ByVal e As DevExpress.Data.UnboundSourceValuePushedEventArgs)

    End Sub

End Class
