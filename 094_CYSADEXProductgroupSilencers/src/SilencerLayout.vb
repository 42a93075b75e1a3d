' Drives the silencer selection layout by binding one SilencersData object to the dimension,
' aerodynamic, attenuation and result grid panels, and by showing its acoustic outputs and series
' media. InitGui must run after construction: it attaches property-change handlers to the
' selection data, so calculation inputs clear the results and filter inputs refilter them. The
' Calculate button or F5 fills _ResultList; that list is filtered into the grid and then sent to
' the price service. Priced tables come back through OnPriceTableUpdated and are merged on the UI
' thread only when their task id matches the current one. Choosing a grid row publishes an
' order-code change. OnDisposing, run through a DisposerComponent, removes the subscriptions.
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports NLog
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Productgroup
Imports CYSADEX.Core.Forms.Controls
Imports Tools.Interchange.clsUnits
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Wizards
Imports System.ComponentModel

Partial Public Class SilencerLayout
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SilencerLayout).FullName)
    Private Shared ReadOnly LogType As String = "SilencerLayout"

    ''' <summary>
    ''' Undoes the subscriptions made in InitializeEventhandlers and InitGui, so the notification
    ''' service, the price service and the data object stop calling into this control after it is
    ''' disposed. It runs through the DisposerComponent that the constructor adds to components.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
        Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        If notificationService IsNot Nothing Then
            notificationService.RemoveSubscriber(Me)
        End If
        Dim priceservice = ServiceLocator.Current.GetInstance(Of IPriceService)
        If priceservice IsNot Nothing Then
            RemoveHandler priceservice.PriceTableUpdated, AddressOf OnPriceTableUpdated
        End If

        If _DataObject IsNot Nothing Then
            RemoveHandler _DataObject.SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
            RemoveHandler _DataObject.SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
        End If

        _MediaViewer = Nothing
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' In the designer the constructor stops here, before any service locator lookup. The
        ' control is then left without handlers, a result table or a disposer.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        InitializeEventhandlers()

        ' The results table schema comes from SilencersWizardCalculations. FilterResultTable
        ' clones it and adds _ResultList rows to the clone, so those rows must match its columns.
        ResultGridPanel.ResultsTable = SilencersWizardCalculations.InitializeDataTable()

        ' The designer may leave components as Nothing when it creates no components; a container
        ' is needed so the DisposerComponent has somewhere to be registered.
        If (components Is Nothing) Then
            components = New System.ComponentModel.Container()
        End If
        components.Add(New DisposerComponent(AddressOf OnDisposing))
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private _DataObject As SilencersData
    Private _bindingData As SilencerWizardPanelBindingData
    Private _bindingSource As BindingSource
    ''' <summary>
    ''' Id of the pending price request, or Nothing when there is none. It is used both to cancel
    ''' the request and to accept only matching price tables.
    ''' </summary>
    Private _priceTaskId As String = Nothing
    Private _priceTableAdapter As New SilencerPriceTableAdapter()
    Private _wsMedia As MediaCollection

    Private WithEvents _MediaViewer As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer

    ''' <summary>
    ''' Holds every calculated result row, unfiltered. Each filter pass rebuilds the visible grid
    ''' from it, so filtering never needs a recalculation.
    ''' </summary>
    Private _ResultList As New SortedList(Of String, String())
    ''' <summary>
    ''' Set while rows are merged into the grid from code, so ResultGridPanel_SelectionChanged
    ''' ignores the selection changes those merges cause.
    ''' </summary>
    Private _ignoreSelectionChanged As Boolean = False
    ''' <summary>
    ''' True only while ResultGridPanel_SelectionChanged publishes the chosen order code, so that
    ''' OnOrderCodeChanged keeps the result list the user picked from instead of clearing it.
    ''' </summary>
    Private _resultSelectionChanged As Boolean = False
    Private _DimensionPanel As IDimensionPanel

    Public Event RecalculateNewOrderCode()
    Public Event RefreshOrderCodeButtons()

    Private Sub InitializeDatabinding()
        _bindingSource = New BindingSource()
        _bindingSource.DataSource = _bindingData
    End Sub

    Private Sub InitializeEventhandlers()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

        notificationService.AddSubscriber(Of OrderCodeChangedMessage)(AddressOf OnOrderCodeChanged)
        notificationService.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
        notificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChangedChanged) ' shall have filter changed behaviour

        Dim priceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()
        ' The handler is removed before it is added, so calling this more than once cannot attach
        ' it twice.
        RemoveHandler priceService.PriceTableUpdated, AddressOf OnPriceTableUpdated
        AddHandler priceService.PriceTableUpdated, AddressOf OnPriceTableUpdated

        ' The media viewer is created in code and docked to fill grpMediaGroup; SetPhoto supplies
        ' its media later.
        _MediaViewer = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer

        With _MediaViewer
            .BringToFront()
            .Dock = System.Windows.Forms.DockStyle.Fill
            .Parent = grpMediaGroup
            grpMediaGroup.Controls.Add(_MediaViewer)
            CType(_MediaViewer, Control).TabStop = False
            ' The same remove-then-add pattern keeps a single DynamicPaintingRequired handler on
            ' the viewer.
            RemoveHandler _MediaViewer.DynamicPaintingRequired, AddressOf Me._MediaViewer_DynamicPaintingRequired
            AddHandler _MediaViewer.DynamicPaintingRequired, AddressOf Me._MediaViewer_DynamicPaintingRequired
        End With
    End Sub

    ''' <summary>
    ''' Disables the result grid, the data panels and whichever dimension control is currently
    ''' placed in lciDimensionData.
    ''' </summary>
    Public Sub SetReadOnly()
        ResultGridPanel.Enabled = False
        AerodynamicDataPanel.PanelEnabled = False
        AttenuationDataPanel.PanelEnabled = False
        If TypeOf lciDimensionData.Control Is Dimension4CircularPanel Then
            DirectCast(lciDimensionData.Control, Dimension4CircularPanel).Enabled = False
        ElseIf TypeOf lciDimensionData.Control Is Dimension4SplitterPanel Then
            DirectCast(lciDimensionData.Control, Dimension4SplitterPanel).Enabled = False
        Else
            lciDimensionData.Control.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' If a data object was already set, its handlers are removed first, so the replaced object no
    ''' longer triggers clearing or refiltering here.
    ''' </summary>
    Public Sub InitGui(silencersData As SilencersData)
        If _DataObject IsNot Nothing Then
            RemoveHandler _DataObject.SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
            RemoveHandler _DataObject.SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged
        End If

        _DataObject = silencersData

        AddHandler _DataObject.SelectionData.ProductSelectionData.PropertyChanged, AddressOf OnCalculationDataChanged
        AddHandler _DataObject.SelectionData.FilterData.PropertyChanged, AddressOf OnFilterDataChanged

        ' The dimension panel must exist before RefreshPanelBindings uses _DimensionPanel, and the
        ' acoustic control must be set up before its values are filled, so these calls must keep
        ' this order.
        CreateDimensionPanel()
        RefreshPanelBindings()
        CreateAcousticControl()

        SetAcousticControlValues()
        SetPhoto()
        SetTranslatedTexts()
        SendProductDataChangedEvent()
    End Sub

    ''' <summary>
    ''' The panel is built only the first time. A later InitGui whose data has the other type keeps
    ''' the existing panel, yet RefreshPanelBindings then passes it the binding data for the new
    ''' type.
    ''' </summary>
    Private Sub CreateDimensionPanel()
        If _DimensionPanel Is Nothing Then

            ' Circular types get the circular panel and splitter types get the splitter panel. Any
            ' other type throws before anything is added to the layout.
            If _DataObject.SelectionData.ProductSelectionData.IsCircularType Then
                _DimensionPanel = New Wizards.Dimension4CircularPanel
            ElseIf _DataObject.SelectionData.ProductSelectionData.IsSplitterType Then
                Dim splitterPanel As New Wizards.Dimension4SplitterPanel
                splitterPanel.SetTabStopForAllCheckBoxes(False)
                _DimensionPanel = splitterPanel

            Else
                Throw New NotSupportedException("Unkown Attenuator Type")
            End If

            ' The panel is cast to the DevExpress user control so it can be placed in lcSilencer
            ' with a fixed location, size and tab index, and then handed to the layout item.
            Dim dimensionControl = CType(_DimensionPanel, DevExpress.XtraEditors.XtraUserControl)
            dimensionControl.Parent = lcSilencer
            lcSilencer.Controls.Add(dimensionControl)
            dimensionControl.Location = New System.Drawing.Point(12, 168)
            dimensionControl.Name = "Dimension4SplitterDataPanel"
            dimensionControl.Size = New System.Drawing.Size(370, 126)
            dimensionControl.TabIndex = 11
            dimensionControl.TabStop = True

            lciDimensionData.Control = dimensionControl
            lciDimensionData.TextVisible = False

        End If
    End Sub

    ''' <summary>
    ''' New binding objects are built over the same SelectionData each time, so every panel reflects
    ''' the current data object. The dimension binding follows the same circular/splitter choice as
    ''' CreateDimensionPanel.
    ''' </summary>
    Private Sub RefreshPanelBindings()
        AerodynamicDataPanel.RefreshBindings(New AerodynamicPanelBindingData(_DataObject.SelectionData))

        AttenuationDataPanel.RefreshBindings(New AttenuationPanelBindingData(_DataObject.SelectionData))
        If _DataObject.SelectionData.ProductSelectionData.IsCircularType Then
            _DimensionPanel.RefreshBindings(New Dimension4CircularPanelBindingData(_DataObject.SelectionData))
        ElseIf _DataObject.SelectionData.ProductSelectionData.IsSplitterType() Then
            _DimensionPanel.RefreshBindings(New Dimension4SplitterPanelBindingData(_DataObject.SelectionData))
        Else
            Throw New NotSupportedException("Unkown Attenuator Type")
        End If

        ResultGridPanel.RefreshBindings(New ResultGridPanelBindingData(_DataObject.SelectionData, False))
    End Sub

    ''' <summary>
    ''' Publishes the whole data object so that other subscribers can refresh from it.
    ''' </summary>
    Private Sub SendProductDataChangedEvent()
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService).Publish(New DataChangedMessage(_DataObject))
    End Sub

    ''' <summary>
    ''' Defines two output fields in a fixed order, sound power level first and pressure drop
    ''' second. SetAcousticControlValues fills OutputValues in that same order.
    ''' </summary>
    Private Sub CreateAcousticControl()
        With SilencersAcousticsControl
            .Parent = grpAcousticData
            .Dock = System.Windows.Forms.DockStyle.Fill

            Dim outputs = New List(Of AcousticDataControlOutput)
            outputs.Add(New AcousticDataControlOutput("L\WA", "45", eUnit.SoundPowerLevel, Nothing))
            outputs.Add(New AcousticDataControlOutput("Δp\t", "30", eUnit.AirPressureDrop, Nothing))

            .OutputFields = outputs

        End With
    End Sub


    Private Sub SetAcousticControlValues()
        ' In VB, values(7) has eight elements, indices 0 to 7. A cancelled calculation shows NaN
        ' for every band and output.
        Dim values(7) As Double
        Dim swl As String
        Dim swp As String

        With _DataObject
            If .Cancel Then
                swl = Double.NaN.ToString
                swp = Double.NaN.ToString

                For i As Int32 = 0 To values.Length - 1
                    values(i) = Double.NaN
                Next
            Else
                'Geräuschdaten in Tabelle aktualisieren
                swl = .SoundPowerLevel.ToString
                ' Lw is read from index 1, so Lw(1) lands in values(0) and Lw(8) in values(7). Lw
                ' needs at least nine elements, or Array.Copy throws.
                swp = .AirPressureDrop.ToString
                'Process.AttenuatorProcess.SpectrumRowOffset map values 0-7 to 1-8
                Array.Copy(.Lw, 1, values, 0, values.Length)
            End If
            SilencersAcousticsControl.FrequencyLWValues = values
            ' Insertion loss is passed through unchanged, even when the calculation was cancelled.
            SilencersAcousticsControl.FrequencyDEValues = .InsertionLoss
            SilencersAcousticsControl.OutputValues = New String() {swl, swp}
        End With
    End Sub

    ''' <summary>
    ''' Reloads the media for the current series from the repository on every call. It marks each
    ''' item valid or invalid with PhotoKeyIsValid and then hands the collection to the viewer.
    ''' </summary>
    Private Sub SetPhoto(Optional ByVal parentControl As Control = Nothing)

        Dim mediarepo = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)()
        _wsMedia = New MediaCollection
        _wsMedia = MediaCollection.Parse(mediarepo.GetBySeries(_DataObject.OrderCode.Serie))


        For Each item As MediaItem In _wsMedia
            item.IsValid = _DataObject.PhotoKeyIsValid(item.PhotoKey)
        Next

        With _MediaViewer
            .Text = _DataObject.OrderCode.Serie
            .Media = _wsMedia
        End With
    End Sub

    ''' <summary>
    ''' Images for items that need dynamic painting are drawn from the order code at the moment of
    ''' the request. The painter's bitmaps are converted to SkiaSharp images for the viewer.
    ''' </summary>
    Private Sub _MediaViewer_DynamicPaintingRequired(sender As Object, e As DynamicPaintingRequiredEventArgs)
        Dim dp As SilencersMediaPainter = New SilencersMediaPainter(_DataObject.OrderCode)
        e.MediaItem.ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToSKBitmap(dp.DrawLargeImage))
        e.MediaItem.ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(New CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToSKBitmap(dp.DrawSmallImage))
    End Sub

    Private Sub SetTranslatedTexts()
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        grpMediaGroup.Text = translator.Translate("Application/Photo/Video")
        grpAcousticData.Text = translator.Translate("Acoustic results")
    End Sub

    ''' <summary>
    ''' A change to the price settings refilters the stored results and starts pricing again.
    ''' Exceptions are logged and not rethrown.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        Try
            ApplyFilterAndShowResult()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A market area change is handled like a filter change. Exceptions are logged and not
    ''' rethrown.
    ''' </summary>
    Private Sub OnMarketAreaChangedChanged(ByVal message As MarketAreaChangedMessage)
        Try
            ApplyFilterAndShowResult()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the photo and acoustics for the new order code. The results are cleared unless the
    ''' change came from the user picking a result row.
    ''' </summary>
    Private Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        OnOrderCodeChangedInternal()
        If Not _resultSelectionChanged Then
            ClearResults()
        End If
    End Sub

    Private Sub OnOrderCodeChangedInternal()

        SetPhoto()

        Try
            SetAcousticControlValues()
        Catch ex As Exception
            Log.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any change to a product selection property invalidates the results: the grid and the list
    ''' are emptied, any pending price request is cancelled and Calculate is enabled again. The
    ''' changed value is then copied back into the data object.
    ''' </summary>
    Private Sub OnCalculationDataChanged(sender As Object, e As PropertyChangedEventArgs)
        ClearResults()

        ResultGridPanel.cmdCalculateNew.Enabled = True

        Select Case e.PropertyName
            Case "AirVolumeFlowValue", "AirVolumeFlow"
                If _DataObject.SelectionData IsNot Nothing And _DataObject.SelectionData.ProductSelectionData IsNot Nothing Then
                    _DataObject.Volumeflow = _DataObject.SelectionData.ProductSelectionData.AirVolumeFlow
                End If
                ' Only a volume flow change asks for a new order code and refreshes the acoustic
                ' values.
                RaiseEvent RecalculateNewOrderCode()

                Try
                    SetAcousticControlValues()
                Catch ex As Exception
                    Log.Error(ex)
                End Try

            Case "AirVelocityValue", "AirVelocity"
                If _DataObject.SelectionData IsNot Nothing And _DataObject.SelectionData.ProductSelectionData IsNot Nothing Then
                    _DataObject.AirVelocity = _DataObject.SelectionData.ProductSelectionData.AirVelocity.Value
                End If
            Case "SoundPowerLevelValue", "SoundPowerLevel"
                If _DataObject.SelectionData IsNot Nothing And _DataObject.SelectionData.ProductSelectionData IsNot Nothing Then
                    _DataObject.SoundPowerLevel = _DataObject.SelectionData.ProductSelectionData.SoundPowerLevelValue
                End If
            Case "AirPressureDropValue", "AirPressureDrop"
                If _DataObject.SelectionData IsNot Nothing And _DataObject.SelectionData.ProductSelectionData IsNot Nothing Then
                    _DataObject.AirPressureDrop = _DataObject.SelectionData.ProductSelectionData.AirPressureDropValue
                End If
        End Select
    End Sub

    Private Sub OnFilterDataChanged(sender As Object, e As PropertyChangedEventArgs)
        ApplyFilterAndShowResult()
    End Sub

    ''' <summary>
    ''' The button stays disabled until the next invalidation re-enables it, which prevents
    ''' recalculating unchanged input.
    ''' </summary>
    Private Sub ResultGridPanel_CalculateButtonClick(sender As Object, e As EventArgs) Handles ResultGridPanel.CalculateButtonClick
        ResultGridPanel.cmdCalculateNew.Enabled = False
        FillResults()
    End Sub

    ''' <summary>
    ''' Changes caused by merges from code are ignored, and so is a selection without an order code.
    ''' Otherwise the flag is held while the order code is published and the follow-up events are
    ''' raised, and then the acoustics and photo are refreshed.
    ''' </summary>
    Private Sub ResultGridPanel_SelectionChanged(sender As Object, e As Wizards.ResultGridPanel.SelectionChangedEventArgs) Handles ResultGridPanel.SelectionChanged
        If _ignoreSelectionChanged Then Exit Sub

        If e.Ordercode IsNot Nothing Then
            _resultSelectionChanged = True

            Dim oc As New SilencersOrderCode(e.Ordercode)
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService).Publish(New OrderCodeChangedMessage(New OrderCodeWrapper(oc)))
            RaiseEvent RecalculateNewOrderCode()
            SendProductDataChangedEvent()
            RaiseEvent RefreshOrderCodeButtons()
            _resultSelectionChanged = False

            SetAcousticControlValues()
            SetPhoto()
        End If
    End Sub

    ''' <summary>
    ''' Fills _ResultList from the current selection data, then filters it into the grid and starts
    ''' pricing.
    ''' </summary>
    Private Sub FillResults()
        SilencersWizardCalculations.FillList(_DataObject.SelectionData, _ResultList, Nothing, "")

        ApplyFilterAndShowResult()
    End Sub

    ''' <summary>
    ''' Empties both the grid and the stored list, and cancels any pending price request. Once
    ''' _priceTaskId is Nothing, a late price table for the old task no longer matches in
    ''' OnPriceTableUpdated.
    ''' </summary>
    Private Sub ClearResults()
        ResultGridPanel.ResultsTable.Clear()
        ResultGridPanel.cmdCalculateNew.Enabled = True

        _ResultList.Clear()
        If Not String.IsNullOrEmpty(_priceTaskId) Then
            ServiceLocator.Current.GetInstance(Of IPriceService)().CancelGetPrices(_priceTaskId)
            _priceTaskId = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Empties only the grid and keeps _ResultList, so a refilter can rebuild the grid without
    ''' recalculating.
    ''' </summary>
    Private Sub ClearResultView()
        If ResultGridPanel.ResultsTable IsNot Nothing Then ResultGridPanel.ResultsTable.Clear()
    End Sub

    ''' <summary>
    ''' Executes the the filters specified in filter tab, and fills the list of acceptable products (with only the first price) into the select tab
    ''' </summary>
    Private Sub ApplyFilterAndShowResult()
        ClearResultView()

        ' When nothing has been calculated, or the results were cleared, filtering and pricing are
        ' skipped, but the order code is still reselected if a row holds it.
        If _ResultList IsNot Nothing AndAlso _ResultList.Count > 0 Then

            Dim dtTmp As DataTable = FilterResultTable()

            CalculatePricesAsynchronously(dtTmp)

            ' NeedsCalculation is reset only after a non-empty result list has been shown.
            _DataObject.NeedsCalculation = False
        End If

        ReselectProduct()
    End Sub

    ''' <summary>
    ''' Rows that pass the filter go into a schema-only clone, which is merged into the grid table
    ''' and also returned for pricing. For example, if 40 stored rows exist and 12 pass, the grid
    ''' shows 12 rows and the header reads 12 of 40.
    ''' </summary>
    Private Function FilterResultTable() As DataTable
        Dim table As DataTable = ResultGridPanel.ResultsTable
        Dim table_filtered As DataTable = table.Clone
        Dim ltDisabledValues As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

        table.Clear()

        For row As Integer = 0 To _ResultList.Count - 1

            If SilencersWizardCalculations.Filter(_DataObject.SelectionData.FilterData, _ResultList.Values(row), ltDisabledValues) Then
                table_filtered.Rows.Add(_ResultList.Values(row))
            End If

        Next

        ' Merging rows can change the grid selection, so selection handling is suppressed around
        ' the merge.
        _ignoreSelectionChanged = True
        table.Merge(table_filtered)
        _ignoreSelectionChanged = False

        SetFilterHeader(table.Rows.Count, _ResultList.Count)

        Return table_filtered
    End Function

    ''' <summary>
    ''' Selects the row matching the presentation string, or the first row when there is none.
    ''' </summary>
    Private Sub ReselectProduct(ocPresentation As String)

        If Not String.IsNullOrEmpty(ocPresentation) Then
            ResultGridPanel.SelectResult(ocPresentation)
        Else
            ResultGridPanel.SelectFirstResult()
        End If

    End Sub

    Private Sub ReselectProduct()
        If _DataObject IsNot Nothing Then
            ReselectProduct(_DataObject.OrderCodePresentation)
        Else
            ReselectProduct(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The header is reset to the translated filter title first, so repeated calls do not keep
    ''' appending counts.
    ''' </summary>
    Private Sub SetFilterHeader(cntFilter As Integer, cntAll As Integer)
        ClearFilterHeader()
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim text As String = vbTab
        'tabbed indent because of lack of standard format in base class
        text += String.Format(translator.Translate("{0} of {1} results displayed."), cntFilter, cntAll)
        ResultGridPanel.lcgFilter.Text += text
    End Sub

    Private Sub ClearFilterHeader()
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ResultGridPanel.lcgFilter.Text = translator.Translate("Filters")
    End Sub

    ''' <summary>
    ''' Pricing runs only when the price service allows it. A previous task is cancelled before the
    ''' new one is requested. This class only ever assigns Nothing to _priceTaskId, so any task id
    ''' used by OnPriceTableUpdated must come through GetPrices.
    ''' </summary>
    Private Sub CalculatePricesAsynchronously(dtTmp As DataTable)
        Dim priceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.Prices.IPriceService)()
        If priceService.DoGetPrices(False) Then

            Try
                If Not String.IsNullOrEmpty(_priceTaskId) Then
                    priceService.CancelGetPrices(_priceTaskId)
                End If

                priceService.GetPrices(dtTmp, _priceTableAdapter, _priceTaskId)
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tables from other or stale tasks are dropped by a case-insensitive id comparison. A matching
    ''' table is applied asynchronously on the grid's UI thread through BeginInvoke.
    ''' </summary>
    Private Sub OnPriceTableUpdated(ByVal table As DataTable, ByVal taskId As String, ByVal adapter As IPriceTableAdapter)
        If String.Compare(taskId, Me._priceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            ResultGridPanel.BeginInvoke(Sub() UpdatePriceTable(table))
        End If
    End Sub

    ''' <summary>
    ''' Replaces the grid rows with the priced table, then reselects the current order code. Both
    ''' steps run with selection handling suppressed, so the reselection does not publish a new
    ''' order code.
    ''' </summary>
    Private Sub UpdatePriceTable(table As DataTable)
        Dim result As DataTable = ResultGridPanel.ResultsTable

        result.Clear()
        _ignoreSelectionChanged = True
        result.Merge(table)
        ReselectProduct()
        _ignoreSelectionChanged = False
    End Sub

    ''' <summary>
    ''' F5 acts as the Calculate button only while that button is enabled. It then moves focus to
    ''' the result grid and returns True so the key is consumed; any other key goes to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.F5 AndAlso ResultGridPanel.cmdCalculateNew.Enabled Then
            ResultGridPanel.cmdCalculateNew.PerformClick()
            If ResultGridPanel.gcSilencer.CanFocus Then ResultGridPanel.gcSilencer.Focus()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
