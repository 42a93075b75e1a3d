' Shows the KSFSSP filter sizes in the duct installation result grid and keeps the focused row and
' the shared order code in step. All filters are loaded once from the repository into datasource.
' FilterDataSource then narrows them by the order code's variant, by filter type and by the
' entered air volume flow, and hands the resulting List to the grid. The fields variantenFilter,
' inputVolumeflowFilter and currentFilterType hold the inputs of the last filtering, so UpdateData
' can tell when to filter again. Selecting a row writes the variant, size and casings into the
' order code and broadcasts messages, and GoToItemInProductView moves the focus the other way.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Linq
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup

Public Class KSFSSPDuctInstallationResultControl
    Inherits DuctInstallationResultControl

    ''' <summary>
    ''' Holds every filter read from the repository. The grid is given filtered Lists built from it,
    ''' and later casts of the grid's data source expect a List.
    ''' </summary>
    Private Property datasource As BindingList(Of FilterViewModel)
    ''' <summary>
    ''' Holds the variant presentation from the last filtering. A difference from the order code's
    ''' current variant causes a new filtering and a range reset.
    ''' </summary>
    Private Property variantenFilter As String
    ''' <summary>
    ''' Starts at -1, so the first comparison with the stored filter type counts as a change and
    ''' forces SetRanges.
    ''' </summary>
    Private Property currentFilterType As Integer = -1
    ''' <summary>
    ''' Holds the input flow from the last filtering, or NaN when none was entered. UpdateData
    ''' compares it by its string form.
    ''' </summary>
    Private Property inputVolumeflowFilter As Double?
    ''' <summary>
    ''' Filter depth that decides which rows are kept while filter type 1 is active.
    ''' </summary>
    Private Const depthFilter As Integer = 292

    Public Overrides Sub Initialize()
        gridProductData.MainView = gridViewFilterSize
        gridBandCasingsFilterView.Visible = True
        gridBandWeightFilterView.Visible = False
        MyBase.Initialize()
    End Sub

    ''' <summary>
    ''' Reading back does nothing here. The first write finds no grid data source, so it loads,
    ''' filters and announces everything. Later writes filter again only when the variant or the
    ''' input flow changed. They recompute volume flows and ranges when the filter-type flow or the
    ''' type changed.
    ''' </summary>
    Public Overrides Sub UpdateData(writeToControl As Boolean)

        If Not writeToControl Then
            Return
        End If
        RemoveEventHandler()
        If gridProductData.DataSource Is Nothing Then
            GetFiltersForGrid()
            SendDuctInstallationResultDataChanged()
        Else
            If DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> variantenFilter Or DuctInstallationData.InputAirVolumeFlow.ToString <> inputVolumeflowFilter.ToString Then
                FilterDataSource()
            End If
            ' The stored filter-type flow is compared with the first displayed row's
            ' FilterVolumeflow, so First needs at least one displayed row.
            If DuctInstallationData.FilterTypeVolumeFlow <> CType(gridViewFilterSize.DataSource, List(Of FilterViewModel)).First.FilterVolumeflow Or DuctInstallationData.FilterType <> currentFilterType Then
                ' currentFilterType is updated before FilterDataSource runs, so that method sees
                ' no type change, and the range reset depends on the True argument.
                currentFilterType = DuctInstallationData.FilterType
                RefreshVolumeflowsInProductView(datasource)
                FilterDataSource(True)
            End If

            ' Runs on every later write, so the focused row follows the order code's size and
            ' casings.
            SelectRow()
        End If
        AddEventHandler()
    End Sub
    Protected Overrides Sub UpdateLanguage()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim unit As New Tools.Interchange.clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        With translatingService
            gridBandSizeFilterView.Caption = $"{ .Translate("Nominal size")} [{unit.Unit(Tools.Interchange.clsUnits.eUnit.Size)}]"
            gridBandVolumeFlowFilterView.Caption = $"{ .Translate("Nominal volume flow rate")} [{unit.Unit(Tools.Interchange.clsUnits.eUnit.Volume)}]"
            gridBandWeightFilterView.Caption = $"{ .Translate("Weight")} [{unit.Unit(Tools.Interchange.clsUnits.eUnit.Weight)}]"
            gridBandPriceFilterView.Caption = .Translate("Price")
            gridBandCasingsFilterView.Caption = .Translate("NumberOfCasings")
            columnDepth.Caption = .Translate("Depth T")
            columnWidth.Caption = .Translate("Width B 1")
            columnHeight.Caption = .Translate("Height H 1")

            gridBandFilterSizeFilterView.Caption = $"{ .Translate("filtersize")} [{unit.Unit(Tools.Interchange.clsUnits.eUnit.Size)}]"
            columnFilterWidth.Caption = .Translate("Width B 1")
            columnFilterHeight.Caption = .Translate("Height H 1")
            columnFilterDepth.Caption = .Translate("Depth T")
        End With
    End Sub
    ''' <summary>
    ''' Builds a fresh KSFSSP order code. The variant, nominal size and casings come from the row,
    ''' and the remaining options copy the signature keys of the current order code.
    ''' </summary>
    Public Overrides Function CreateOrdercodeFromFilterViewModel(model As FilterViewModel) As IOrderCode

        Dim orderCode As IOrderCode = OCService.GetInstance.GetOrdercode("KSFSSP", True)
        orderCode.GetPart("01").GetOption("01").SetCurrent(model.Variante)
        orderCode.GetPart("01").GetOption("02").SetCurrent(DuctInstallationData.OrderCode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey)
        orderCode.GetPart("02").GetOption("01").SetCurrent(model.Nenngroesse)
        orderCode.GetPart("02").GetOption("02").SetCurrent(model.Casings.ToString)
        orderCode.GetPart("03").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey)
        orderCode.GetPart("04").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey)
        orderCode.GetPart("05").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("05").GetOption("01").CurrentSignature.SignaturKey)
        Return orderCode
    End Function
    ''' <summary>
    ''' Searches the full list, not the displayed one, for the first filter that matches the order
    ''' code's size and casings. If that filter is not displayed, GoToItemInProductView handles the
    ''' fallback. With no match, nothing happens.
    ''' </summary>
    Private Sub SelectRow()
        Dim itemToSelect As FilterViewModel = Nothing

        For Each item In datasource
            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = item.Nenngroesse And DuctInstallationData.OrderCode.GetPart("02").GetOption("02").CurrentPresentation = item.Casings.ToString Then
                itemToSelect = item
                Exit For
            End If
        Next

        GoToItemInProductView(itemToSelect)
    End Sub
    ''' <summary>
    ''' Wraps every repository filter and notes the one that matches the order code's size and
    ''' casings; the loop does not exit early, so the last match wins. Volume flows are adjusted
    ''' before filtering so the grid shows the adjusted values. The matched filter's flow then
    ''' becomes the air volume flow.
    ''' </summary>
    Private Sub GetFiltersForGrid()
        Dim filterRepository As IFilter_KSFSSPRepository = ServiceLocator.Current.GetInstance(Of IFilter_KSFSSPRepository)()
        Dim filters As IEnumerable(Of Filter_KSFSSPLegacy) = filterRepository.GetAll()
        datasource = New BindingList(Of FilterViewModel)
        Dim firstItemAfterFilter As FilterViewModel = Nothing

        For Each filter As Filter_KSFSSPLegacy In filters
            Dim item = New FilterViewModel(filter)
            datasource.Add(item)
            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = item.Nenngroesse And DuctInstallationData.OrderCode.GetPart("02").GetOption("02").CurrentPresentation = item.Casings.ToString Then
                firstItemAfterFilter = item
            End If
        Next
        RefreshVolumeflowsInProductView(datasource)
        FilterDataSource()
        If firstItemAfterFilter IsNot Nothing Then
            DuctInstallationData.AirVolumeflow = firstItemAfterFilter.InternalVolumeflow
        End If
        GoToItemInProductView(firstItemAfterFilter)
    End Sub
    'detect if a displayed option in the ordercode has changed, activates goToItem
    Private Sub FilterDataSource(Optional setRange As Boolean = False)
        ' Ranges are also reset when no maximum has been set yet (0) or the variant changed, and
        ' not only when the caller asks for it.
        If DuctInstallationData.FilterType <> currentFilterType Or DuctInstallationData.InputAirVolumeFlowMax = 0 Or DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> variantenFilter Then
            currentFilterType = DuctInstallationData.FilterType
            setRange = True
        End If
        ' These are stored before filtering so that UpdateData can compare them on its next pass.
        variantenFilter = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
        inputVolumeflowFilter = If(DuctInstallationData.InputAirVolumeFlow.HasValue, DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN)
        ''filters
        Dim filteredList = datasource.Where(Function(f) f.Variante = variantenFilter).ToList  ' filter anhand der variante der bestellnummer
        If currentFilterType = 1 Then
            filteredList = filteredList.Where(Function(x) x.FilterDepth = depthFilter).ToList()  'filter short
        End If

        ' Without a usable input, every row of the variant and type is shown.
        If DuctInstallationData.InputAirVolumeFlow.HasValue AndAlso Not Double.IsNaN(DuctInstallationData.InputAirVolumeFlow.Value) Then  'eingegebenen wert wurde eingegeben
            Dim inputAirVolumeFlow As Double = If(DuctInstallationData.InputAirVolumeFlow, 0)
            ' A row qualifies when the input lies between the row's flow divided by 1.2 and the
            ' flow itself, with 3 passed as the comparison precision. For example, a row of 1200
            ' accepts inputs from 1000 to 1200. An input of 900 with rows of 800 and 1200 matches
            ' neither row, so the fallback below picks 1200.
            Dim newlist = filteredList.Where(Function(f) DoubleExtensions.IsLowerOrEqual(f.InternalVolumeflow / 1.2, inputAirVolumeFlow, 3) AndAlso DoubleExtensions.IsLowerOrEqual(inputAirVolumeFlow, f.InternalVolumeflow, 3)).ToList
            If newlist.Count = 0 Then
                ' With nothing in that window, the smallest flow at or above the input is
                ' used, and every row with that flow is shown. If no row reaches the input,
                ' the largest flow is used instead.
                Dim highestItem As FilterViewModel = filteredList.Where(Function(f) DoubleExtensions.IsGreaterOrEqual(f.InternalVolumeflow, inputAirVolumeFlow, 3)).OrderBy(Function(f) f.InternalVolumeflow).FirstOrDefault
                If highestItem Is Nothing Then
                    ' First needs at least one row of this variant and type.
                    highestItem = filteredList.OrderByDescending(Function(f) f.InternalVolumeflow).First
                End If
                ' Several sizes can share the chosen flow, so all of them are listed.
                Dim filterlist = filteredList.Where(Function(f) DoubleExtensions.IsEqual(f.InternalVolumeflow, highestItem.InternalVolumeflow, 3)).ToList
                gridProductData.DataSource = filterlist
            Else
                gridProductData.DataSource = newlist
            End If
        Else
            gridProductData.DataSource = filteredList
        End If

        ' SetRanges works on the variant and type rows as they were before the input-flow step, so
        ' the allowed maximum does not shrink to fit the entered value.
        If setRange Then
            If currentFilterType = 1 Then
                SetRanges(datasource.Where(Function(x) x.Variante = variantenFilter And x.FilterDepth = depthFilter).ToList())   'filter short
            Else
                SetRanges(datasource.Where(Function(x) x.Variante = variantenFilter).ToList())
            End If
        End If
    End Sub

    ''' <summary>
    ''' The largest flow among the given rows becomes the maximum allowed input, the minimum is set
    ''' to 0, and listeners are notified. Max needs a non-empty list.
    ''' </summary>
    Private Sub SetRanges(dataList As List(Of FilterViewModel))

        Dim maxVolumeFlow As Double = (From f In dataList
                                       Select f.InternalVolumeflow).Max()
        DuctInstallationData.InputAirVolumeFlowMax = maxVolumeFlow
        DuctInstallationData.InputAirVolumeFlowMin = 0

        SendDuctInstallationResultDataChanged()
    End Sub

    Public Overrides Sub HandleGridRowChanged(e As FocusedRowChangedEventArgs)
        ' Focus changes to a handle that yields no FilterViewModel are ignored.
        If CType(gridViewFilterSize.GetRow(e.FocusedRowHandle), FilterViewModel) Is Nothing Then
            Return
        End If

        Dim ocDataChanged As Boolean = False
        Dim selectedItem As FilterViewModel = CType(gridViewFilterSize.GetRow(e.FocusedRowHandle), FilterViewModel)
        ' The order code is written only when the size or casings differ, so refocusing the row
        ' that already matches sends no messages. The variant is set together with them.
        If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation <> selectedItem.Nenngroesse Or DuctInstallationData.OrderCode.GetPart("02").GetOption("02").CurrentPresentation <> selectedItem.Casings.ToString Then
            DuctInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(selectedItem.Variante)
            DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(selectedItem.Nenngroesse)
            DuctInstallationData.OrderCode.GetPart("02").GetOption("02").SetCurrent(selectedItem.Casings.ToString)
            ocDataChanged = True
        End If

        If ocDataChanged Then

            SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
            SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
        End If
    End Sub
    '   Called from controls OrderCodeDataChanged event and UpdateData-Method. stays in focus on grid
    Protected Overrides Sub GoToItemInProductView(dataToSelect As FilterViewModel)
        If dataToSelect Is Nothing Then
            Return
        End If
        ' The item is looked up in the displayed List, not in the full datasource, so items that
        ' were filtered out give -1.
        Dim dataSource = CType(gridViewFilterSize.DataSource, List(Of FilterViewModel))
        Dim itemIndex As Integer = dataSource.IndexOf(dataToSelect)
        If itemIndex <> -1 Then
            Dim rowHandle As Integer = gridViewFilterSize.GetRowHandle(itemIndex)
            ' Clearing the flag here means a later miss takes the input-flow branch unless the
            ' flag is set again.
            OrdercodeChangedByInput = False
            ' Focus is moved only when it differs from the current handle. ForceInitialize lets
            ' the grid apply the handle before MakeRowVisible scrolls to it.
            If rowHandle <> gridViewFilterSize.FocusedRowHandle Then
                gridViewFilterSize.FocusedRowHandle = rowHandle
                gridProductData.ForceInitialize()
                gridViewFilterSize.MakeRowVisible(rowHandle)
            End If
        Else
            If OrdercodeChangedByInput Then 'typ wurde geändert, sowie variante und nennweite und casing auf das erste element gesetzt
                ' The first displayed row becomes the order code's variant, size and casings, and
                ' the change is broadcast the same way as a row selection in HandleGridRowChanged.
                Dim firstFilter As FilterViewModel = dataSource.First()
                DuctInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(firstFilter.Variante)
                DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(firstFilter.Nenngroesse)
                DuctInstallationData.OrderCode.GetPart("02").GetOption("02").SetCurrent(firstFilter.Casings.ToString)
                OrdercodeChangedByInput = False
                SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
            Else 'Bei Eingabe eines Luftvolumenstroms, welcher größer als der maximale ist --> filtersize mit größtem Volumenstrom wird genommen, daher hat dataToSelect nicht den eingegebenen Wert
                ' Clearing the input flow removes the flow filter on the next pass. The type is
                ' reset below when the current size cannot appear under type 1.
                DuctInstallationData.InputAirVolumeFlow = Double.NaN
                ' This compares the second part of the size presentation split at 'x', so the
                ' presentation must contain an 'x'.
                If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation.Split("x"c)(1) <> "553" And
                    DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation.Split("x"c)(1) <> "794" And
                    DuctInstallationData.FilterType = 1 Then 'short filter exists only for size 553 and 794
                    DuctInstallationData.FilterType = 0
                End If
                OrdercodeChangedByInput = False
                ' This pass filters again, because the input flow changed, and calls SelectRow,
                ' which comes back into this method with the flag cleared.
                UpdateData(True)
                SendDuctInstallationResultDataChanged()
                RetrievePrices()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the per-filter volume flow for three width, height and depth combinations and leaves
    ''' every other row unchanged. RefreshData then makes the grid show the new values.
    ''' </summary>
    Protected Overrides Sub RefreshVolumeflowsInProductView(datalist As BindingList(Of FilterViewModel))
        For Each item In datalist
            With item
                If item.FilterWidth = 610 And item.FilterHeight = 610 And item.FilterDepth = 150 Then
                    .FilterVolumeflow = 310          'short
                End If
                If item.FilterWidth = 610 And item.FilterHeight = 610 And item.FilterDepth = depthFilter Then
                    .FilterVolumeflow = 695          'std
                End If
                If item.FilterWidth = 762 And item.FilterHeight = 610 And item.FilterDepth = depthFilter Then
                    .FilterVolumeflow = 880          'std
                End If
            End With
        Next
        gridViewFilterSize.RefreshData()
    End Sub
End Class
