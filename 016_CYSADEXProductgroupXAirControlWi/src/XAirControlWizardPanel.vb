' Builds a wizard with tab pages that host the BordingPanel, ZonesAreasPanel and OverviewPanel
' sub-panels, and hands one shared binding object to all of them. Assigning BindingData passes the
' same object to each sub-panel, has ZonesAreasPanel create its accessories, and then rebuilds the
' binding source and the boarding tree. Language-change messages retranslate the tab captions and
' are forwarded to each sub-panel. Switching to the tab that holds the OverviewPanel recalculates
' the overview.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Business.Product.Interfaces
Imports CYSADEX.Core.UserInterface.Data.CSV
Imports CYSADEX.Core.Settings.SettingsManagement
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.LabControl
Imports System.Windows.Forms
Imports CommonServiceLocator
Public Class XAirControlWizardPanel
    Inherits AbstractXAirControlWizardSubPanel
    Implements CYSADEX.Core.Forms.Controls.ContentPanels.IRecycledControl


#Region "Privates"

    Private _BindingData As CYSADEX.Productgroup.XAirControl.Wizards.Data.XAirControlWizardDataBinding
    Private _BindingSource As BindingSource
    Private _MarketArea As String = ""

#End Region

#Region "Overrides / Properties"


    Public Overrides Property BindingData() As CYSADEX.Productgroup.XAirControl.Wizards.Data.XAirControlWizardDataBinding
        Get
            Return _BindingData
        End Get
        Set(ByVal value As Data.XAirControlWizardDataBinding)
            ' The value must not be Nothing, because Equals is called on it; assigning the object
            ' already held does nothing.
            If Not value.Equals(_BindingData) Then
                _BindingData = value
                BordingPanel.BindingData = value
                ZonesAreasPanel.BindingData = value
                ' Runs only after ZonesAreasPanel has received the new binding object.
                ZonesAreasPanel.CreateAccessories()
                OverviewPanel.BindingData = value
                InitializeDatabinding()
            End If
        End Set
    End Property

    Public Overrides Sub InitializeDatabinding()
        ' Clears this control's own bindings before a fresh BindingSource is made for the current
        ' _BindingData.
        MyBase.DataBindings.Clear()
        _BindingSource = New BindingSource
        _BindingSource.DataSource = _BindingData

        ' _bChangeZone stays True only while InitTreeList runs and is reset to False right after
        ' it.
        ZonesAreasPanel._bChangeZone = True
        BordingPanel.InitTreeList(False)
        ZonesAreasPanel._bChangeZone = False

    End Sub

#End Region

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim _NotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' Subscriptions are made only if the service resolves; the captions below are still
        ' translated once either way.
        If _NotificationService IsNot Nothing Then
            _NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            _NotificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged)
        End If

        ' Sets the initial captions at construction; the sub-panels then receive a Nothing
        ' message.
        OnLanguageChanged(Nothing)

        ' The zones and overview pages start hidden.
        tbpZones.PageVisible = False
        tbpOverview.PageVisible = False

    End Sub

    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        Dim _TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        tbpBoarding.Text = _TranslatingService.Translate("XAir_tbpBoarding_Text")
        tbpZones.Text = _TranslatingService.Translate("XAir_tbpZones_Text")
        tbpAreas.Text = _TranslatingService.Translate("XAir_tbpAreas_Text")
        tbpCommissioning.Text = _TranslatingService.Translate("XAir_tbpCommissioning_Text")
        tbpOverview.Text = _TranslatingService.Translate("XAir_tbpOverview_Text")

        BordingPanel.OnLanguageChanged(message, _TranslatingService)
        ZonesAreasPanel.OnLanguageChanged(message, _TranslatingService)
        OverviewPanel.OnLanguageChanged(message, _TranslatingService)

    End Sub

    Private Sub OnMarketAreaChanged(ByVal message As MarketAreaChangedMessage)
    End Sub


#Region "Events"

    Private Sub XTraTabControl1_SelectedPageChanged(sender As System.Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XTraTabControl1.SelectedPageChanged
        ' Only the first child control of the selected page is tested.
        If TypeOf e.Page.Controls.Item(0) Is OverviewPanel Then
            Cursor = Cursors.WaitCursor
            OverviewPanel.Calculate_Overview()
            Cursor = Cursors.Default
        End If
    End Sub
#End Region

End Class
