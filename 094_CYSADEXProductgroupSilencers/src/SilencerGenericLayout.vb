' Drives a silencer selection panel built around a product's technical properties. It copies
' stored values into the wizard selection data, builds the dimension, aerodynamic, attenuation and
' result-grid panels on that data, and writes edited inputs back to the product. Calculating
' clones the selection data, asks WizardResultsService for candidates, filters them into the grid
' and requests prices asynchronously, matching replies by task id. Picking a grid row makes that
' candidate the current order code and broadcasts it through the notification service. InitGui
' must run before any handler that reads _DataObject or _SelectionData, and OnDisposing removes
' the subscriptions made in the constructor and InitGui.
Option Strict On
Option Explicit On
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.ComponentModel
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Forms.Delegates
Imports CYSADEX.Core.Forms.Interfaces
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Tools
Imports CYSADEX.Data.DataAccess
Imports CYSADEX.Data.ProductData
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.GenericAdapter.Pages.Controls
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Services.SilencersWizards.Generic
Imports Tools
Imports Tools.Filter
Imports Tools.OrderCode
Imports Tools.Extensions
Imports System.ComponentModel
Imports ServiceLocator = CommonServiceLocator.ServiceLocator

Public Partial Class SilencerGenericLayout

    ''' <summary>
    ''' Receives the exceptions that the message handlers, acoustic refreshes and price requests
    ''' catch and log instead of rethrowing.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SilencerGenericLayout).FullName)

    Private Shared ReadOnly LogType As String = "SilencerGenericLayout"

    ''' <summary>
    ''' Runs when the components container is disposed, through the DisposerComponent added in the
    ''' constructor. It removes this control from the long-lived notification and price services so
    ''' they stop calling into a disposed control.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        Dim notifyService = ServiceLocator.Current.GetInstance (Of INotificationService)()
        If notifyService IsNot Nothing Then
            ' Detach the event handlers
            notifyService.RemoveSubscriber (Me)
        End If

        ' Mirrors the AddHandler calls in InitializeEventHandlers, so the price service keeps no
        ' delegate pointing at this instance.
        Dim PriceService = ServiceLocator.Current.GetInstance (Of CYSADEX.Core.Services.Prices.IPriceService)
        If PriceService IsNot Nothing Then
            RemoveHandler PriceService.PricesChanged, AddressOf PriceService_PricesChanged
            RemoveHandler PriceService.StateChanged, AddressOf PriceService_StateChanged
        End If
        ' The selection-data handlers exist only after InitGui has run, which is also when
        ' _DataObject is set.
        If _DataObject IsNot Nothing Then
            RemoveHandler _SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
            RemoveHandler _SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
        End If
        _MediaViewer = Nothing
    End Sub

    ''' <summary>
    ''' The product being edited, assigned in InitGui. Its Business.TechnicalPropertiesByIdDict is
    ''' both the source read by SetValuesFromProductData and the target written by
    ''' OnCalculationDataChanged.
    ''' </summary>
    Private _DataObject As GenericProductData
    Private _bindingData As Wizards.SilencerWizardPanelBindingData
    ''' <summary>
    ''' Holds the wizard inputs (ProductSelectionData) and grid filters (FilterData). It is created
    ''' on the first InitGui and kept on later calls, where only its order code is replaced.
    ''' </summary>
    Private _SelectionData As SilencersSelectionData
    Private _bindingSource As BindingSource

    ''' <summary>
    ''' Identifies the pending price request made by AddPrices. The price events compare their
    ''' taskId with it case-insensitively, so replies to other requests are ignored.
    ''' </summary>
    Private _priceTaskId As String = Nothing
    Private _wsMedia As MediaCollection
    ''' <summary>
    ''' Declared WithEvents so the DynamicPaintingRequired handler can be attached. It is created in
    ''' InitializeEventHandlers and filled by SetPhoto.
    ''' </summary>
    Private WithEvents _MediaViewer As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer

    ''' <summary>
    ''' Grid rows as string arrays, keyed by result key. FilterResultTable walks its Values in key
    ''' order, so the grid shows rows sorted by key. ClearResults empties it, which blocks
    ''' ApplyFilterAndShowResult from showing anything until the next calculation.
    ''' </summary>
    Private _ResultList As New SortedList (Of String, String ()) ()

    ''' <summary>
    ''' Set to True only while ResultGridPanel_SelectionChanged publishes its own
    ''' OrderCodeChangedMessage. While it is set, OnOrderCodeChanged does not wipe the grid the user
    ''' just picked from.
    ''' </summary>
    Private _resultSelectionChanged As Boolean = False

    ''' <summary>
    ''' Created once by CreateDimensionPanel as a circular or splitter panel, then rebound on each
    ''' InitGui.
    ''' </summary>
    Private _DimensionPanel As Wizards.IDimensionPanel
    Private _wizardResultsService As WizardResultsService
    ''' <summary>
    ''' Candidate products from the last calculation, keyed the same way as _ResultList. Grid column
    ''' 23 and the DisplayValue and SelectionChanged handlers look entries up here by that key.
    ''' </summary>
    Private _wizardResults As SortedList (Of String, WizardDataResult)
    Private _pastime As CYSADEX.Core.Forms.Pastime

    ''' <summary>
    ''' RecalculateNewOrderCode is raised when the volume flow changes and after a grid selection.
    ''' RefreshOrderCodeButtons is raised after a selection has been broadcast.
    ''' </summary>
    Public Event RecalculateNewOrderCode()
    Public Event RefreshOrderCodeButtons()
    ''' <summary>
    ''' True from a successful GetPrices call until a matching PricesChanged, Cancelled or Error
    ''' event arrives.
    ''' </summary>
    Private _IsGettingPrices As Boolean = False

    ''' <summary>
    ''' Exposes the guard flag so code outside this control can suppress the grid reset the same
    ''' way.
    ''' </summary>
    Public Property ResultSelectionChanged As Boolean
        Get
            Return _resultSelectionChanged
        End Get
        Set(value As Boolean)
            _resultSelectionChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the designer controls, then, outside the designer, wires the services and media
    ''' viewer, creates the empty result table and registers cleanup.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' This call is required by the Windows Form Designer.
        InitializeComponent ()

        ' In the designer the service locator is not used, so the constructor stops after
        ' InitializeComponent.
        If CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment
            Return
        End If
        InitializeEventHandlers ()
        Me.ResultGridPanel.ResultsTable = SilencersWizardCalculations.InitializeDataTable ()

        ' Add any initialization after the InitializeComponent() call.
        If components Is Nothing then
            components = New System.ComponentModel.Container()
        End If
        ' The container disposes its components together with the control, so OnDisposing runs
        ' then without overriding Dispose.
        components.Add(New DisposerComponent(AddressOf OnDisposing))
    End Sub

    Private Sub InitializeDataBinding()
        _bindingSource = New BindingSource()
        _bindingSource.DataSource = _bindingData
    End Sub

    ''' <summary>
    ''' Subscribes to order-code, price-settings and market-area messages and to the price service
    ''' events, then creates the media viewer inside the media group box.
    ''' </summary>
    Private Sub InitializeEventHandlers()
        If CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment
            Return
        End If
        Dim notifyService = ServiceLocator.Current.GetInstance (Of INotificationService)()
        notifyService.AddSubscriber (Of OrderCodeChangedMessage)(AddressOf OnOrderCodeChanged)
        notifyService.AddSubscriber (Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
        notifyService.AddSubscriber (Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged)

        'Prices
        Dim PriceService = ServiceLocator.Current.GetInstance (Of CYSADEX.Core.Services.Prices.IPriceService)
        ' Removing before adding keeps exactly one subscription even if this method runs more than
        ' once on the same instance.
        RemoveHandler PriceService.PricesChanged, AddressOf PriceService_PricesChanged
        RemoveHandler PriceService.StateChanged, AddressOf PriceService_StateChanged

        AddHandler PriceService.PricesChanged, AddressOf PriceService_PricesChanged
        AddHandler PriceService.StateChanged, AddressOf PriceService_StateChanged

        ' Docked to fill grpMediaGroup. TabStop is turned off so keyboard focus skips the viewer.
        _MediaViewer = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
        With _MediaViewer
            .BringToFront ()
            .Dock = DockStyle.Fill
            .Parent = grpMediaGroup
        End With
        Me.grpMediaGroup.Controls.Add (_MediaViewer)
        _MediaViewer.TabStop = False
        ' The same remove-then-add pattern, so each paint request is handled once.
        RemoveHandler _MediaViewer.DynamicPaintingRequired, AddressOf _MediaViewer_DynamicPaintingRequired
        AddHandler _MediaViewer.DynamicPaintingRequired, AddressOf _MediaViewer_DynamicPaintingRequired
    End Sub

    ' Device state is read only
    Public Sub SetReadOnly()
        ' Disables each input panel and the result grid, so neither calculation nor selection can
        ' change the product.
        Me.ResultGridPanel.Enabled = False
        Me.AerodynamicDataPanel.PanelEnabled = False
        Me.AttenuationDataPanel.PanelEnabled = False
        ' The dimension control is cast to its concrete panel type before disabling it; any other
        ' control type is disabled through the base Control.
        If TypeOf(Me.lciDimensionData.Control) Is Wizards.Dimension4CircularPanel Then
            CType(Me.lciDimensionData.Control, Wizards.Dimension4CircularPanel).Enabled = False
        ElseIf TypeOf(Me.lciDimensionData.Control) Is Wizards.Dimension4SplitterPanel Then
            CType(Me.lciDimensionData.Control, Wizards.Dimension4SplitterPanel).Enabled = False
        Else
            Me.lciDimensionData.Control.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Binds the panel to a product. It swaps the selection data's order code, copies stored
    ''' properties into the wizard, builds and rebinds the panels, loads photo and acoustics, and
    ''' finally publishes DataChangedMessage so other views refresh.
    ''' </summary>
    Public Sub InitGui(ByVal silencersData As GenericProductData)
        ' Detaches from the current selection data first, so re-entering InitGui never leaves a
        ' doubled PropertyChanged subscription.
        If _SelectionData IsNot Nothing Then
            RemoveHandler _SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
            RemoveHandler _SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
        End If
        ' The first call seeds the selection data with the product's series. Later calls keep the
        ' object and only replace its order code with a new SilencersOrderCode built from the
        ' product's current presentation.
        If _SelectionData Is Nothing Then
            _SelectionData = New SilencersSelectionData({silencersData.OrderCode.Serie})
        Else
            _SelectionData.OrderCode = New SilencersOrderCode(silencersData.OrderCode.CurrentPresentation)
        End If
        _DataObject = silencersData
        ' Brings the product's quantity in line with its data before any panel reads it.
        _DataObject.UpdateQuantity ()
        ' Hooked before SetValuesFromProductData, so the property writes below reach
        ' OnCalculationDataChanged and write the same values back into the technical properties.
        AddHandler _SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
        AddHandler _SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged

        SetValuesFromProductData()

        ' ACHTUNG: Sequence cannot be changed! ---->
        '   Be aware that ctreating the dimension panels resets the _SelectionData
        '   application handles differently for splitters and circular types
        ' ACHTUNG <-----
        CreateDimensionPanel()

        ' Must follow CreateDimensionPanel, because it calls RefreshBindings on _DimensionPanel.
        RefreshPanelBindings()
        CreateAcousticControl()
        SetAcousticControlValues()
        SetPhoto()
        SetTranslatedTexts()

        SendProductDataChangedEvent()
    End Sub

    ''' <summary>
    ''' Copies the product's stored technical properties into the wizard inputs, converting each
    ''' from its display unit to the ISO unit. The copy is skipped entirely when the selection data
    ''' is already a wizard selection.
    ''' </summary>
    Private Sub SetValuesFromProductData()
        ' Target unit set for every conversion below. Each quantity picks its unit from it by
        ' eUnit key.
        Dim sou As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits (CYSADEXGlobalization.SystemOfUnits.EnumAsShortcut (CYSADEXGlobalization.CYSADEXSystemOfUnits.Iso))

        If _SelectionData.ProductSelectionData.IsWizard Then
            Return
        End If

        Dim ucc = ServiceLocator.Current.GetInstance (Of ISystemOfUnitsConversionService)()
        Dim dicTechnicalDataProperties = _DataObject.Business.TechnicalPropertiesByIdDict
        Dim dbProducData As Business.Product.Objects.ITechnicalProperty = Nothing
        ' Every block follows one pattern: look up a property by id, skip it if missing or NaN,
        ' convert it, then set both the quantity's Value and the plain ...Value property so both
        ' bindings see it.
        If dicTechnicalDataProperties.TryGetValue (CYSADEX.Common.Models.PropertiesPool.VolumeFlow, dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AirVolumeFlow.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.ud3dt))
                _SelectionData.ProductSelectionData.AirVolumeFlowValue = _SelectionData.ProductSelectionData.AirVolumeFlow.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("8038315A-40D1-4D9C-B52B-EE4172939851"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AirVelocity.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.mos))
                _SelectionData.ProductSelectionData.AirVelocityValue = _SelectionData.ProductSelectionData.AirVelocity.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("81B1F7C9-FCA8-4873-8D8A-1A5090188CB4"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.SoundPowerLevel.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.Wdb))
                _SelectionData.ProductSelectionData.SoundPowerLevelValue = _SelectionData.ProductSelectionData.SoundPowerLevel.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("2B28D77B-47F4-48A3-B050-9A14472A25DD"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AirPressureDrop.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.deltapd))
                _SelectionData.ProductSelectionData.AirPressureDropValue = _SelectionData.ProductSelectionData.AirPressureDrop.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("C9DBFA1D-35A2-4A5F-A18B-EB254666A58E"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.WidthMax.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.w))
                _SelectionData.ProductSelectionData.WidthMaxValue = _SelectionData.ProductSelectionData.WidthMax.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("39794CB1-801F-4AE2-9E06-EEA9F9B5AA6A"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                ' Flags are stored as numbers: any nonzero value, such as -1, reads as True, and 0
                ' reads as False. OnCalculationDataChanged writes -1 or 0 back.
                _SelectionData.ProductSelectionData.WidthIsFixed = Not dbProducData.Value = 0.0
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("02D7FD9D-8DE8-4D19-9D65-62367AA13833"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.HeightMax.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.w))
                _SelectionData.ProductSelectionData.HeightMaxValue = _SelectionData.ProductSelectionData.HeightMax.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("3DDD43E6-B9A1-4685-BD35-C99BD6C3506C"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.HeightIsFixed = Not dbProducData.Value = 0.0
            End If
        End If
        ' Circular and splitter products share one length id and one length-fixed id, but the
        ' values go to CircularLength... or Length... depending on the type.
        If _SelectionData.ProductSelectionData.IsCircularType Then
            If dicTechnicalDataProperties.TryGetValue (New Guid ("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23"), dbProducData) Then
                If Not Double.IsNaN (dbProducData.Value) Then
                    _SelectionData.ProductSelectionData.CircularLengthMax.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.w))
                    _SelectionData.ProductSelectionData.CircularLengthMaxValue = _SelectionData.ProductSelectionData.CircularLengthMax.Value
                End If
            End If
            If dicTechnicalDataProperties.TryGetValue (New Guid ("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5"), dbProducData) Then
                If Not Double.IsNaN (dbProducData.Value) Then
                    _SelectionData.ProductSelectionData.CircularLengthIsFixed = Not dbProducData.Value = 0.0
                End If
            End If
        Else
            ' Splitter
            If dicTechnicalDataProperties.TryGetValue (New Guid ("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23"), dbProducData) Then
                If Not Double.IsNaN (dbProducData.Value) Then
                    _SelectionData.ProductSelectionData.LengthMax.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.w))
                    _SelectionData.ProductSelectionData.LengthMaxValue = _SelectionData.ProductSelectionData.LengthMax.Value
                End If
            End If
            If dicTechnicalDataProperties.TryGetValue (New Guid ("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5"), dbProducData) Then
                If Not Double.IsNaN (dbProducData.Value) Then
                    _SelectionData.ProductSelectionData.LengthIsFixed = Not dbProducData.Value = 0.0
                End If
            End If
        End If
        ' Diameter values are copied for both product types. Only the write-back in
        ' OnCalculationDataChanged is limited to circular products.
        If dicTechnicalDataProperties.TryGetValue (New Guid ("9F00CABE-EE2B-4753-836D-2D62617C42C1"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.DiameterMax.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.w))
                _SelectionData.ProductSelectionData.DiameterMaxValue = _SelectionData.ProductSelectionData.DiameterMax.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("71CDD16A-63DA-4D6D-81D1-F7E8959D383D"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.DiameterIsFixed = Not dbProducData.Value = 0.0
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("B32E935E-C349-400D-B2D2-0F743FC36374"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.SpecifyWholeOctaveBand = Not dbProducData.Value = 0.0
            End If
        End If
        ' The eight octave-band attenuation values from 63 Hz to 8 kHz all convert to the db unit.
        If dicTechnicalDataProperties.TryGetValue (New Guid ("1CA9BF3A-FC4B-4E72-B4E3-445A3B06E566"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt63Hz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt63HzValue = _SelectionData.ProductSelectionData.AttenuationAt63Hz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("B38B48B7-C243-46A7-A5C7-1322459F0D3C"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt125Hz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt125HzValue = _SelectionData.ProductSelectionData.AttenuationAt125Hz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("87CA3A1C-4DA1-4AA4-A35F-45BE88067922"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt250Hz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt250HzValue = _SelectionData.ProductSelectionData.AttenuationAt250Hz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("A3076319-51C1-4719-8F27-7DE2B2211A8B"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt500Hz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt500HzValue = _SelectionData.ProductSelectionData.AttenuationAt500Hz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("A6152354-3C74-4BB8-968D-58D42413B283"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt1kHz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt1kHzValue = _SelectionData.ProductSelectionData.AttenuationAt1kHz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("E5B03053-B26B-4797-9E60-68445B98924F"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt2kHz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt2kHzValue = _SelectionData.ProductSelectionData.AttenuationAt2kHz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("23611EC5-04D9-4D86-A1C2-6374AA16F864"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt4kHz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt4kHzValue = _SelectionData.ProductSelectionData.AttenuationAt4kHz.Value
            End If
        End If
        If dicTechnicalDataProperties.TryGetValue (New Guid ("93CD44E7-4F28-41B7-B930-3C2682CDC3C0"), dbProducData) Then
            If Not Double.IsNaN (dbProducData.Value) Then
                _SelectionData.ProductSelectionData.AttenuationAt8kHz.Value = CYSADEX.Business.Product.UnitsHelper.Convert (dbProducData.Value, dbProducData.DisplayUnit, sou.Unit (Tools.Interchange.clsUnits.eUnit.db))
                _SelectionData.ProductSelectionData.AttenuationAt8kHzValue = _SelectionData.ProductSelectionData.AttenuationAt8kHz.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the dimension panel only once. The first product's type decides whether it is
    ''' circular or splitter, and a later product of the other type keeps the existing panel.
    ''' </summary>
    Private Sub CreateDimensionPanel()
        Dim _Control As DevExpress.XtraEditors.XtraUserControl
        If _DimensionPanel Is Nothing Then
            If _SelectionData.ProductSelectionData.IsCircularType Then
                _DimensionPanel = New Wizards.Dimension4CircularPanel
            ElseIf _SelectionData.ProductSelectionData.IsSplitterType Then
                Dim dimensionSplitterPanel = New Wizards.Dimension4SplitterPanel
                ' Checkboxes in the splitter panel are removed from the tab order.
                dimensionSplitterPanel.SetTabStopForAllCheckBoxes(False)
                _DimensionPanel = dimensionSplitterPanel
            Else
                ' Only circular and splitter types have a dimension panel, so any other type stops
                ' InitGui here.
                Throw New System.NotSupportedException ("Unkown Attenuator Type")
            End If
            ' The panel is hosted in the layout control and assigned to the lciDimensionData item,
            ' which hides its caption.
            _Control = CType(_DimensionPanel, DevExpress.XtraEditors.XtraUserControl)
            _Control.Parent = lcSilencer
            lcSilencer.Controls.Add (_Control)
            _Control.Location = New System.Drawing.Point (12, 168)
            _Control.Name = "Dimension4SplitterDataPanel"
            _Control.Size = New System.Drawing.Size (370, 126)
            _Control.TabIndex = 11
            _Control.TabStop = True

            lciDimensionData.Control = _Control
            lciDimensionData.TextVisible = False
        End If
    End Sub

    ''' <summary>
    ''' Rebinds every panel to new binding-data wrappers around the current _SelectionData, because
    ''' InitGui may have changed its order code.
    ''' </summary>
    Private Sub RefreshPanelBindings()
        AerodynamicDataPanel.RefreshBindings (New Wizards.AerodynamicPanelBindingData (_SelectionData))
        AttenuationDataPanel.RefreshBindings (New Wizards.AttenuationPanelBindingData (_SelectionData))

        ' The type check must agree with CreateDimensionPanel, since a circular binding on a
        ' splitter panel, or the reverse, would not match.
        If _SelectionData.ProductSelectionData.IsCircularType Then
            _DimensionPanel.RefreshBindings (New Wizards.Dimension4CircularPanelBindingData (_SelectionData))
        ElseIf _SelectionData.ProductSelectionData.IsSplitterType Then
            _DimensionPanel.RefreshBindings (New Wizards.Dimension4SplitterPanelBindingData (_SelectionData))
        Else
            Throw New System.NotSupportedException ("Unkown Attenuator Type")
        End If

        ResultGridPanel.RefreshBindings (New Wizards.ResultGridPanelBindingData (_SelectionData, False))
    End Sub

    ''' <summary>
    ''' Publishes the current product so other subscribers refresh. It is called at the end of
    ''' InitGui and after a grid selection.
    ''' </summary>
    Private Sub SendProductDataChangedEvent()
        Dim notifyService = ServiceLocator.Current.GetInstance (Of INotificationService)()
        notifyService.Publish (New DataChangedMessage (_DataObject))
    End Sub

    ''' <summary>
    ''' Docks the acoustics control so it fills the acoustic group box.
    ''' </summary>
    Private Sub CreateAcousticControl()
        Dim _Control As System.Windows.Forms.Control

        _Control = SilencersAcousticsControl
        _Control.Parent = grpAcousticData
        _Control.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Refreshes the acoustics view from _DataObject. Callers other than InitGui catch and log its
    ''' exceptions.
    ''' </summary>
    Private Sub SetAcousticControlValues()
        SilencersAcousticsControl.SetData (_DataObject)
    End Sub

    ''' <summary>
    ''' Loads all media of the product's series, marks each item valid or not for this product, and
    ''' shows them in the viewer under the series alias.
    ''' </summary>
    Private Sub SetPhoto()
        Dim medienRepository = ServiceLocator.Current.GetInstance (Of CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)()
        ' The repository is resolved before this check, but nothing is loaded until a product is
        ' bound.
        If _DataObject Is Nothing Then
            Exit Sub
        End If
        _wsMedia = New MediaCollection
        ' The result of Parse replaces the empty collection created on the previous line.
        _wsMedia = MediaCollection.Parse (medienRepository.GetBySeries (_DataObject.OrderCode.Serie))
        For Each MI As MediaItem In _wsMedia
            ' Validity is decided by the product from each item's photo key and media type.
            MI.IsValid = _DataObject.IsPhotoKeyValid (MI.PhotoKey, MI.Type)
        Next

        If _MediaViewer IsNot Nothing Then
            With _MediaViewer
                .Text = _DataObject.OrderCode.SerieAlias
                .Media = _wsMedia
            End With
        End If
    End Sub

    ''' <summary>
    ''' Renders a product-specific picture on request. The painter is resolved by the product type
    ''' key, and both sizes are drawn from the current product's business object, then wrapped as
    ''' SkiaSharp images.
    ''' </summary>
    Private Sub _MediaViewer_DynamicPaintingRequired(ByVal sender As Object, ByVal e As CYSADEX.Core.Forms.Controls.MediaViewer.DynamicPaintingRequiredEventArgs)
        Dim mediaPainter As CYSADEX.Business.Product.Objects.IMediaPainter
        Dim MI As MediaItem = e.MediaItem
        Dim ServiceLocator = CommonServiceLocator.ServiceLocator.Current
        mediaPainter = ServiceLocator.GetInstance (Of CYSADEX.Business.Product.Objects.IMediaPainter)(_DataObject.OrderCode.ProductType)
        MI.ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(mediaPainter.SmallImage (_DataObject.Business))
        MI.ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(mediaPainter.LargeImage (_DataObject.Business))
    End Sub

    ''' <summary>
    ''' Applies the translated captions of the two group boxes.
    ''' </summary>
    Private Sub SetTranslatedTexts()
        Dim translate = ServiceLocator.Current.GetInstance (Of ITranslatingService)
        Me.grpMediaGroup.Text = translate.Translate ("Application/Photo/Video")
        Me.grpAcousticData.Text = translate.Translate ("Acoustic results")
    End Sub

    ''' <summary>
    ''' A price-settings change refilters and re-prices the current results. Exceptions are logged,
    ''' not rethrown.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        Try
            ApplyFilterAndShowResult ()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A market-area change is handled the same way as a price-settings change.
    ''' </summary>
    Private Sub OnMarketAreaChangedChanged(ByVal message As MarketAreaChangedMessage)
        Try
            ApplyFilterAndShowResult ()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any order-code change refreshes photo and acoustics. It also clears the results, unless this
    ''' control published the message from its own grid selection.
    ''' </summary>
    Private Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        OnOrderCodeChangedInternal ()
        If _resultSelectionChanged = False
            ClearResults ()
        End If
    End Sub

    ''' <summary>
    ''' Photo errors are not caught here, but acoustic errors are logged and ignored.
    ''' </summary>
    Private Sub OnOrderCodeChangedInternal()
        SetPhoto ()
        Try
            SetAcousticControlValues ()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles every ProductSelectionData property change. It clears stale results, re-enables
    ''' Calculate, and copies the changed input into the matching technical property of the product,
    ''' chosen by property name.
    ''' </summary>
    Private Sub OnCalculationDataChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' Any input change makes the shown results outdated, so the grid and _ResultList are
        ' emptied before anything else.
        ClearResults ()
        If _SelectionData IsNot Nothing AndAlso _SelectionData.ProductSelectionData IsNot Nothing Then
            Me.ResultGridPanel.cmdCalculateNew.Enabled = True
            Dim ud3dt As Tools.Interchange.clsUnits = New Tools.Interchange.clsUnits (CYSADEXGlobalization.SystemOfUnits.EnumAsShortcut (CYSADEXGlobalization.CYSADEXSystemOfUnits.Iso))
            Dim ucc = ServiceLocator.Current.GetInstance (Of ISystemOfUnitsConversionService)()
            Dim technicalDataPropertiesByIdDict = _DataObject.Business.TechnicalPropertiesByIdDict
            Dim dbProducData As Business.Product.Objects.ITechnicalProperty = Nothing

            Select Case e.PropertyName
                ' Only this case converts the value, from SI into the UI unit, before storing it.
                ' Only this case also asks for a new order code and refreshes the acoustics.
                Case "AirVolumeFlowValue", "AirVolumeFlow"
                    Dim tecProperty As Business.Product.Objects.ITechnicalProperty = Nothing
                    If technicalDataPropertiesByIdDict.TryGetValue (CYSADEX.Common.Models.PropertiesPool.VolumeFlow,
                                                                    tecProperty) Then
                        tecProperty.Value = ucc.ConvertFromSItoUI (_SelectionData.ProductSelectionData.AirVolumeFlow.Value,
                                                                   Tools.Interchange.clsUnits.eUnit.ud3dt)
                    End If

                    RaiseEvent RecalculateNewOrderCode()
                    Try
                        SetAcousticControlValues ()
                    Catch ex As Exception
                        Log.Error(ex)
                    End Try

                Case "AirVelocityValue", "AirVelocity"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("8038315A-40D1-4D9C-B52B-EE4172939851"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AirVelocity.Value
                    End If

                Case "SoundPowerLevelValue", "SoundPowerLevel"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("81B1F7C9-FCA8-4873-8D8A-1A5090188CB4"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.SoundPowerLevel.Value
                    End If
                Case "AirPressureDropValue", "AirPressureDrop"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("2B28D77B-47F4-48A3-B050-9A14472A25DD"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AirPressureDrop.Value
                    End If
                Case "WidthMaxValue", "WidthMax"
                    ' Width, height and plain length apply only to non-circular products. For
                    ' circular products the change is dropped.
                    If _SelectionData.ProductSelectionData.IsCircularType = False Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("C9DBFA1D-35A2-4A5F-A18B-EB254666A58E"), dbProducData) Then
                            dbProducData.Value = _SelectionData.ProductSelectionData.WidthMax.Value
                        End If
                    End If
                ' Stored as -1 when checked and 0 when not, the form SetValuesFromProductData
                ' reads back as a nonzero test.
                Case "FixedWidthIsChecked"
                    If _SelectionData.ProductSelectionData.IsCircularType = False Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("39794CB1-801F-4AE2-9E06-EEA9F9B5AA6A"), dbProducData) Then
                            dbProducData.Value = If (_SelectionData.ProductSelectionData.WidthIsFixed, -1, 0)
                        End If
                    End If
                Case "HeightMaxValue", "HeightMax"
                    If _SelectionData.ProductSelectionData.IsCircularType = False Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("02D7FD9D-8DE8-4D19-9D65-62367AA13833"), dbProducData) Then
                            dbProducData.Value = _SelectionData.ProductSelectionData.HeightMax.Value
                        End If
                    End If
                Case "FixedHeightIsChecked"
                    If _SelectionData.ProductSelectionData.IsCircularType = False Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("3DDD43E6-B9A1-4685-BD35-C99BD6C3506C"), dbProducData) Then
                            dbProducData.Value = If (_SelectionData.ProductSelectionData.HeightIsFixed, -1, 0)
                        End If
                    End If
                ' The same length ids as CircularLengthMax, so only one of the two cases writes
                ' for a given product type.
                Case "LengthMaxValue", "LengthMax"
                    If _SelectionData.ProductSelectionData.IsCircularType = False Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23"), dbProducData) Then
                            dbProducData.Value = _SelectionData.ProductSelectionData.LengthMax.Value
                        End If
                    End If
                Case "FixedLengthIsChecked"
                    If _SelectionData.ProductSelectionData.IsCircularType = False Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5"), dbProducData) Then
                            dbProducData.Value = If (_SelectionData.ProductSelectionData.LengthIsFixed, -1, 0)
                        End If
                    End If
                ' Diameter and its fixed flag are written back only for circular products.
                Case "DiameterMaxValue", "DiameterMax"
                    If _SelectionData.ProductSelectionData.IsCircularType = True Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("9F00CABE-EE2B-4753-836D-2D62617C42C1"), dbProducData) Then
                            dbProducData.Value = _SelectionData.ProductSelectionData.DiameterMax.Value
                        End If
                    End If
                Case "DiameterIsFixed"
                    If _SelectionData.ProductSelectionData.IsCircularType = True Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("71CDD16A-63DA-4D6D-81D1-F7E8959D383D"), dbProducData) Then
                            dbProducData.Value = If (_SelectionData.ProductSelectionData.DiameterIsFixed, -1, 0)
                        End If
                    End If
                Case "CircularLengthMaxValue", "CircularLengthMax"
                    If _SelectionData.ProductSelectionData.IsCircularType = True Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23"), dbProducData) Then
                            dbProducData.Value = _SelectionData.ProductSelectionData.CircularLengthMax.Value
                        End If
                    End If
                Case "CircularLengthIsFixed"
                    If _SelectionData.ProductSelectionData.IsCircularType = True Then
                        If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5"), dbProducData) Then
                            dbProducData.Value = If (_SelectionData.ProductSelectionData.CircularLengthIsFixed, -1, 0)
                        End If
                    End If
                ' Stored as -1 or 0 like the other flags, and written for both product types.
                Case "SpecifyWholeOctaveBand"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("B32E935E-C349-400D-B2D2-0F743FC36374"), dbProducData) Then
                        dbProducData.Value = If (_SelectionData.ProductSelectionData.SpecifyWholeOctaveBand, -1, 0)
                    End If
                ' Each octave-band attenuation is copied straight into its technical property,
                ' with no unit conversion.
                Case "AttenuationAt63HzValue", "AttenuationAt63Hz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("1CA9BF3A-FC4B-4E72-B4E3-445A3B06E566"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt63Hz.Value
                    End If
                Case "AttenuationAt125HzValue", "AttenuationAt125Hz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("B38B48B7-C243-46A7-A5C7-1322459F0D3C"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt125Hz.Value
                    End If
                Case "AttenuationAt250HzValue", "AttenuationAt250Hz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("87CA3A1C-4DA1-4AA4-A35F-45BE88067922"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt250Hz.Value
                    End If
                Case "AttenuationAt500HzValue", "AttenuationAt500Hz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("A3076319-51C1-4719-8F27-7DE2B2211A8B"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt500Hz.Value
                    End If
                Case "AttenuationAt1kHzValue", "AttenuationAt1kHz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("A6152354-3C74-4BB8-968D-58D42413B283"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt1kHz.Value
                    End If
                Case "AttenuationAt2kHzValue", "AttenuationAt2kHz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("E5B03053-B26B-4797-9E60-68445B98924F"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt2kHz.Value
                    End If
                Case "AttenuationAt4kHzValue", "AttenuationAt4kHz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("23611EC5-04D9-4D86-A1C2-6374AA16F864"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt4kHz.Value
                    End If
                Case "AttenuationAt8kHzValue", "AttenuationAt8kHz"
                    If technicalDataPropertiesByIdDict.TryGetValue (New Guid ("93CD44E7-4F28-41B7-B930-3C2682CDC3C0"), dbProducData) Then
                        dbProducData.Value = _SelectionData.ProductSelectionData.AttenuationAt8kHz.Value
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Filter edits only re-filter the existing _ResultList; they do not recalculate.
    ''' </summary>
    Private Sub OnFilterDataChanged(sender As Object, e As PropertyChangedEventArgs)
        'reapply filter
        ApplyFilterAndShowResult ()
    End Sub

    ''' <summary>
    ''' Disables the button until an input change or ClearResults enables it again, then runs the
    ''' calculation.
    ''' </summary>
    Private Sub ResultGridPanel_CalculateButtonClick(sender As Object, e As EventArgs) Handles ResultGridPanel.CalculateButtonClick
        Me.ResultGridPanel.cmdCalculateNew.Enabled = False
        FillResults ()
    End Sub

    ''' <summary>
    ''' Copies a chosen candidate's impulse-mode properties into the bound product. It switches the
    ''' product into the calculating state while writing, so linked properties follow each write,
    ''' and then returns it to the initial state.
    ''' </summary>
    Private Sub SynchronizeTechnicalProperties(productData As CYSADEX.Business.Product.Objects.IProduct)

        _DataObject.Business.StrategyId = productData.StrategyId
        ' need to set into calculation state, otherwise all linked properties are not synchronized
        _DataObject.Business.SetCalculationState (CYSADEX.Business.Product.Objects.CalculationState.Calculating)

        ' update all impuls properties
        For Each tecProperty In productData.AllTechnicalProperties.Where (Function(t) t.Mode = CYSADEX.Common.Enums.TechnicalPropertyMode.Impulse)
            ' Looks up the target by the candidate's property id, so both products must share the
            ' same property ids.
            _DataObject.Business.TechnicalPropertiesByIdDict (tecProperty.Id).Value = tecProperty.Value
        Next

        _DataObject.Business.SetCalculationState (CYSADEX.Business.Product.Objects.CalculationState.Initial)
    End Sub


    ''' <summary>
    ''' Makes the picked result the current product. It builds an order code from the candidate's
    ''' state, broadcasts it, syncs properties for splitters without casing, and refreshes acoustics
    ''' and photo. Rows without an order code are ignored.
    ''' </summary>
    Private Sub ResultGridPanel_SelectionChanged(sender As Object, e As Wizards.ResultGridPanel.SelectionChangedEventArgs) Handles ResultGridPanel.SelectionChanged
        If e.Ordercode Is Nothing Then
            Exit Sub
        End If
        ' Acquire a new ordercode from the ocService
        _resultSelectionChanged = True
        ' A fresh order code for the series, loaded with the selected candidate's state.
        Dim _updateOC As CYSADEX.Core.Model.IOC.IOrderCode = OCService.GetInstance.GetOrdercode(_DataObject.SerieId)
        OCService.GetInstance.SetState (_updateOC,_wizardResults(e.ResultKey).Product.OrdercodeState)
        ' Broadcast the new ordercode
        Dim notifyService = ServiceLocator.Current.GetInstance (Of INotificationService)()
        notifyService.Publish (New OrderCodeChangedMessage (New OrderCodeWrapper (_updateOC)))
        RaiseEvent RecalculateNewOrderCode ()
        ' Only splitters without casing copy the candidate's technical properties back, built in
        ' SI units, and then update the quantity.
        If _SelectionData.ProductSelectionData.IsSplitterWithoutCasingType Then
            SynchronizeTechnicalProperties (CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)().GetProduct (_wizardResults(e.ResultKey).Product, systemOfUnits:=CYSADEX.Core.CYSADEXGlobalization.CYSADEXSystemOfUnits.Si))
            _DataObject.UpdateQuantity ()
        End If
        SendProductDataChangedEvent ()
        RaiseEvent RefreshOrderCodeButtons ()
        ' Reset after the broadcast, so later outside order-code changes clear the results again.
        _resultSelectionChanged = False
        ' Update the acoustic control
        SetAcousticControlValues()
        SetPhoto ()
    End Sub

    ''' <summary>
    ''' Runs one calculation under a busy indicator. The selection data is cloned first, so the
    ''' service works on a snapshot while the panels stay bound to the live object.
    ''' </summary>
    Private Sub FillResults()
        _pastime = New Pastime ("Calculating ...", False)
        Try
            ' The null-conditional clears cover the first run, before any results exist.
            _wizardResults?.Clear ()
            _ResultList?.Clear ()

            _wizardResultsService = New WizardResultsService
            Dim productSelectionData As Silencers.Lib.ProductSelectionData = _SelectionData.CloneBinary ().GetProductSelectionData ()
            ' The candidates are kept for DisplayValue and pricing, and their row form feeds the
            ' filter.
            _wizardResults = _wizardResultsService.BuildWizardGridData (_DataObject.Business, productSelectionData)
            _ResultList = _wizardResultsService.GenericWizardResultToResult (productSelectionData, _wizardResults)

            'Prices in Resultlist schreiben und dargestellt (Filter bzw. Ansicht)
            ApplyFilterAndShowResult ()

        Finally

            ' Inside Finally, so the busy indicator closes even when the service throws.
            _pastime.Dispose ()
        End Try
    End Sub

    ''' <summary>
    ''' Discards the results themselves. ClearResultView below only empties the grid and leaves
    ''' _ResultList for re-filtering.
    ''' </summary>
    Private Sub ClearResults()
        Me.ResultGridPanel.ResultsTable.Clear ()
        Me.ResultGridPanel.cmdCalculateNew.Enabled = True
        _ResultList.Clear ()
    End Sub

    Private Sub ClearResultView()
        If Me.ResultGridPanel.ResultsTable IsNot Nothing Then
            Me.ResultGridPanel.ResultsTable.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the grid from _ResultList with the current filters, requests prices, and selects the
    ''' current product's row. When there are no results, it only clears the grid and runs the
    ''' reselection.
    ''' </summary>
    Private Sub ApplyFilterAndShowResult()
        ClearResultView ()

        If _ResultList IsNot Nothing AndAlso _ResultList.Count > 0 Then
            Dim FilteredResultTable = FilterResultTable ()
            AddPrices (_wizardResults)
            ' Marks the product as calculated once results are shown.
            _DataObject.NeedsCalculation = False
        End If

        ' Runs even with no results, so the grid selection is always reset after a redraw.
        ReselectProduct ()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid table from the rows of _ResultList that pass the filters and updates the
    ''' header count. Rows are collected in a clone with the same schema and then merged back into
    ''' the bound table.
    ''' </summary>
    Private Function FilterResultTable() As DataTable
        Dim allResultsTable = Me.ResultGridPanel.ResultsTable
        Dim filteredResultTable = allResultsTable.Clone
        Dim dictFilter As New Dictionary (Of String, Int32)
        ' The bound table is emptied first, so Merge adds only the rows that passed.
        allResultsTable.Clear ()
        For i As Int32 = 0 To _ResultList.Count - 1
            ' The same dictFilter instance is passed for every row, so any state the filter keeps
            ' in it carries from one row to the next.
            If SilencersWizardCalculations.Filter (_SelectionData.FilterData, _ResultList.Values (i), dictFilter) Then
                filteredResultTable.Rows.Add (_ResultList.Values (i))
            End If
        Next
        allResultsTable.Merge (filteredResultTable)
        ' For example, 12 results of which 5 pass give the header "Filters" plus a tab and "5 of
        ' 12 results displayed.".
        SetFilterHeader (allResultsTable.Rows.Count, _ResultList.Count)
        Return filteredResultTable
    End Function

    ''' <summary>
    ''' Selects the row whose order-code presentation matches. A null or empty presentation selects
    ''' the first row instead.
    ''' </summary>
    Private Sub ReselectProduct(ByVal ocPresentation As String)
        If Not String.IsNullOrEmpty (ocPresentation) Then
            Me.ResultGridPanel.SelectResult (ocPresentation)
        Else
            Me.ResultGridPanel.SelectFirstResult ()
        End If
    End Sub

    ''' <summary>
    ''' Uses the bound product's presentation when there is one, otherwise falls back to the first
    ''' row.
    ''' </summary>
    Private Sub ReselectProduct()
        If _DataObject IsNot Nothing Then
            ReselectProduct (_DataObject.OrderCodePresentation)
        Else
            ReselectProduct(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Resets the group caption to the translated "Filters", then appends a tab and the translated
    ''' count text.
    ''' </summary>
    Private Sub SetFilterHeader(cntFilter As Int32, cntAll As Int32)
        ClearFilterHeader ()

        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance (Of ITranslatingService)()
        Dim text As String = vbTab
        text += String.Format (translationService.Translate ("{0} of {1} results displayed."), cntFilter, cntAll)
        Me.ResultGridPanel.lcgFilter.Text += text
    End Sub

    Private Sub ClearFilterHeader()
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance (Of ITranslatingService)
        Me.ResultGridPanel.lcgFilter.Text = translationService.Translate ("Filters")
    End Sub

    ''' <summary>
    ''' Asks the price service for prices of all candidates at once. The result only says whether a
    ''' request started, and the prices arrive later through PricesChanged with the matching task
    ''' id. An empty or null list does nothing.
    ''' </summary>
    Private Sub AddPrices(ByVal data As SortedList(Of String, CYSADEX.Services.SilencersWizards.Generic.WizardDataResult))
        If data Is Nothing OrElse data.Count = 0 Then
            Exit Sub
        End If

        Dim wizardResults As IList (Of WizardDataResult) = data.Values

        'Create a ordercode adapter for each item and replace the splitinfo, then we are ready to call the price service
        Dim listOfOrdercodeAdapters = wizardResults.Select (Function(productData) As Tools.Interchange.OrderCode.IOrdercodeBase
                                                                Dim oc = OCService.GetInstance.GetOrdercode (productData.Product.OrdercodeState)
                                                                oc.SetSplitInfo (productData.SplitInfo)
                                                                Return New OrdercodeAdapter (oc)
                                                            End Function).Cast (Of Tools.Interchange.OrderCode.IOrdercodeBase)().ToList ()
        Dim priceService = ServiceLocator.Current.GetInstance (Of CYSADEX.Core.Services.Prices.IPriceService)
        Try
            ' A failing request is logged, and the flag is cleared so no pending request is
            ' assumed.
            _IsGettingPrices = priceService.GetPrices (listOfOrdercodeAdapters, _priceTaskId)

        Catch ex As Exception
            Log.Error(ex)
            _IsGettingPrices = False
        End Try
        priceService = Nothing
    End Sub

    ''' <summary>
    ''' Applies prices only for this control's request. Replies for other task ids are ignored.
    ''' </summary>
    Private Sub PriceService_PricesChanged(prices As IDictionary (Of PriceKey, IPrice), taskId As String)
        If String.Compare (taskId, _priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            UpdateResultGridWithPrices (prices)
            _IsGettingPrices = False
        End If
    End Sub

    ''' <summary>
    ''' A cancelled or failed request for this task only clears the pending flag.
    ''' UpdateResultGridWithPrices does nothing when given Nothing, so the grid keeps its current
    ''' price cells.
    ''' </summary>
    Private Sub PriceService_StateChanged(message As String, state As CYSADEX.Core.Services.Prices.IPriceService.PriceState,
                                          taskId As String)
        If String.Compare (taskId, _priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            If (state = CYSADEX.Core.Services.Prices.IPriceService.PriceState.Cancelled) OrElse
               (state = CYSADEX.Core.Services.Prices.IPriceService.PriceState.Error) Then
                UpdateResultGridWithPrices (Nothing)
                _IsGettingPrices = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a unit price display string into each grid row whose rebuilt order code the price
    ''' service can match. Rows without a match keep their value.
    ''' </summary>
    Private Sub UpdateResultGridWithPrices(prices As IDictionary (Of PriceKey, IPrice))
        'Update the price for line in grid.
        If Not IsNothing (prices) AndAlso Not IsNothing (Me.ResultGridPanel.ResultsTable) Then
            Dim priceService = ServiceLocator.Current.GetInstance (Of CYSADEX.Core.Services.Prices.IPriceService)
            For Each row As DataRow In Me.ResultGridPanel.ResultsTable.Rows
                ' Column 23 of each row holds the result key into _wizardResults, so every visible
                ' row must come from the last calculation.
                Dim productData = _wizardResults (CStr (row (23)))
                Dim oc = OCService.GetInstance.GetOrdercode (productData.Product.OrdercodeState)
                oc.SetSplitInfo (productData.SplitInfo)
                Dim price As IPrice = Nothing
                If priceService.ConnectOrdercodeWithPrices (New OrdercodeAdapter (oc), prices, price) Then
                    ' For the "Splitter" product type the quantity comes from column 2 of the row;
                    ' every other type prices a single piece.
                    Dim qty As Int32 = If (oc.ProductType = "Splitter", CInt (row (2)), 1)
                    ' The standard unit price, formatted for that quantity, goes into column 19.
                    row (19) = price.GetPriceDisplayString (CYSADEX.Core.PriceType.Standard,
                                                            CYSADEX.Core.PriceModification.UnitPrice, False, qty, False)
                Else
                    'price informationen is not available.
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' F5 triggers Calculate only while the button is enabled, then moves focus to the grid and
    ''' reports the key as handled. Every other key, and F5 with the button disabled, goes to the
    ''' base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message,
                                               keyData As System.Windows.Forms.Keys) As Boolean
        Dim bShortcut As Boolean = False
        If (keyData = System.Windows.Forms.Keys.F5) AndAlso Me.ResultGridPanel.cmdCalculateNew.Enabled Then
            Me.ResultGridPanel.cmdCalculateNew.PerformClick ()
            If Me.ResultGridPanel.gcSilencer.CanFocus Then
                Me.ResultGridPanel.gcSilencer.Focus ()
            End If
            Return True
        Else
            bShortcut = MyBase.ProcessCmdKey (msg, keyData)
        End If
        Return bShortcut
    End Function

    ''' <summary>
    ''' Compares the dimensions of two products and copies each dimension that differs into the
    ''' wizard inputs as a fixed maximum. It returns True when anything was copied, so the caller
    ''' knows a recalculation is needed.
    ''' </summary>
    Public Function CarryOverChangedOrdercodeValuesToWizardData(ByVal previousProduct As CYSADEX.Business.Product.Objects.IProduct, ByVal newProduct As CYSADEX.Business.Product.Objects.IProduct) As Boolean
        Dim recalculationRequired = False
        Dim oldProductWrapper = New WizardWrapper (previousProduct, _SelectionData.ProductSelectionData.Type)
        Dim newProductWrapper = New WizardWrapper (newProduct, _SelectionData.ProductSelectionData.Type)

        ' In case the width of new ordercode is different from width of original ordercode and the current selection is made for 'Splitter Generic With Casing', carry the width info over the wizard data
        If oldProductWrapper.Width <> newProductWrapper.Width AndAlso _SelectionData.ProductSelectionData.IsSplitterType Then
            ' The wrapper value is divided by 1000 before storing, so a width of 600 becomes a
            ' WidthMaxValue of 0.6.
            _SelectionData.ProductSelectionData.WidthMaxValue = newProductWrapper.Width / 1000
            _SelectionData.ProductSelectionData.FixedWidthIsChecked = True
            recalculationRequired = True
        End If

        ' In case the height of new ordercode is different from height of original ordercode and the current selection is made for 'Splitter Generic With Casing', carry the height info over the wizard data
        If oldProductWrapper.Height <> newProductWrapper.Height AndAlso _SelectionData.ProductSelectionData.IsSplitterType Then
            _SelectionData.ProductSelectionData.HeightMaxValue = newProductWrapper.Height / 1000
            _SelectionData.ProductSelectionData.FixedHeightIsChecked = True
            recalculationRequired = True
        End If

        ' In case the length of new ordercode is different from length of original ordercode, carry the length info over the wizard data
        If oldProductWrapper.Length <> newProductWrapper.Length Then
            If _SelectionData.ProductSelectionData.IsSplitterType Then
                _SelectionData.ProductSelectionData.LengthMaxValue = newProductWrapper.Length / 1000
                _SelectionData.ProductSelectionData.FixedLengthIsChecked = True
            Else 'Circular Silencer
                _SelectionData.ProductSelectionData.CircularLengthMaxValue = newProductWrapper.Length / 1000
                _SelectionData.ProductSelectionData.CircularLengthIsFixed = True
            End If
            recalculationRequired = True
        End If

        ' In case the diameter of new ordercode is different from diameter of original ordercode and the current selection is made for 'Circular Silencer', carry the slotwidth info over the wizard data
        If _SelectionData.ProductSelectionData.IsCircularType AndAlso Not Double.IsNaN(newProductWrapper.SlotWidth) AndAlso oldProductWrapper.SlotWidth <> newProductWrapper.SlotWidth Then
            _SelectionData.ProductSelectionData.DiameterMaxValue = newProductWrapper.SlotWidth / 1000
            _SelectionData.ProductSelectionData.DiameterIsFixed = True
            recalculationRequired = True
        End If
        Return recalculationRequired
    End Function

    ''' <summary>
    ''' Supplies values for the octave-band columns from the stored candidate. Unknown keys are
    ''' ignored, and headers outside the eight bands keep whatever value the grid passed in.
    ''' </summary>
    Private Sub ResultGridPanel_DisplayValue(ByVal sender As Object, ByRef e As Wizards.ResultGridPanel.DisplayValueEventArgs) Handles ResultGridPanel.DisplayValue
        ' Grid rows can be drawn before a calculation result exists for their key, so a missing
        ' key leaves the value untouched.
        If _wizardResults.ContainsKey (e.ResultKey) = False Then
            Exit Sub
        End If
        Dim header = e.Header
        Select Case header
            Case SilencersHeaders.eHeaders.db63Hz
                e.Value = _wizardResults (e.ResultKey).Db63Hz.Value

            Case SilencersHeaders.eHeaders.db125Hz
                e.Value = _wizardResults (e.ResultKey).Db125Hz.Value

            Case SilencersHeaders.eHeaders.db250Hz
                e.Value = _wizardResults (e.ResultKey).Db250Hz.Value

            Case SilencersHeaders.eHeaders.db500Hz
                e.Value = _wizardResults (e.ResultKey).Db500Hz.Value

            Case SilencersHeaders.eHeaders.db1kHz
                e.Value = _wizardResults (e.ResultKey).Db1kHz.Value

            Case SilencersHeaders.eHeaders.db2kHz
                e.Value = _wizardResults (e.ResultKey).Db2kHz.Value

            Case SilencersHeaders.eHeaders.db4kHz
                e.Value = _wizardResults (e.ResultKey).Db4kHz.Value

            Case SilencersHeaders.eHeaders.db8kHz
                e.Value = _wizardResults (e.ResultKey).Db8kHz.Value
        End Select
    End Sub

End Class
