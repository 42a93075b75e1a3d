' Hosts the silencer selection wizard: it binds the current SilencerWizardData to its input
' sub-panels, runs the calculation on demand, and shows filtered results with prices and media.
' Setting WizardData resets the results, fills in default product choices, rebinds every sub-panel
' and subscribes to the selection and filter change events. A change to calculation inputs clears
' the results and re-enables Calculate; a change to filter data only re-filters the stored result
' rows. FillResults stores the calculated results, and filtering, price lookup, row reselection
' and photo display all work from that stored data. Price results come back asynchronously through
' price service events that are matched by task id.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Services.SilencersWizards.Generic
Imports NLog
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Data.DataAccess.Interfaces
Imports System.Linq
Imports CYSADEX.Data.Product
Partial Public Class SilencerWizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "privates"

#Region "logging"

    ''' <summary>
    ''' Shared logger named after the class's full type name; every error caught in this control is
    ''' written here.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SilencerWizardPanel).FullName)
    Private Shared ReadOnly LogType As String = "SilencerWizardPanel"

#End Region 'logging


    'private WizardResultsService
    Private _wizardResultsService As WizardResultsService

#End Region 'privates

#Region "public methods"

#Region "constructor"

    ''' <summary>
    ''' Sets up the designer controls, registers the disposal hook, subscribes to services and
    ''' creates the media viewer, in that order.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If components Is Nothing Then
            ' The designer may leave components unset when it created no components, so a
            ' container is created here before anything is added to it.
            components = New System.ComponentModel.Container
        End If
        ' Hands OnDisposing to a DisposerComponent held in components, so the event unsubscription
        ' is tied to the lifetime of that container.
        components.Add(New DisposerComponent(AddressOf OnDisposing))


        ' Runs after InitializeComponent because it attaches the media viewer to
        ' MediaControlPanel.grpMediaGroup, which must already exist.
        InitializeEventhandlers()

        ' Takes every check box of the splitter dimension panel out of the tab order, so keyboard
        ' navigation skips them.
        Dimension4SplitterDataPanel.SetTabStopForAllCheckBoxes(False)
    End Sub

#End Region 'constructor

    ''' <summary>
    ''' Shows exactly one of the two size layout items for the selected category: the rectangular
    ''' size item for Rectangular and the circular one for Circular. Any other category leaves both
    ''' visibilities as they were. Only the circular panel is rebound here, so it reflects the
    ''' current selection data whenever the layout is updated.
    ''' </summary>
    Private Sub UpdateDimensionPanel()
        If _WizardData.SelectionData.ProductSelectionData.Category = AttenuatorCategory.Rectangular Then
            lciSize.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            lciCircularSize.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            lciSize.TextVisible = False
        End If

        If _WizardData.SelectionData.ProductSelectionData.Category = AttenuatorCategory.Circular Then
            lciSize.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            lciCircularSize.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            lciCircularSize.TextVisible = False

            Dimension4CircularDataPanel.RefreshBindings(New Dimension4CircularPanelBindingData(_WizardData.SelectionData))
        End If
    End Sub

#Region "data binding"


    'WizardData
    Private _WizardData As SilencerWizardData
    ''' <summary>
    ''' The setter must run before the panel is used, because nearly every handler here reads
    ''' _WizardData without a null check.
    ''' </summary>
    Public Property WizardData As SilencerWizardData
        Get
            Return _WizardData
        End Get
        Set(value As SilencerWizardData)
            ' Assigning the same data again returns early, so the current results and bindings
            ' stay as they are.
            If value.Equals(_WizardData) Then

                Return
            End If
            ' Handlers on the previous data are removed first, so the old instance no longer
            ' drives this panel after the swap.
            If _WizardData IsNot Nothing Then
                RemoveHandler _WizardData.SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
                RemoveHandler _WizardData.SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
            End If
            _WizardData = value
            ' Called only after the assignment, because ClearResults writes SelectedProduct on the
            ' new data.
            ClearResults()

            ' With no product array and a blank product string, defaults are applied: Rectangular
            ' category, Splitter type and a two-entry product array. If only the string is set, it
            ' becomes a one-element array; an existing array is left unchanged.
            If _WizardData.SelectionData.Products Is Nothing AndAlso String.IsNullOrWhiteSpace(_WizardData.SelectionData.ProductSelectionData.Products) Then
                _WizardData.SelectionData.ProductSelectionData.Category = AttenuatorCategory.Rectangular
                Dim air() As String = {"MS", "XS"}
                _WizardData.SelectionData.Products = air
                _WizardData.SelectionData.ProductSelectionData.Type = AttenuatorType.Splitter
            ElseIf _WizardData.SelectionData.Products Is Nothing AndAlso Not String.IsNullOrWhiteSpace(_WizardData.SelectionData.ProductSelectionData.Products) Then
                _WizardData.SelectionData.Products = New String() {_WizardData.SelectionData.ProductSelectionData.Products}
            End If

            ' Gives the grid a new empty table from SilencersWizardCalculations, which
            ' FilterResultTable later clones for its schema.
            ResultGridPanel.ResultsTable = SilencersWizardCalculations.InitializeDataTable

            ' Each sub-panel receives a new binding object built over the same SelectionData, so
            ' all panels edit one shared selection.
            AerodynamicDataPanel.RefreshBindings(New AerodynamicPanelBindingData(_WizardData.SelectionData))
            AttenuationDataPanel.RefreshBindings(New AttenuationPanelBindingData(_WizardData.SelectionData))
            Dimension4SplitterDataPanel.RefreshBindings(New Dimension4SplitterPanelBindingData(_WizardData.SelectionData))
            Dimension4CircularDataPanel.RefreshBindings(New Dimension4CircularPanelBindingData(_WizardData.SelectionData))
            ResultGridPanel.RefreshBindings(New ResultGridPanelBindingData(_WizardData.SelectionData, True))

            ' Runs after the sub-panels are bound; it updates the size layout for the category and
            ' builds this panel's own binding source.
            InitializeDatabinding()

            ' Subscribed only after all bindings are in place, so setting up the panels does not
            ' fire the calculation or filter handlers.
            AddHandler _WizardData.SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
            AddHandler _WizardData.SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
            ' Lets the wizard data rebuild its own internal subscriptions after being attached.
            _WizardData.reinitEventHandlers()
        End Set
    End Property

#End Region 'data binding

#End Region 'public methods

#Region "privates"

#Region "initializing"

    'initialize all needed eventhandlers
    Private Sub InitializeEventhandlers()
        ' In the development environment no price service handlers are added and no media viewer
        ' is created, so _MediaViewer stays Nothing and later code has to check for that.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        ' The handlers are removed before being added, so a second call cannot subscribe them
        ' twice.
        Dim priceService As IPriceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()
        RemoveHandler priceService.PricesChanged, AddressOf PriceService_PricesChanged
        RemoveHandler priceService.StateChanged, AddressOf PriceService_StateChanged
        AddHandler priceService.PricesChanged, AddressOf PriceService_PricesChanged
        AddHandler priceService.StateChanged, AddressOf PriceService_StateChanged

        'MediaViewer
        _MediaViewer = New MediaViewer

        ' The viewer fills the media group box and sits in front of the group's other controls.
        With _MediaViewer
            .BringToFront()
            .Dock = DockStyle.Fill
            .Parent = MediaControlPanel.grpMediaGroup
        End With
        MediaControlPanel.grpMediaGroup.Controls.Add(_MediaViewer)
        ' The viewer is left out of the tab order, like the splitter check boxes.
        _MediaViewer.TabStop = False
        RemoveHandler _MediaViewer.DynamicPaintingRequired, AddressOf _MediaViewer_DynamicPaintingRequired
        ' This event asks this panel to draw product images on demand; see
        ' _MediaViewer_DynamicPaintingRequired.
        AddHandler _MediaViewer.DynamicPaintingRequired, AddressOf _MediaViewer_DynamicPaintingRequired

        'ResultGridPanel (directly in code bebind)

    End Sub

    'Initialize data binding 
    Private _bindingData As SilencerWizardPanelBindingData
    ''' <summary>
    ''' Binding source over _bindingData; a new one is made for each wizard data assignment.
    ''' </summary>
    Private _bindingSource As BindingSource
    ''' <summary>
    ''' Task id for price requests; price events whose id differs from it are ignored.
    ''' </summary>
    Private _priceTaskId As String = Nothing
    ''' <summary>
    ''' Media of the focused result's series; it is replaced with a new collection when the viewer
    ''' is cleared or a photo is loaded.
    ''' </summary>
    Private _wsMedia As MediaCollection

    ''' <summary>
    ''' Must run after _WizardData is set, since both the layout update and the binding data read
    ''' it.
    ''' </summary>
    Private Sub InitializeDatabinding()
        UpdateDimensionPanel()

        _bindingData = New SilencerWizardPanelBindingData(_WizardData)
        _bindingSource = New BindingSource With {.DataSource = _bindingData}
    End Sub

#End Region 'initializing

#Region "eventhandler"


    ''' <summary>
    ''' Declared WithEvents, but its painting handler is attached and detached with AddHandler and
    ''' RemoveHandler elsewhere in this class.
    ''' </summary>
    Private WithEvents _MediaViewer As MediaViewer

    'On Calculation Data changed clear the result grid and filter
    Private Sub OnCalculationDataChanged(sender As Object, e As PropertyChangedEventArgs)
        ' Forgets the product to reselect, so a later filter pass selects the first row instead of
        ' a product from the old results.
        _ProductToReselect = Nothing
        ClearResults()

        ' Calculate is enabled again because the inputs no longer match the results shown; the
        ' calculate click handler disables it.
        ResultGridPanel.cmdCalculateNew.Enabled = True
    End Sub

    'On Filter Data changed filter the result and bind the visual representation of the filter and the filtered data
    Private _ProductToReselect As Data.SilencersData

    ''' <summary>
    ''' Changes to filter data do not recalculate; they only re-filter the stored _ResultList, so
    ''' the selected product is kept in order to focus the same row again.
    ''' </summary>
    Private Sub OnFilterDataChanged(sender As Object, e As PropertyChangedEventArgs)
        'saving product, to reselect after filtering
        _ProductToReselect = _WizardData.SelectedProduct
        ApplyFilterAndShowResult()
    End Sub

    'Calculate button press 
    Private Sub ResultGridPanel_CalculateButtonClick(sender As Object, e As EventArgs) Handles ResultGridPanel.CalculateButtonClick
        ' Disabled until the next input change, so F5 or a second click cannot start the same
        ' calculation again.
        ResultGridPanel.cmdCalculateNew.Enabled = False

        FillResults()
    End Sub

    'selection event manager for multiple selection, pageing and cell click 
    Private Sub ResultGridPanel_SelectionChanged(ByVal sender As Object, ByVal e As ResultGridPanel.SelectionChangedEventArgs) Handles ResultGridPanel.SelectionChanged
        ' A selection event without an order code is ignored entirely: the selection stays, no
        ' photo is loaded and no validity message is sent.
        If Not e.Ordercode Is Nothing Then

            Dim valid As Boolean = False
            ' Both selections are reset before the lookup, so a result key not found in
            ' _wizardResults leaves no product selected.
            _WizardData.SelectedProduct = Nothing
            _WizardData.SelectedGenericProduct = Nothing
            'check is there no selection of any kind in this if there is a try of deselect something
            If e.Ordercode Is Nothing Then
                valid = False
            Else
                If Not _wizardResults Is Nothing AndAlso _wizardResults.Count > 0 Then
                    If _wizardResults.ContainsKey(e.ResultKey) Then
                        ' A clone of the result's product is stored, so changing its input
                        ' properties below does not change the stored calculation result.
                        _WizardData.SelectedGenericProduct = _wizardResults(e.ResultKey).Product.CloneDataContract

                        UpdateInputsProductData(_WizardData.SelectedGenericProduct)
                    End If
                End If

                valid = True
            End If
            ' fill media control group with current picture
            SetPhoto()
            ' Publishes validity for other listeners, which ClearResults uses to disable the
            ' commit and offer actions.
            Dim notificationService As INotificationService = CommonServiceLocator.ServiceLocator.
                                                      Current.GetInstance(Of INotificationService)()
            notificationService.Publish(Of ValidityChangedMessage)(
                                        New ValidityChangedMessage(valid))
        End If
    End Sub

    ''' <summary>
    ''' Copies the current wizard inputs into the matching technical properties of product.
    ''' Properties from all property sets are first collected into one dictionary keyed by
    ''' TechnicalPropertyId. Each input is written only when a property with its id exists, so
    ''' products without a given property are skipped. ToDictionary throws if two sets contain the
    ''' same id.
    ''' </summary>
    Public Sub UpdateInputsProductData(ByVal product As CYSADEX.Data.Product.Models.ProductData)
        Dim oUnits As New Tools.Interchange.clsUnits(CYSADEXGlobalization.SystemOfUnits.EnumAsShortcut(CYSADEXGlobalization.CYSADEXSystemOfUnits.SI))
        Dim convService As ISystemOfUnitsConversionService = CommonServiceLocator.ServiceLocator _
                                                            .Current.GetInstance(Of ISystemOfUnitsConversionService)()

        Dim allProperties = product.TechnicalPropertySets.SelectMany(Function(tps) tps.Properties).ToDictionary(Function(tp) tp.TechnicalPropertyId)

        Dim td As CYSADEX.Data.Product.Models.TechnicalPropertyData = Nothing
        If allProperties.TryGetValue(CYSADEX.Common.Models.PropertiesPool.VolumeFlow, td) Then
            ' Only the volume flow passes through the unit conversion service, from SI to the UI
            ' unit system; every other value below is copied unchanged.
            td.Value = convService.ConvertFromSItoUI(WizardData.SelectionData.ProductSelectionData.AirVolumeFlow.Value, Tools.Interchange.clsUnits.eUnit.eNONE)
        End If

        If allProperties.TryGetValue(New Guid("8038315A-40D1-4D9C-B52B-EE4172939851"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AirVelocity.Value
        End If

        If allProperties.TryGetValue(New Guid("81B1F7C9-FCA8-4873-8D8A-1A5090188CB4"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.SoundPowerLevel.Value
        End If

        If allProperties.TryGetValue(New Guid("2B28D77B-47F4-48A3-B050-9A14472A25DD"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AirPressureDrop.Value
        End If

        If allProperties.TryGetValue(New Guid("C9DBFA1D-35A2-4A5F-A18B-EB254666A58E"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.WidthMax.Value
        End If
        If allProperties.TryGetValue(New Guid("39794CB1-801F-4AE2-9E06-EEA9F9B5AA6A"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.WidthIsFixed
        End If

        If allProperties.TryGetValue(New Guid("02D7FD9D-8DE8-4D19-9D65-62367AA13833"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.HeightMax.Value
        End If
        If allProperties.TryGetValue(New Guid("3DDD43E6-B9A1-4685-BD35-C99BD6C3506C"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.HeightIsFixed
        End If


        ' The same two property ids receive the circular length values for circular types and the
        ' general length values otherwise.
        If WizardData.SelectionData.ProductSelectionData.IsCircularType Then
            If allProperties.TryGetValue(New Guid("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23"), td) Then
                td.Value = WizardData.SelectionData.ProductSelectionData.CircularLengthMax.Value
            End If
            If allProperties.TryGetValue(New Guid("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5"), td) Then
                td.Value = WizardData.SelectionData.ProductSelectionData.CircularLengthIsFixed
            End If
        Else
            If allProperties.TryGetValue(New Guid("0BEAA7A2-97D8-4FD2-AE3D-F8CEC7EDFF23"), td) Then
                td.Value = WizardData.SelectionData.ProductSelectionData.LengthMax.Value
            End If
            If allProperties.TryGetValue(New Guid("887B2B33-C9DA-489A-BE9E-56EE14CF2AE5"), td) Then
                td.Value = WizardData.SelectionData.ProductSelectionData.LengthIsFixed
            End If
        End If

        If allProperties.TryGetValue(New Guid("9F00CABE-EE2B-4753-836D-2D62617C42C1"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.DiameterMax.Value
        End If

        If allProperties.TryGetValue(New Guid("71CDD16A-63DA-4D6D-81D1-F7E8959D383D"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.DiameterIsFixed
        End If


        ' The whole-octave-band flag and the eight band values from 63 Hz to 8 kHz are copied in
        ' order, one property per id.
        If allProperties.TryGetValue(New Guid("B32E935E-C349-400D-B2D2-0F743FC36374"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.SpecifyWholeOctaveBand
        End If
        If allProperties.TryGetValue(New Guid("1CA9BF3A-FC4B-4E72-B4E3-445A3B06E566"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt63Hz.Value
        End If
        If allProperties.TryGetValue(New Guid("B38B48B7-C243-46A7-A5C7-1322459F0D3C"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt125Hz.Value
        End If
        If allProperties.TryGetValue(New Guid("87CA3A1C-4DA1-4AA4-A35F-45BE88067922"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt250Hz.Value
        End If
        If allProperties.TryGetValue(New Guid("A3076319-51C1-4719-8F27-7DE2B2211A8B"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt500Hz.Value
        End If
        If allProperties.TryGetValue(New Guid("A6152354-3C74-4BB8-968D-58D42413B283"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt1kHz.Value
        End If
        If allProperties.TryGetValue(New Guid("E5B03053-B26B-4797-9E60-68445B98924F"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt2kHz.Value
        End If
        If allProperties.TryGetValue(New Guid("23611EC5-04D9-4D86-A1C2-6374AA16F864"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt4kHz.Value
        End If
        If allProperties.TryGetValue(New Guid("93CD44E7-4F28-41B7-B930-3C2682CDC3C0"), td) Then
            td.Value = WizardData.SelectionData.ProductSelectionData.AttenuationAt8kHz.Value
        End If
    End Sub

    'clean up when component is disposing
    Private Sub OnDisposing(ByVal disposing As Boolean)
        ' Errors during unsubscription are logged rather than thrown, so disposal of the control
        ' continues.
        Try
            Dim priceService As IPriceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()
            ' Each source is checked first, because in the development environment no handlers
            ' were added and no viewer exists.
            If Not priceService Is Nothing Then
                RemoveHandler priceService.PricesChanged, AddressOf PriceService_PricesChanged
                RemoveHandler priceService.StateChanged, AddressOf PriceService_StateChanged
            End If
            If Not _MediaViewer Is Nothing Then RemoveHandler _MediaViewer.DynamicPaintingRequired, AddressOf _MediaViewer_DynamicPaintingRequired
            If _WizardData IsNot Nothing Then
                RemoveHandler _WizardData.SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
                RemoveHandler _WizardData.SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends progress text from the results service to the busy dialog; once _pastime is Nothing
    ''' the text is dropped.
    ''' </summary>
    Private Sub OnNextPatternMessage(sender As Object, message As String)
        If _pastime IsNot Nothing Then
            _pastime.UpdateDescription(message)
        End If
    End Sub

#End Region 'eventhandler

#Region "results"

    'Fill the results 
    Private _wizardResults As SortedList(Of String, WizardDataResult)

    ''' <summary>
    ''' Shows a busy dialog, computes the results from a snapshot of the selection, then filters and
    ''' displays them. The Finally block closes the dialog even when the calculation throws.
    ''' </summary>
    Private Sub FillResults()
        _pastime = New Pastime("Calculating ...", False)
        Try
            ' Null-conditional clears skip lists that were never created.
            _wizardResults?.Clear()
            _ResultList?.Clear()

            ' A binary clone of the selection is used, so edits made during the calculation do not
            ' change the input it works on.
            Dim filterProductData As Data.SilencersSelectionData = _WizardData.SelectionData.CloneBinary()
            Dim productSelectionData As ProductSelectionData = _
                filterProductData.GetProductSelectionData

            ' A new service is created for each run, and its progress event is connected to the
            ' busy dialog.
            _wizardResultsService = New WizardResultsService()
            AddHandler _wizardResultsService.OnNextPatternMessage, AddressOf OnNextPatternMessage
            _wizardResults = _wizardResultsService.BuildWizardGridData(Nothing, productSelectionData)
            ' Turns the calculated results into the string rows that FilterResultTable filters and
            ' adds to the grid.
            _ResultList = _wizardResultsService.GenericWizardResultToResult(productSelectionData, _wizardResults)

            ApplyFilterAndShowResult()
        Finally
            _pastime.Dispose()
        End Try

    End Sub

    'Simple clearing of the results 
    Private Sub ClearResults()
        ' A new empty list, so ApplyFilterAndShowResult finds no rows until the next calculation.
        _ResultList = New SortedList(Of String, String())

        ClearResultTable()
        ClearMediaViewer()
        ClearFilterHeader()

        ' Clearing the selection here keeps the selected product in step with the emptied grid.
        _WizardData.SelectedProduct = Nothing

        'we publish here the message to disable the CommitButton and Create Offer in main window same like in cancel click 
        Dim notificationService As INotificationService = CommonServiceLocator.ServiceLocator.
                                                              Current.GetInstance(Of INotificationService)()
        notificationService.Publish(Of ValidityChangedMessage)(
                                        New ValidityChangedMessage(False))

    End Sub

    'Simple clearing of the result table 
    Private Sub ClearResultTable()
        ' The table is missing before the first WizardData assignment, so this can be called at
        ' any time.
        If Not ResultGridPanel.ResultsTable Is Nothing Then
            ResultGridPanel.ResultsTable.Clear()
        End If
    End Sub

#Region "RESULT FILTER"

    'List of all results to filter
    Private _ResultList As New SortedList(Of String, String())

    'Filter the results and set signal columns 
    Private Sub ApplyFilterAndShowResult()
        ' Runs on every calculation and every filter change. With no stored rows the grid stays
        ' empty and no prices are requested, but reselection still runs.
        UpdateDimensionPanel()
        ClearResultTable()

        Dim filteredTable As DataTable = Nothing

        If Not _ResultList Is Nothing AndAlso _ResultList.Count > 0 Then

            filteredTable = FilterResultTable()

            ' Prices are requested for all calculated results, not only for the rows that pass the
            ' filter.
            AddPrices(_wizardResults)
        End If
        'select the only possible result from Data.oProduct
        ReselectProduct()
    End Sub

    'Filter the results table  
    Private Function FilterResultTable() As DataTable
        ' Clears the grid table, then refills it with only the rows that pass the filter. For
        ' example, with 10 stored rows of which 3 pass, the grid shows 3 rows and the header reads
        ' "3 of 10 results displayed.".
        Dim refTable As DataTable = ResultGridPanel.ResultsTable
        ' Clone copies the table's columns without its rows, so filtered rows can be collected in
        ' the same schema.
        Dim filteredTable As DataTable = refTable.Clone
        ' The same dictionary is passed to Filter for every row, so whatever it records builds up
        ' across the whole pass.
        Dim signalColumns As New Dictionary(Of String, Integer)

        refTable.Clear()

        For idx As Integer = 0 To _ResultList.Count - 1
            Dim isFiltered = SilencersWizardCalculations.Filter(_WizardData.SelectionData.FilterData, _ResultList.Values(idx), signalColumns)
            If isFiltered Then filteredTable.Rows.Add(_ResultList.Values(idx))
        Next
        ' Merge adds the collected rows to the grid's own table, which keeps the grid bound to
        ' that table object.
        refTable.Merge(filteredTable)

        'set header of filter result 
        SetFilterHeader(refTable.Rows.Count, _ResultList.Count)


        Return filteredTable
    End Function

    'reselect method to set the focus on exactly one result table 
    Private Sub ReselectProduct(ByVal ocPresentation As String)

        ' Focuses the row with the given order code presentation; with none given, the first row
        ' is focused.
        If Not String.IsNullOrEmpty(ocPresentation) Then
            ResultGridPanel.SelectResult(ocPresentation)
        Else
            ResultGridPanel.SelectFirstResult()
        End If
    End Sub


    'reselect method when _ProductToReselect not equals nothing
    Private Sub ReselectProduct()
        ' The product saved by OnFilterDataChanged is focused again after filtering; after a
        ' calculation it has been cleared, so the first row is used.
        If Not _ProductToReselect Is Nothing Then
            ReselectProduct(_ProductToReselect.OrderCodePresentation)
        Else
            ReselectProduct(Nothing)
        End If

    End Sub


#End Region 'RESULT FILTER

#Region "RESULT GRID TEXT"

    'Set the header text after filtering 
    Private Sub SetFilterHeader(ByVal cntFilter As Integer, ByVal cntAll As Integer)
        ' The header is reset to the translated "Filters" first, so counts are not added again on
        ' each filter pass.
        ClearFilterHeader()


        Dim oTrans As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim sAdd As String = vbTab

        ' The count text is translated with its placeholders and then filled in, and a tab
        ' separates it from the header text.
        sAdd += String.Format(oTrans.Translate("{0} of {1} results displayed."), cntFilter, cntAll)
        ResultGridPanel.lcgFilter.Text &= sAdd

    End Sub


    Private Sub ClearFilterHeader()
        Dim oTrans As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ResultGridPanel.lcgFilter.Text = oTrans.Translate("Filters")

    End Sub


#End Region 'RESULT GRID TEXT

    'fill the grid with the values of the silencerdata inside the wizardresults 
    Private Sub ResultGridPanel_DisplayValue(ByVal seder As Object, ByRef e As ResultGridPanel.DisplayValueEventArgs) Handles ResultGridPanel.DisplayValue
        ' Supplies the eight octave band values from the stored result for that key; other headers
        ' and unknown keys leave e.Value unchanged.
        If _wizardResults.ContainsKey(e.ResultKey) Then
            Select Case e.Header
                Case SilencersHeaders.eHeaders.db63Hz
                    e.Value = _wizardResults(e.ResultKey).Db63Hz.Value
                Case SilencersHeaders.eHeaders.db125Hz
                    e.Value = _wizardResults(e.ResultKey).Db125Hz.Value
                Case SilencersHeaders.eHeaders.db250Hz
                    e.Value = _wizardResults(e.ResultKey).Db250Hz.Value
                Case SilencersHeaders.eHeaders.db500Hz
                    e.Value = _wizardResults(e.ResultKey).Db500Hz.Value
                Case SilencersHeaders.eHeaders.db1kHz
                    e.Value = _wizardResults(e.ResultKey).Db1kHz.Value
                Case SilencersHeaders.eHeaders.db2kHz
                    e.Value = _wizardResults(e.ResultKey).Db2kHz.Value
                Case SilencersHeaders.eHeaders.db4kHz
                    e.Value = _wizardResults(e.ResultKey).Db4kHz.Value
                Case SilencersHeaders.eHeaders.db8kHz
                    e.Value = _wizardResults(e.ResultKey).Db8kHz.Value
            End Select
        End If
    End Sub


#End Region

#Region "price and photo"

    ''' <summary>
    ''' Builds an order code adapter with split info for every stored result and sends them in one
    ''' price request. Nothing is requested when there are no results. A request that throws is
    ''' logged and leaves the grid without prices.
    ''' </summary>
    Private Sub AddPrices(ByVal data As SortedList(Of String, WizardDataResult))
        If Not data Is Nothing AndAlso data.Count > 0 Then
            Dim _prodList = data.Values.Select(Function(productData As WizardDataResult) As IOrdercodeBase
                                                   Dim productOrdercode = OCService.GetInstance().GetOrdercode(productData.Product.OrdercodeState)
                                                   productOrdercode.SetSplitInfo(productData.SplitInfo)
                                                   Return New Tools.OrderCode.OrdercodeAdapter(productOrdercode)
                                               End Function).Cast(Of IOrdercodeBase).ToList

            Dim priceService As IPriceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()
            Try
                ' If the request throws, the error is logged and the grid simply shows no
                ' prices.
                _IsGettingPrices = priceService.GetPrices(_prodList, _priceTaskId)
            Catch ex As Exception
                Log.Error(ex)
                _IsGettingPrices = False
            End Try
            priceService = Nothing

        End If
    End Sub

    'Take prices from service and update the grid 
    Private Sub PriceService_PricesChanged(prices As  _
        System.Collections.Generic.IDictionary(Of CYSADEX.Core.PriceKey, CYSADEX.Core.IPrice), taskId As String)

        ' Only prices for this panel's current task are used; the comparison ignores case, so
        ' "Task1" and "task1" match.
        If String.Compare(taskId, _priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            UpdateResultGridWithPrices(prices)
            'reset IsGettingprices to allow clean up form 
            _IsGettingPrices = False
        End If

    End Sub


    Private Sub PriceService_StateChanged(message As String, state As IPriceService.PriceState, taskId As String)

        If String.Compare(taskId, _priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            ' Done or Failed only resets the flag: UpdateResultGridWithPrices returns at once when
            ' given Nothing.
            If state = IPriceService.PriceState.Done OrElse
                state = IPriceService.PriceState.Failed Then
                UpdateResultGridWithPrices(Nothing)
                'reset IsGettingprices to allow clean up form 
                _IsGettingPrices = False
            End If
        End If

    End Sub


    Private Sub UpdateResultGridWithPrices(prices As _
            System.Collections.Generic.IDictionary(Of CYSADEX.Core.PriceKey, CYSADEX.Core.IPrice))

        ' With no prices or no grid table, rows are left untouched.
        If VBLang.IsNothing(prices) OrElse VBLang.IsNothing(ResultGridPanel.ResultsTable) Then
            Return
        End If

        Dim priceService As IPriceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()

        For Each row As DataRow In ResultGridPanel.ResultsTable.Rows
            ' Column 23 of each row holds the key into _wizardResults; the order code is rebuilt
            ' from that result with its split info.
            Dim productdata = _wizardResults(row(23))
            Dim ordercode = OCService.GetInstance().GetOrdercode(productdata.Product.OrdercodeState)
            ordercode.SetSplitInfo(productdata.SplitInfo)
            Dim price As CYSADEX.Core.IPrice = Nothing
            If priceService.ConnectOrdercodeWithPrices(New Tools.OrderCode.OrdercodeAdapter(ordercode), prices, price) Then
                ' For Splitter order codes the quantity comes from column 2, otherwise it is 1.
                ' For example, a Splitter row with 4 in column 2 gets a quantity-based price for
                ' 4, written into column 19.
                Dim amount As Integer = If(ordercode.ProductType = "Splitter", CInt(row(2)), 1)
                row(19) = price.GetPriceDisplayString(CYSADEX.Core.PriceType.BasicPrice,
                                            CYSADEX.Core.PriceModification.QuantityBasedPrice,
                                            False, amount, False)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Loads the media for the series of the focused grid row and marks each item valid or not for
    ''' the selected product. Nothing changes when no row is focused.
    ''' </summary>
    Private Sub SetPhoto()
        Dim mediumRepository As IMediumRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IMediumRepository)()

        Dim rowView As System.Data.DataRow = ResultGridPanel.gvSilencer.GetDataRow(ResultGridPanel.gvSilencer.FocusedRowHandle)
        If Not rowView Is Nothing Then
            Dim sSeries As String = rowView("Serie").ToString()
            _wsMedia = New MediaCollection
            _wsMedia = MediaCollection.Parse(mediumRepository.GetBySeries(sSeries))
            For Each item As MediaItem In _wsMedia
                ' Without a generic product the wizard's selected product checks the photo keys;
                ' otherwise a cloned product from the product factory checks each key together
                ' with its media type.
                If _WizardData.SelectedGenericProduct Is Nothing Then
                    ' from wizard
                    item.IsValid = _WizardData.SelectedProduct.PhotoKeyIsValid(item.PhotoKey)
                Else
                    ' from offer
                    Dim genericP As GenericAdapter.Data.GenericProductData = New GenericAdapter.Data.GenericProductData(ServiceLocator.Current.GetInstance(Of Business.Product.IProductFactory)().GetClonedProduct(ServiceLocator.Current.GetInstance(Of Business.Product.IProductFactory)().GetProduct(_WizardData.SelectedGenericProduct, systemOfUnits:=CYSADEXGlobalization.CYSADEXSystemOfUnits.Current)))
                    item.IsValid = genericP.IsPhotoKeyValid(item.PhotoKey, item.Type)
                End If
            Next
            With _MediaViewer
                ' The viewer title is taken from the row's "SerieAlias" column.
                .Text = rowView.Item("SerieAlias").ToString
                .Media = _wsMedia
            End With

        End If
    End Sub


    Private Sub ClearMediaViewer()
        ' The viewer is missing in the development environment, so clearing does nothing there.
        If Not _MediaViewer Is Nothing Then
            _wsMedia = New MediaCollection
            _MediaViewer.Media = _wsMedia
        End If
    End Sub

    'initialize the MediaViewer
    Private Sub initMediaViewer()
        ' Clears the current viewer's media, then creates a new viewer that fills the media group
        ' and subscribes to its painting event.
        ClearMediaViewer()
        'MediaViewer
        _MediaViewer = New MediaViewer

        With _MediaViewer
            .BringToFront()
            .Dock = DockStyle.Fill
            .Parent = MediaControlPanel.grpMediaGroup
        End With
        MediaControlPanel.grpMediaGroup.Controls.Add(_MediaViewer)
        AddHandler _MediaViewer.DynamicPaintingRequired, AddressOf _MediaViewer_DynamicPaintingRequired

    End Sub

    ''' <summary>
    ''' Draws the small and large images for a media item when the viewer requests them. A selected
    ''' generic product is drawn by the IMediaPainter registered under its product type; otherwise
    ''' the wizard product's silencer order code is drawn by SilencersMediaPainter. With neither
    ''' available, an error is logged and the item gets no images.
    ''' </summary>
    Private Sub _MediaViewer_DynamicPaintingRequired(sender As Object, e As DynamicPaintingRequiredEventArgs)
        If Not _WizardData.SelectedGenericProduct Is Nothing Then
            Dim product As Business.Product.Objects.IProduct = ServiceLocator.Current.GetInstance(Of Business.Product.IProductFactory)().GetProduct(_WizardData.SelectedGenericProduct, systemOfUnits:=CYSADEXGlobalization.CYSADEXSystemOfUnits.Current)
            Dim painter As Business.Product.Objects.IMediaPainter = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Business.Product.Objects.IMediaPainter)(product.Ordercode.ProductType)

            With e.MediaItem
                .ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(painter.SmallImage(product))
                .ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(painter.LargeImage(product))
            End With
        ElseIf Not _WizardData.SelectedProduct Is Nothing AndAlso Not _WizardData.SelectedProduct.OrderCode Is Nothing Then
            ' CType throws instead of returning Nothing when the order code is of another type.
            Dim rOrdercode As SilencersOrderCode = CType(_WizardData.SelectedProduct.OrderCode, SilencersOrderCode)
            If Not rOrdercode Is Nothing Then
                With e.MediaItem
                    Dim rPainter As SilencersMediaPainter = New SilencersMediaPainter(rOrdercode)
                    .ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToSKBitmap(rPainter.DrawLargeImage()))
                    .ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToSKBitmap(rPainter.DrawSmallImage()))
                End With

            End If
        Else
            Log.Error("SelectedProduct and Ordercode should not be Nothing.")
        End If

    End Sub

#End Region 'price and photo

#Region "flags"

#Region "getting prices"
    ''' <summary>
    ''' Busy dialog for the running calculation; it also receives the service's progress messages.
    ''' </summary>
    Private _pastime As Pastime = Nothing
    ''' <summary>
    ''' True once the price service accepts a request; set back to False when this panel's task
    ''' delivers prices, reports Done or Failed, or the request throws.
    ''' </summary>
    Private _IsGettingPrices As Boolean = False


#End Region 'getting prices


#End Region 'flags

#End Region 'privates

    'Here we use F5 to run the calculation
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean

        ' F5 acts only while Calculate is enabled, so it cannot restart a calculation whose inputs
        ' have not changed.
        If keyData = System.Windows.Forms.Keys.F5 AndAlso ResultGridPanel.cmdCalculateNew.Enabled Then
            ResultGridPanel.cmdCalculateNew.PerformClick()

            ' After the click, focus moves to the result grid so the results can be browsed with
            ' the keyboard.
            If ResultGridPanel.gcSilencer.CanFocus Then
                ResultGridPanel.gcSilencer.Focus()
            End If

            ' Returning True marks F5 as handled, so it is not processed any further.
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
