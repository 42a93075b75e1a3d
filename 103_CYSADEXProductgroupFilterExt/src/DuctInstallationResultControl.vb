' Shows duct installation results in two DevExpress banded grids, one for product data and one for
' filter size, and fills a price column through an asynchronous price broker. When the focused row
' changes, the shared DuctInstallationData order code is updated to match it and order-code and
' data-changed messages are published on the module channel. Initialize must run after
' DuctInstallationData is assigned: it gets the broker first, then sets price visibility,
' captions, data and the first price request. Price replies are matched to the stored task id, and
' a nested adapter maps each FilterViewModel row to an order code and a price string.
Imports DevExpress.Utils

Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid

Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Productgroup.FilterExt.Data
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Services.Prices

Public Class DuctInstallationResultControl

    ''' <summary>
    ''' Set by RemoveEventHandler so that AddEventHandler reattaches only after a removal; the
    ''' Handles clauses already attach the handlers, so an unconditional AddHandler would subscribe
    ''' them twice and each focus change would be handled twice.
    ''' </summary>
    Private _handlerRemoved As Boolean = False

#Region "Properties"
    ''' <summary>
    ''' Read by GoToItemInProductView when the item is not in the list, to choose between taking the
    ''' first row's size and a silent recalculation; every path there for a non-null item sets it
    ''' back to False.
    ''' </summary>
    Public Property OrdercodeChangedByInput As Boolean

    Private _DuctInstallationData As DuctInstallationData

    Public Property DuctInstallationData As DuctInstallationData
        Get
            Return _DuctInstallationData
        End Get
        Set(ByVal Value As DuctInstallationData)
            _DuctInstallationData = Value
        End Set
    End Property
#End Region

#Region "Events"

    Public Event DuctInstallationResultDataChanged As EventHandler

#End Region

#Region "Initialization"
    ''' <summary>
    ''' WithEvents lets the Handles clause of _PriceBroker_PricesAvailable follow whichever broker
    ''' is assigned in InitializePriceBroker.
    ''' </summary>
    Protected WithEvents _PriceBroker As IBroker

    ''' <summary>
    ''' Compared case-insensitively with the GuidID of each PricesAvailable reply, so replies to
    ''' other requests are ignored; cleared before the retry request in that handler.
    ''' </summary>
    Private _priceTaskId As String
    Private _priceListAdapter As IPriceListAdapter(Of FilterViewModel)

    ''' <summary>
    ''' The broker and adapter must exist before InitializeControls, because it ends with
    ''' RetrievePrices, which uses both.
    ''' </summary>
    Public Overridable Sub Initialize()
        InitializePriceBroker()
        InitializeControls()
    End Sub

    Private Sub InitializePriceBroker()
        _PriceBroker = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.Prices.IPriceService)().GetBroker()
        _priceTaskId = String.Empty
        _priceListAdapter = New PriceListAdapter(Me)
    End Sub

    Private Sub InitializeControls()
        ' Without data the control is disabled and nothing is filled or priced, although the
        ' broker is already set up.
        If DuctInstallationData Is Nothing Then
            Enabled = False
            Exit Sub
        End If
        Me.UpdatePriceColumnVisibility()
        UpdateLanguage()
        UpdateData(True)
        RetrievePrices()
    End Sub

#End Region


#Region "   LanguageHandling"
    Public Sub AddEventHandler()
        If _handlerRemoved = True Then
            AddHandler Me.gridViewProductData.FocusedRowChanged, AddressOf GridViewProductData_FocusedRowChanged
            AddHandler Me.gridViewFilterSize.FocusedRowChanged, AddressOf Me.gridViewFilterSize_FocusedRowChanged
            _handlerRemoved = False
        End If
    End Sub

    ''' <summary>
    ''' Detaches both focus handlers so that focus changes, such as programmatic ones, don't rewrite
    ''' the order code. The flag is set even if the handlers were already detached.
    ''' </summary>
    Public Sub RemoveEventHandler()
        RemoveHandler Me.gridViewProductData.FocusedRowChanged, AddressOf GridViewProductData_FocusedRowChanged
        RemoveHandler Me.gridViewFilterSize.FocusedRowChanged, AddressOf Me.gridViewFilterSize_FocusedRowChanged
        _handlerRemoved = True
    End Sub

    ''' <summary>
    ''' Each caption is the translated text followed by the unit in brackets, taken from the unit
    ''' system in the settings, e.g. "Nominal size [unit]". Calling this again after a language or
    ''' unit change rebuilds all captions.
    ''' </summary>
    Protected Overridable Sub UpdateLanguage()
        Dim translator As Core.ITranslatingService
        translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

        Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim unitsData = settingsService.GetSettings(Of SettingsUnitsData)()
        Dim oUnits As New Tools.Interchange.clsUnits(unitsData.SystemOfUnitsShortCut)

        GridBandSize.Caption = String.Format("{0} [{1}]", translator.Translate("Nominal size"), oUnits.Unit(Tools.Interchange.clsUnits.eUnit.Dimension))
        gridBandVolumeflow.Caption = translator.Translate("Nominal volume flow rate") + " [" + oUnits.Unit(Tools.Interchange.clsUnits.eUnit.Volumeflow) + "]"
        gridBandQuantity.Caption = translator.Translate("Quantity standard cell frames")
        gridBandWeight.Caption = translator.Translate("Weight") + " [" + oUnits.Unit(Tools.Interchange.clsUnits.eUnit.Weight) + "]"
        gridBandPrice.Caption = translator.Translate("Price")

        gridColDepth.Caption = translator.Translate("Depth T")
        gridColWidth.Caption = translator.Translate("Width B 1")
        gridColHeight.Caption = translator.Translate("Height H 1")

        gridColCellframesHorizontal.Caption = translator.Translate("horizontal")
        gridColCellframesVertical.Caption = translator.Translate("vertical")
        gridColCellframesTotal.Caption = translator.Translate("total:")

        gridBandFilterSizeFilterView.Caption = translator.Translate("filtersize") + " [" + oUnits.Unit(Tools.Interchange.clsUnits.eUnit.Dimension) + "]"

        gridColFilterWidth.Caption = translator.Translate("Width B 1")
        gridColFilterHeight.Caption = translator.Translate("Height H 1")
        gridColFilterDepth.Caption = translator.Translate("Depth T")
    End Sub
#End Region

#Region "externe ÄndrungsEvents"
    Public Sub UpdateSystemOfUnits()

    End Sub

    ''' <summary>
    ''' Visibility is refreshed first, so prices are requested only if at least one price band is
    ''' still shown after the new settings.
    ''' </summary>
    Public Sub UpdatePriceSettings()
        UpdatePriceColumnVisibility()
        If Me.gridBandPrice.Visible Or Me.gridBandPriceFilterView.Visible Then RetrievePrices()
    End Sub

    ''' <summary>
    ''' A market area change is handled exactly like a price settings change.
    ''' </summary>
    Public Sub UpdateMarketArea()
        UpdatePriceSettings()
    End Sub
#End Region
#Region "   Update-Data *"
    ''' <summary>
    ''' Does nothing in this class. It is called with True from InitializeControls and from the
    ''' silent recalculation in GoToItemInProductView.
    ''' </summary>
    Public Overridable Sub UpdateData(ByVal writeToControl As Boolean)
    End Sub
#End Region

#Region "   Model to ViewModel"
    ''' <summary>
    ''' Returns Nothing in this class. PriceListAdapter calls it only for rows that carry no order
    ''' code of their own.
    ''' </summary>
    Public Overridable Function CreateOrdercodeFromFilterViewModel(model As FilterViewModel) As IOrderCode
        Return Nothing
    End Function

#End Region

    Private Sub UpdatePriceColumnVisibility()
        Dim priceIsVisible As Boolean
        ' A single DoGetPrices(False) answer sets both price bands, so they are always shown or
        ' hidden together.
        priceIsVisible = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.Prices.IPriceService).DoGetPrices(False)
        Me.gridBandPrice.Visible = priceIsVisible
        Me.gridBandPriceFilterView.Visible = priceIsVisible
    End Sub

    ''' <summary>
    ''' Creates a new calculator on each call and returns its result for the current
    ''' DuctInstallationData.
    ''' </summary>
    Private Function Calculate() As DuctInstallationResultData
        Dim Calculator As New DuctInstallationCalculator

        Return Calculator.Calculate(DuctInstallationData)
    End Function

    ''' <summary>
    ''' Both grids route their focus changes into HandleGridRowChanged, which GoToItemInProductView
    ''' also triggers when it moves the focus.
    ''' </summary>
    Private Sub GridViewProductData_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridViewProductData.FocusedRowChanged
        HandleGridRowChanged(e)
    End Sub

    Private Sub Me_DuctInstallationResultDataChanged(sender As Object, e As EventArgs) Handles Me.DuctInstallationResultDataChanged
    End Sub

#Region "Act/React - Behavior"

    '-------------------------------------------

    Sub RetrievePrices()
        ' If the grid has no data source, nothing is requested. A True result from RequestData
        ' refreshes the grid at once. Any exception from the broker is caught and ignored, so a
        ' pricing failure leaves the rest of the control working.
        Dim productData As IEnumerable(Of FilterViewModel) = CType(Me.gridProductData.DataSource, IEnumerable(Of FilterViewModel))
        If productData IsNot Nothing Then
            Try
                If _PriceBroker.RequestData(Of FilterViewModel)(productData, _priceListAdapter, _priceTaskId) Then
                    Me.gridProductData.RefreshDataSource()
                End If
            Catch ex As System.Exception
                ' put break point here
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The row is always read from gridViewProductData using the event's row handle. Each
    ''' order-code option is set only if its presentation differs from the row. For example, if
    ''' Variante matches but Nenngroesse differs, only part "02" is set. Both messages are then sent
    ''' once, order code first. A row that already matches publishes nothing.
    ''' </summary>
    Public Overridable Sub HandleGridRowChanged(e As FocusedRowChangedEventArgs)
        Dim row As FilterViewModel = DirectCast(Me.gridViewProductData.GetRow(e.FocusedRowHandle), FilterViewModel)
        If Not row Is Nothing Then
            Dim ocChanged As Boolean = False
            If (DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> row.Variante) Then
                DuctInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(row.Variante)
                ocChanged = True
            End If
            If (DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation <> row.Nenngroesse) Then
                DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(row.Nenngroesse)
                ocChanged = True
            End If
            If (ocChanged) Then
                SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
            End If
        End If
    End Sub

    Private Sub _PriceBroker_PricesAvailable(ByVal sender As Object, ByVal args As PricesAvailableEventArgs) Handles _PriceBroker.PricesAvailable
        ' String.Compare with ignoreCase True returns 0 only for the same id, regardless of letter
        ' case.
        If String.Compare(args.GuidID, _priceTaskId, True) = 0 Then
            Dim productData As IEnumerable(Of FilterViewModel) = CType(Me.gridProductData.DataSource, IEnumerable(Of FilterViewModel))
            If productData IsNot Nothing Then
                ' If GetData cannot deliver the prices, the task id is cleared and a fresh request
                ' is made for the same rows; the grid is refreshed only when either call returns
                ' True.
                If _PriceBroker.GetData(Of FilterViewModel)(productData, _priceListAdapter) Then
                    Me.gridProductData.RefreshDataSource()
                Else
                    _priceTaskId = String.Empty
                    If _PriceBroker.RequestData(Of FilterViewModel)(productData, _priceListAdapter, _priceTaskId) Then
                        Me.gridProductData.RefreshDataSource()
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub SendOrderCodeChangedMessage(channelKey As Object)
        ' Carries only DuctInstallationData.Code, while SendDataChangedMessage carries the whole
        ' data object.
        Dim msg As New OrderCodeChangedMessage(DuctInstallationData.Code)
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of OrderCodeChangedMessage)(New Core.MsgChannel(channelKey), msg)
    End Sub

    Public Sub SendDataChangedMessage(channelKey As Object)
        Dim msg1 As New DataChangedMessage(DuctInstallationData)
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of DataChangedMessage)(New Core.MsgChannel(channelKey), msg1)
    End Sub

    ''' <summary>
    ''' Raises the public event; the class's own handler for it does nothing.
    ''' </summary>
    Public Sub SendDuctInstallationResultDataChanged()
        RaiseEvent DuctInstallationResultDataChanged(Me, EventArgs.Empty)
    End Sub


    Protected Overridable Sub GoToItemInProductView(dataToSelect As FilterViewModel)
        If dataToSelect IsNot Nothing Then
            ' IndexOf compares with Equals, so the item must match an element of the grid's list.
            ' The cast expects a List(Of FilterViewModel) as DataSource.
            Dim dataInProductDataView As List(Of FilterViewModel) = DirectCast(Me.gridViewProductData.DataSource, List(Of FilterViewModel))
            '  search dataToSelect within dataInProductDataView and get the rowhandle for it 
            Dim index As Integer = dataInProductDataView.IndexOf(dataToSelect)
            If (index <> -1) Then
                Dim rowHandle As Integer = Me.gridViewProductData.GetRowHandle(index)
                Me.OrdercodeChangedByInput = False
                ' Focus moves only if the row differs. Moving it fires FocusedRowChanged, and so
                ' HandleGridRowChanged, unless the handlers were removed. ForceInitialize comes
                ' before MakeRowVisible.
                If rowHandle <> Me.gridViewProductData.FocusedRowHandle Then
                    Me.gridViewProductData.FocusedRowHandle = rowHandle
                    gridProductData.ForceInitialize()
                    Me.gridViewProductData.MakeRowVisible(rowHandle)
                End If
            Else
                If Me.OrdercodeChangedByInput Then

                    'eingabe im ductinstallationdatamodell => dies müßte über den ordercode aktualisiert worden sein

                    ' Die Größe der Eingabe muß aus der GeometrieUI stammen =>
                    Dim firstDataInProductDataView As FilterViewModel = dataInProductDataView.First()
                    ' The input size is not in the list, so the first row's nominal size is
                    ' written into order-code part "02". An empty list makes First throw here.
                    Me.DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(firstDataInProductDataView.Nenngroesse)
                    Me.OrdercodeChangedByInput = False
                    SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                    SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
                Else
                    'create a new calculation in a silent state like within states "order-loading" or "deserializing-positiondata"
                    Me.DuctInstallationData.InputAirVolumeFlow = Double.NaN
                    Me.OrdercodeChangedByInput = False

                    Me.UpdateData(True)
                    SendDuctInstallationResultDataChanged()

                    Me.RetrievePrices()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Every row gets the same FilterTypeVolumeFlow value, and the view redraws once after the
    ''' loop.
    ''' </summary>
    Protected Overridable Sub RefreshVolumeflowsInProductView(datalist As BindingList(Of FilterViewModel))
        For Each row In datalist
            row.FilterVolumeflow = DuctInstallationData.FilterTypeVolumeFlow
        Next
        Me.gridViewProductData.RefreshData()
    End Sub

    Private Sub gridViewFilterSize_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridViewFilterSize.FocusedRowChanged
        HandleGridRowChanged(e)
    End Sub

#End Region

    ''' <summary>
    ''' Keeps a reference to the owning control so rows without an order code can use its
    ''' overridable factory.
    ''' </summary>
    Private Class PriceListAdapter
        Implements IPriceListAdapter(Of FilterViewModel)

        Private _Control As DuctInstallationResultControl

        Public Sub New(control As DuctInstallationResultControl)
            _Control = control
        End Sub

        ''' <summary>
        ''' Prefers the row's own order code and falls back to the control's factory; the result is
        ''' always wrapped in an OrdercodeAdapter for the price service.
        ''' </summary>
        Public Function CreateOrdercode(model As FilterViewModel) As IOrdercodeBase Implements IPriceListAdapter(Of FilterViewModel).CreateOrdercode
            Dim ordercode As IOrderCode = model.Ordercode
            If ordercode Is Nothing Then
                ordercode = _Control.CreateOrdercodeFromFilterViewModel(model)
            End If
            Return New Tools.OrderCode.OrdercodeAdapter(ordercode)
        End Function

        Public Function GetOrdercodePresentation(model As FilterViewModel) As String Implements IPriceListAdapter(Of FilterViewModel).GetOrdercodePresentation
            Dim ordercode As IOrderCode = model.Ordercode
            If ordercode Is Nothing Then
                ' Goes through CreateOrdercode and unwraps NewOrdercode, so the presentation comes
                ' from the same order code that CreateOrdercode builds.
                ordercode = DirectCast(Me.CreateOrdercode(model), Tools.OrderCode.OrdercodeAdapter).NewOrdercode
            End If
            Return ordercode.CurrentPresentation
        End Function

        ''' <summary>
        ''' No parent series or parent order code is supplied for any row.
        ''' </summary>
        Public Function GetOrdercodeParentSeries(model As FilterViewModel) As String Implements IPriceListAdapter(Of FilterViewModel).GetOrdercodeParentSeries
            Return String.Empty
        End Function

        Public Function GetOrdercodeParentOrdercode(model As FilterViewModel) As String Implements IPriceListAdapter(Of FilterViewModel).GetOrdercodeParentOrdercode
            Return String.Empty
        End Function

        ''' <summary>
        ''' Prices are kept as strings on the row model; the grid shows them after
        ''' RefreshDataSource.
        ''' </summary>
        Public Sub WritePrice(model As FilterViewModel, price As String) Implements IPriceListAdapter(Of FilterViewModel).WritePrice
            model.Price = price
        End Sub

        Public Function ReadPrice(model As FilterViewModel) As String Implements IPriceListAdapter(Of FilterViewModel).ReadPrice
            Return model.Price
        End Function

        ''' <summary>
        ''' Advanced is False, and both IPrice members below throw NotSupportedException, so only
        ''' the string price path works with this adapter.
        ''' </summary>
        Public ReadOnly Property Advanced As Boolean Implements IPriceListAdapter(Of FilterViewModel).Advanced
            Get
                Return False
            End Get
        End Property

        Public Sub WritePriceAdvanced(row As FilterViewModel, price As IPrice) Implements IPriceListAdapter(Of FilterViewModel).WritePriceAdvanced
            Throw New NotSupportedException
        End Sub

        Public Function ReadPriceAdvanced(row As FilterViewModel) As IPrice Implements IPriceListAdapter(Of FilterViewModel).ReadPriceAdvanced
            Throw New NotSupportedException
        End Function

        ''' <summary>
        ''' No row is ever left out of pricing.
        ''' </summary>
        Public Function OmitPrice(data As FilterViewModel) As Boolean Implements Core.Services.IPriceListAdapter(Of FilterViewModel).OmitPrice
            Return False
        End Function
    End Class

End Class
