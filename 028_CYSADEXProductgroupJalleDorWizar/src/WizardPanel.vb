' Hosts a tabbed wizard and hands one shared WizardDataBinding to every page panel, then links the
' results and commissioning panels back into that object. Switching tabs runs refresh work chosen
' by the type of the page's first control, and a switch is only honoured once an ELNOLOR system
' has been selected. Language messages retitle the tabs and are passed on to each panel, while
' market area messages go to CommissioningData. Prices are requested through IPriceService under a
' fresh task id, and replies with any other id are ignored. Disposal removes this instance's
' subscriptions and clears its binding references.
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Wizards
Imports CommonServiceLocator
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Core.Forms.Toolbars
Imports CYSADEX.Core.Controls
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' The IRecycledControl Dispose member maps to DisposeMe, which only drops the binding references
''' and leaves the control itself in place.
''' </summary>
Public Class WizardPanel
    Implements CYSADEX.Core.Forms.Controls.ContentPanels.IRecycledControl


    Public Property BindingData As WizardDataBinding
        Get
            Return _BindingData
        End Get
        Set(value As WizardDataBinding)
            ' Assigning an object that Equals the current one does nothing. Otherwise every page
            ' panel gets the new binding before InitializeDatabinding runs, because that method
            ' restores the tab index and initializes the field module panel, and both read the
            ' binding.
            If Not value.Equals(_BindingData) Then
                _BindingData = value
                pnlFieldModules.BindingData = value
                pnlStandardControlBoxesAndComponents.BindingData = value
                pnlStandardControlBoxesPanelAdditional.BindingData = value
                pnlSpecialControlBoxes.BindingData = value
                pnlCableAndAccessories.BindingData = value
                pnlCommissioning.BindingData = value
                pnlGAEB.BindingData = value
                pnlResults.BindingData = value
                pnlResults.UpdatePanel()
                InitializeDatabinding()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until the setter first runs, yet the tab change handler and the price handlers
    ''' read it without a check.
    ''' </summary>
    Private _BindingData As WizardDataBinding

    Private _BindingSource As BindingSource

    ''' <summary>
    ''' Found by scanning the tab pages in InitializeDatabinding and then stored on the binding
    ''' data.
    ''' </summary>
    Private _tpResultPanel As ResultsPanel = Nothing
    Private _tpResultPanelTabPage As DevExpress.XtraTab.XtraTabPage = Nothing

    Private _tpCommissioningPanel As CommissioningPanel = Nothing
    Private _tpCommissioningPanelTabPage As DevExpress.XtraTab.XtraTabPage = Nothing

    Private ELNOLORDictionary As Dictionary(Of String, String) = Nothing
    ''' <summary>
    ''' Keyed by order code text. ApplyPrices and ResetPrices assign this same instance to the
    ''' binding data, so later additions are visible there too.
    ''' </summary>
    Private ProductPriceDictionary As Dictionary(Of String, Double)

    Public Sub New()
        MyBase.New()

        ' Dies ist für den Designer erforderlich.
        InitializeComponent()

        ' The designer may leave components as Nothing, so a container is created here to hold the
        ' DisposerComponent that routes disposal to OnDisposing.
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If

        ' disposer component to clean up objects
        components.Add(New DisposerComponent(AddressOf OnDisposing))

        ' Subscriptions and the first translation only happen at runtime. The
        ' OnLanguageChanged(Nothing) call sets the tab titles once at startup, so every panel
        ' handler must accept a Nothing message.
        If EnvironmentHelper.InDevelopmentEnvironment = False Then
            Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
            If notificationService IsNot Nothing Then
                notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
                notificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged)
            End If

            OnLanguageChanged(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Requires _BindingData to be set. It runs on every new binding and builds a new BindingSource
    ''' each time.
    ''' </summary>
    Private Sub InitializeDatabinding()
        Me.DataBindings.Clear()
        _BindingSource = New BindingSource()
        _BindingSource.DataSource = _BindingData
        ' Makes sure panels that read WarningList never see Nothing.
        If _BindingData.WarningList Is Nothing Then
            _BindingData.WarningList = New List(Of ITNCWarning)
        End If

        ' Restoring the stored index can raise SelectedPageChanged. That handler sends the user
        ' back to the first page while SelectedELNOLORSystem is none.
        Me.tcWizardPages.SelectedTabPageIndex = _BindingData.SelectedTabPageIndex

        ' Each tab page is expected to hold at least one control, and its first control identifies
        ' the panel. The commissioning panel computes its services right away and its tab page is
        ' then hidden.
        For Each xtpg As DevExpress.XtraTab.XtraTabPage In Me.tcWizardPages.TabPages
            If TypeOf xtpg.Controls.Item(0) Is ResultsPanel Then
                _tpResultPanel = xtpg.Controls.Item(0)
                _tpResultPanelTabPage = xtpg
            End If
            If TypeOf xtpg.Controls.Item(0) Is CommissioningPanel Then
                _tpCommissioningPanel = xtpg.Controls.Item(0)
                _tpCommissioningPanelTabPage = xtpg
                _tpCommissioningPanel.Calculate_ELNOLOR_Services()
                _tpCommissioningPanelTabPage.Visible = False
            End If
        Next

        ' These back-references let code that only holds the binding data reach the two panels
        ' directly.
        _BindingData.ResultsPanel = _tpResultPanel
        _BindingData.CommissioningPanel = _tpCommissioningPanel
        'Defaultvalue
        _BindingData.SelectedASiPower = "ELNOLOR-A1256"
        ' Each new binding overwrites any earlier SelectedASiPower with the default above and
        ' checks the matching type-2 radio button before the field module panel initializes.
        Me.pnlFieldModules.rbtnASIType2.Checked = True
        Me.pnlFieldModules.Init_Panel()
    End Sub

    Private Sub CheckErrors()

    End Sub


    ''' <summary>
    ''' The message content is not used; only the static CommissioningData hook is called.
    ''' </summary>
    Private Sub OnMarketAreaChanged(ByVal message As MarketAreaChangedMessage)
        CommissioningData.OnMarketAreaChanged()
    End Sub

    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        tpFieldModules.Text = translator.Translate("TNCtpFieldModules")
        tpStandardControlBoxesAndComponents.Text = translator.Translate("TNCtpStandardControlBoxexAndComponents")
        tpSpecialControlBoxes.Text = translator.Translate("TNCtpSpecialControlBoxes")
        tpStandardControlBoxesPanelAdditional.Text = translator.Translate("TNCtpStandardControlBoxexAdditional")
        tpCableAndAccessories.Text = translator.Translate("TNCtpCableAndAccessories")
        tpCommissioning.Text = translator.Translate("TNCtpCommissioning")
        tpGAEB.Text = translator.Translate("TNCtpGAEB")
        tpResults.Text = translator.Translate("TNCtpResults")

        ' Price settings on the special control box panel are rebuilt before the panels receive
        ' the language change.
        pnlSpecialControlBoxes.InitializePriceSettings()

        pnlGAEB.OnLanguageChanged(message, translator)
        pnlResults.OnLanguageChanged(message, translator)
        pnlFieldModules.OnLanguageChanged(message, translator)
        pnlCableAndAccessories.OnLanguageChanged(message, translator)
        pnlCommissioning.OnLanguageChanged(message, translator)
        pnlStandardControlBoxesAndComponents.OnLanguageChanged(message, translator)
        pnlStandardControlBoxesPanelAdditional.OnLanguageChanged(message, translator)
        pnlSpecialControlBoxes.OnLanguageChanged(message, translator)
    End Sub

    Private Sub tcWizardPages_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcWizardPages.SelectedPageChanged
        ' With no pages there is no SelectedTabPage to refresh.
        If tcWizardPages.TabPages.Count() = 0 Then Exit Sub
        If _BindingData.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.none Then
            tcWizardPages.SelectedTabPageIndex = 0 'this page info
            Exit Sub
        End If
        ' Layout of the page's first control is suspended while it refreshes and resumed at the
        ' end of the handler.
        tcWizardPages.SelectedTabPage.Controls(0).SuspendLayout()
        ' The stored index is what InitializeDatabinding restores when a binding is assigned
        ' again.
        _BindingData.SelectedTabPageIndex = tcWizardPages.SelectedTabPageIndex
        _BindingData.ChangeCountProperty()

        ' The power supply lookup is filtered by the current SelectedASiPower before the panel
        ' refreshes and reapplies values for its inner selected tab, so a power selection changed
        ' elsewhere shows up here.
        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is SpecialControlBoxesPanel Then
            CType(DirectCast(tcWizardPages.SelectedTabPage.Controls(0), SpecialControlBoxesPanel).lueASiPowerSupply.Properties, DevExpress.XtraEditors.Repository.RepositoryItemLookUpEditBase).DataSource =
                Common.SpecialContolBoxStuff.GetJalleDorFilteredPowerSupply(_BindingData.SelectedASiPower)
            CType(tcWizardPages.SelectedTabPage.Controls(0), SpecialControlBoxesPanel).RefreshTabPage()
            CType(tcWizardPages.SelectedTabPage.Controls(0), SpecialControlBoxesPanel).SetValues(
                CType(tcWizardPages.SelectedTabPage.Controls(0), SpecialControlBoxesPanel).tcControlBoxes.SelectedTabPage)
            CType(tcWizardPages.SelectedTabPage.Controls(0), SpecialControlBoxesPanel).UpDateLookUpEditControllerNet()
            CType(tcWizardPages.SelectedTabPage.Controls(0), SpecialControlBoxesPanel).InitializePriceSettings()
        End If

        ' Each page type check runs on its own, and each one triggers the rebuild or recalculation
        ' its panel needs when it becomes visible.
        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is StandardControlBoxesPanel Then
            CType(tcWizardPages.SelectedTabPage.Controls(0), StandardControlBoxesPanel).UpDateLookUpEditControllerNet()
            CType(tcWizardPages.SelectedTabPage.Controls(0), StandardControlBoxesPanel).CreateStandardConfiguration()
        End If

        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is StandardControlBoxesPanelAdditional Then
            CType(tcWizardPages.SelectedTabPage.Controls(0), StandardControlBoxesPanelAdditional).CreateStandardConfiguration()
        End If

        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is CommissioningPanel Then
            CType(tcWizardPages.SelectedTabPage.Controls(0), CommissioningPanel).Calculate_ELNOLOR_Services()
        End If

        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is CableAndAccessoriesPanel Then
            CType(tcWizardPages.SelectedTabPage.Controls(0), CableAndAccessoriesPanel).InitControls()
        End If

        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is GAEBPanel Then
            CType(tcWizardPages.SelectedTabPage.Controls(0), GAEBPanel).RefreshTabPage()
        End If

        If TypeOf tcWizardPages.SelectedTabPage.Controls(0) Is ResultsPanel Then
            CType(tcWizardPages.SelectedTabPage.Controls(0), ResultsPanel).RefreshTabPage()
        End If
        tcWizardPages.SelectedTabPage.Controls(0).ResumeLayout()
    End Sub

    Private WithEvents _PriceService As IPriceService
    Private _PriceTaskId As String

    ''' <summary>
    ''' A new task id for each request means replies to earlier requests fail the id check in both
    ''' handlers. The service is resolved once, and assigning the WithEvents field attaches the
    ''' handlers. Order codes are wrapped in OrdercodeAdapter, and the service's Boolean result is
    ''' returned unchanged.
    ''' </summary>
    Private Function GetPrices(ordercodes As List(Of CYSADEX.Core.Model.IOC.IOrderCode)) As Boolean
        _PriceTaskId = Guid.NewGuid().ToString()
        If _PriceService Is Nothing Then
            _PriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        End If
        Return _PriceService.GetPrices((From o In ordercodes Select CType(New Tools.OrderCode.OrdercodeAdapter(o), Tools.Interchange.OrderCode.IOrdercodeBase)).ToList(), _PriceTaskId)
    End Function

    ''' <summary>
    ''' Stores PriceValueComplete under OrdercodeText. Dictionary.Add raises an ArgumentException if
    ''' an order code text is already present.
    ''' </summary>
    Private Sub ApplyPrices(prices As List(Of IPrice))
        For Each price As IPrice In prices
            'Add Prices to dictionary
            Me.ProductPriceDictionary.Add(price.OrdercodeText, price.PriceValueComplete())
        Next
        _BindingData.ProductPriceDictionary = ProductPriceDictionary
    End Sub

    Private Sub ResetPrices()
        'Add all ordercodes
        For Each ordercode As KeyValuePair(Of String, String) In _BindingData.ELNOLORDictionary
            ' The keys here are the ELNOLORDictionary values, not its keys. Codes that already have a
            ' price keep it, and only missing ones get 0.
            If Not (Me.ProductPriceDictionary.ContainsKey(ordercode.Value)) Then
                Me.ProductPriceDictionary.Add(ordercode.Value, 0)
            End If
        Next
        _BindingData.ProductPriceDictionary = ProductPriceDictionary
    End Sub

    Private Sub PriceService_PricesChanged(prices As IDictionary(Of PriceKey, IPrice), taskId As String) Handles _PriceService.PricesChanged
        ' Task ids are compared without regard to case, using the invariant culture.
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            ApplyPrices(prices.Values.ToList())
        End If
    End Sub

    Private Sub PriceService_StateChanged(message As String, state As IPriceService.PriceState, taskId As String) Handles _PriceService.StateChanged
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            ' Only these two states fill in zero prices. All other states leave the dictionary
            ' unchanged.
            If state = IPriceService.PriceState.NoDataAvailable OrElse state = IPriceService.PriceState.PriceNotCalculable Then
                ResetPrices()
            End If
        End If
    End Sub


#Region "IDisposable"
    Private Sub DisposeMe() Implements CYSADEX.Core.Forms.Controls.ContentPanels.IRecycledControl.Dispose
        DisposeObjects()
    End Sub

    Private Sub DisposeObjects()
        _BindingData = Nothing
        _BindingSource = Nothing
    End Sub

    ''' <summary>
    ''' The Finally block makes sure the binding references are cleared and the base disposal runs
    ''' even if unsubscribing throws.
    ''' </summary>
    Private Sub OnDisposing(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Me.components IsNot Nothing Then
                Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
                If notificationService IsNot Nothing Then
                    ' Removes this instance's subscriptions from the notification service.
                    notificationService.RemoveSubscriber(Me)
                End If
                Me.components.Dispose()
            End If
        Finally
            DisposeMe()
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Resolves the translating service on every call instead of keeping a reference.
    ''' </summary>
    Private Function Translate(_s As String) As String
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(_s)
    End Function

    Private Sub pnlFieldModules_ChangeASI(sender As Object, _b As Boolean) Handles pnlFieldModules.ChangeASI
        Dim tmpPanel = TryCast(sender, FieldModulesPanel)
        ' Power supply items receive SelectedASiPower as it was on entry. The switch to ELNOLOR-A1258
        ' below only changes SelectedASiPower and the radio button.
        For Each item As SpecialControlBox(Of SpecialControlBoxItem) In _BindingData.SpecialControlBoxes
            For Each element As SpecialControlBoxItem In item
                If element.ItemType = SpecialControlBoxItem.eItemType.powersupply Then
                    element.OrderCode = _BindingData.SelectedASiPower
                End If
            Next
        Next
        ' When _b is False, SelectedASiPower and the radio buttons stay as they were, and nothing
        ' switches back to the default.
        If _b = True Then
            _BindingData.SelectedASiPower = "ELNOLOR-A1258"
            tmpPanel.rbtnASIType8.Checked = True
        End If
    End Sub

End Class
