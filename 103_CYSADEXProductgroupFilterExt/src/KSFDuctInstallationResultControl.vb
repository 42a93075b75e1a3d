' Shows the KSF filter sizes in a grid for the duct installation result. It narrows the list by
' filter type and by the entered air volume flow, and keeps the grid's focused row in step with
' the order code's size option (part 02, option 01). UpdateData drives this: the first call loads
' every filter into dataSource, and later calls refilter when the input volume flow or the filter
' type changes, then reselect the row named by the order code. FilterDataSource always hands the
' grid a new List, which UpdateData and GoToItemInProductView cast back, and may push the volume
' flow range out through SetRanges. Picking a row writes its size into the order code, and a size
' missing from the filtered list either follows the input or clears the input and rebuilds through
' UpdateData.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports Tools.Interchange


Public Class KSFDuctInstallationResultControl
    Inherits DuctInstallationResultControl

#Region "Variables"

    ''' <summary>
    ''' Full, unfiltered list of every KSF filter loaded by GetFiltersForGrid; the grid only ever
    ''' receives filtered copies of it.
    ''' </summary>
    Private Property dataSource As BindingList(Of FilterViewModel)

    ''' <summary>
    ''' Filter type the grid was last filtered for; the start value -1 matches no real type, so the
    ''' first FilterDataSource call treats the type as changed and sets the range.
    ''' </summary>
    Private Property currentFilterType As Integer = -1
    ''' <summary>
    ''' Input air volume flow used by the last FilterDataSource call, NaN when none was given;
    ''' UpdateData compares against it to skip needless refiltering.
    ''' </summary>
    Private Property inputVolumeflowFilter As Double?
#End Region

#Region "Methods"

    Public Overrides Sub Initialize()
        ' The filter size view must be the grid's main view before base initialization, since the
        ' rest of this class reads rows and focus through gridViewFilterSize.
        Me.gridProductData.MainView = gridViewFilterSize

        MyBase.Initialize()
    End Sub

    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            ' Handlers are detached while this method changes the grid's data and focus, and
            ' attached again at the end.
            RemoveEventHandler()

            ' No grid data yet means this is the first fill, so every filter is loaded from the
            ' repository.
            If gridProductData.DataSource Is Nothing Then
                GetFiltersForGrid()
                SendDuctInstallationResultDataChanged()
            Else
                ' Compared as strings, so NaN against NaN counts as unchanged, which a numeric
                ' comparison would not.
                If DuctInstallationData.InputAirVolumeFlow.ToString() <> inputVolumeflowFilter.ToString() Then
                    FilterDataSource()
                End If

                ' Volume flows and range are recomputed when the stored filter type volume flow no
                ' longer matches the first listed filter, or when the filter type changed; the
                ' cast relies on FilterDataSource having set a List as grid source.
                If Not DuctInstallationData.FilterTypeVolumeFlow = CType(gridViewFilterSize.DataSource, List(Of FilterViewModel)).First.FilterVolumeflow Or Not currentFilterType = DuctInstallationData.FilterType Then
                    currentFilterType = DuctInstallationData.FilterType
                    RefreshVolumeflowsInProductView(dataSource)
                    FilterDataSource(True)
                End If
                SelectRow()
            End If

            AddEventHandler()
        End If
    End Sub

    Protected Overrides Sub UpdateLanguage()
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim setService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' Unit labels follow the system-of-units shortcut from the settings and appear in brackets
        ' after the translated captions.
        Dim units As New clsUnits(setService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        With ts
            gridBandSizeFilterView.Caption = String.Format("{0} [{1}]", .Translate("Nominal size"), units.Unit(clsUnits.eUnit.Length))
            gridBandVolumeFlowFilterView.Caption = String.Format("{0} [{1}]", .Translate("Nominal volume flow rate"), units.Unit(clsUnits.eUnit.Volumeflow))
            gridBandWeightFilterView.Caption = String.Format("{0} [{1}]", .Translate("Weight"), units.Unit(clsUnits.eUnit.Weight))
            gridBandPriceFilterView.Caption = .Translate("Price")
            columnDepth.Caption = .Translate("Depth T")
            columnWidth.Caption = .Translate("Width B 1")
            columnHeight.Caption = .Translate("Height H 1")
            gridBandFilterSizeFilterView.Caption = String.Format("{0} [{1}]", .Translate("filtersize"), units.Unit(clsUnits.eUnit.Length))
            columnFilterWidth.Caption = .Translate("Width B 1")
            columnFilterHeight.Caption = .Translate("Height H 1")
            columnFilterDepth.Caption = .Translate("Depth T")

        End With

    End Sub

    ''' <summary>
    ''' Builds a fresh KSF order code whose part 01 copies the current order code's signature key
    ''' and whose part 02 takes the model's nominal size.
    ''' </summary>
    Public Overrides Function CreateOrdercodeFromFilterViewModel(model As FilterViewModel) As IOrderCode
        Dim result = OCService.GetInstance.GetOrdercode("KSF", True)
        result.GetPart("01").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey)
        result.GetPart("02").GetOption("01").SetCurrent(model.Nenngroesse)

        Return result
    End Function

    Private Sub SelectRow()
        Dim filterToSelect As FilterViewModel = Nothing
        ' Searches the full list rather than the filtered one; if nothing matches, Nothing is
        ' passed on and GoToItemInProductView does nothing.
        For Each item In dataSource
            If System.Convert.ToString(DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation) = System.Convert.ToString(item.Nenngroesse) Then
                filterToSelect = item
                Exit For
            End If
        Next

        GoToItemInProductView(filterToSelect)
    End Sub

    Private Sub GetFiltersForGrid()
        Dim filterrepository As IFilter_KSFRepository = ServiceLocator.Current.GetInstance(Of IFilter_KSFRepository)()
        Dim filterList = filterrepository.GetAll()
        dataSource = New BindingList(Of FilterViewModel)()
        Dim currentDataSource As FilterViewModel = Nothing

        ' No Exit For here, so when several filters match the order code's size, the last one is
        ' kept.
        For Each filter As Filter_KSFLegacy In filterList
            Dim filterModel As New FilterViewModel(filter)
            dataSource.Add(filterModel)

            If System.Convert.ToString(DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation) = System.Convert.ToString(filterModel.Nenngroesse) Then
                currentDataSource = filterModel
            End If
        Next

        ' The table volume flows for the current filter type are set on every model before the
        ' list is filtered and shown.
        RefreshVolumeflowsInProductView(dataSource)
        FilterDataSource()

        If Not currentDataSource Is Nothing Then
            ' The installation's air volume flow takes the internal volume flow of the filter
            ' named by the order code.
            DuctInstallationData.AirVolumeflow = currentDataSource.InternalVolumeflow
        End If

        GoToItemInProductView(currentDataSource)

    End Sub

    Private Sub FilterDataSource(Optional ByVal setRange As Boolean = False)

        ' A changed filter type, or a maximum of 0 meaning no range is set yet, forces the range
        ' to be recomputed whatever the caller passed.
        If (Not DuctInstallationData.FilterType = currentFilterType) Or DuctInstallationData.InputAirVolumeFlowMax = 0 Then
            currentFilterType = DuctInstallationData.FilterType
            setRange = True
        End If

        inputVolumeflowFilter = If(DuctInstallationData.InputAirVolumeFlow.HasValue, DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN)

        Dim filteredDatasource = dataSource.ToList()
        ' Single filtration lists only filters with Height 520.
        If currentFilterType = FilterMediumTypeFlags.SingleFiltration Then
            filteredDatasource = filteredDatasource.Where(Function(x) x.Height = 520).ToList()
        End If

        ' A NaN or missing input shows every candidate; otherwise only sizes whose window contains
        ' the input are shown.
        If (DuctInstallationData.InputAirVolumeFlow.HasValue) AndAlso (Not Double.IsNaN(DuctInstallationData.InputAirVolumeFlow.Value)) Then

            Dim inputairVolumeFlow = If(DuctInstallationData.InputAirVolumeFlow.HasValue, DuctInstallationData.InputAirVolumeFlow.Value, 0)
            ' Clamping to the largest volume flow guarantees that at least that filter passes the
            ' fallback search below, so First cannot run out of rows.
            Dim maxVolumeFlow = filteredDatasource.Select(Function(f) f.InternalVolumeflow).Max()
            If inputairVolumeFlow > maxVolumeFlow Then
                inputairVolumeFlow = maxVolumeFlow
            End If

            ' A filter's window runs from InternalVolumeflow / 1.2 up to InternalVolumeflow,
            ' compared with precision 3: a filter of 600 accepts inputs from 500 to 600.
            Dim newFilter = filteredDatasource.Where(Function(f) (f.InternalVolumeflow / 1.2).IsLowerOrEqual(inputairVolumeFlow, 3) AndAlso inputairVolumeFlow.IsLowerOrEqual(f.InternalVolumeflow, 3)).ToList()
            If newFilter.Count = 0 Then
                ' Fallback when no window fits: take the smallest volume flow at or above the
                ' input. With filters of 300 and 600 and an input of 320, neither window fits, so
                ' every filter of 600 is listed.
                Dim nextFilter = filteredDatasource.Where(Function(f) f.InternalVolumeflow.IsGreaterOrEqual(inputairVolumeFlow, 3)).OrderBy(Function(f) f.InternalVolumeflow).First()
                newFilter = filteredDatasource.Where(Function(f) f.InternalVolumeflow.IsEqual(nextFilter.InternalVolumeflow, 3)).ToList()
            End If

            gridProductData.DataSource = newFilter
        Else
            gridProductData.DataSource = filteredDatasource
        End If

        If setRange Then
            If currentFilterType = FilterMediumTypeFlags.SingleFiltration Then
                ' The range comes from the type-filtered list, not the volume-filtered one, so the
                ' input may span every size of the type.
                SetRanges(dataSource.Where(Function(x) x.Height = 520).ToList())
            Else
                SetRanges(dataSource.ToList())
            End If
        End If

    End Sub

    ''' <summary>
    ''' Publishes 0 as minimum and the largest internal volume flow of the given list as maximum,
    ''' then notifies listeners of the new range.
    ''' </summary>
    Private Sub SetRanges(dataList As List(Of FilterViewModel))
        Dim maxVolumeFlow As Double = dataList.Select(Function(f) f.InternalVolumeflow).Max()
        DuctInstallationData.InputAirVolumeFlowMax = maxVolumeFlow
        DuctInstallationData.InputAirVolumeFlowMin = CDbl(0)

        SendDuctInstallationResultDataChanged()
    End Sub

    Public Overrides Sub HandleGridRowChanged(e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        Dim filter As FilterViewModel = CType(gridViewFilterSize.GetRow(e.FocusedRowHandle), FilterViewModel)

        ' A row handle without a filter row leaves the order code untouched.
        If filter Is Nothing Then
            Return
        End If

        Dim updateApproved As Boolean = False

        ' The Orderode should only be changed if a different filter is selected
        If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation <> filter.Nenngroesse Then
            DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(filter.Nenngroesse)
            updateApproved = True

            If updateApproved Then
                SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
            End If
        End If
    End Sub

    Protected Overrides Sub GoToItemInProductView(ByVal dataToSelect As FilterViewModel)
        If dataToSelect IsNot Nothing Then
            ' The cast relies on FilterDataSource having set a List as grid source; the search
            ' runs over the filtered rows only.
            Dim currentGridDatasource As List(Of FilterViewModel) = CType(gridViewFilterSize.DataSource, List(Of FilterViewModel))

            Dim index = currentGridDatasource.IndexOf(dataToSelect)
            If index <> -1 Then
                Dim rowHandle = gridViewFilterSize.GetRowHandle(index)
                ' The flag is cleared whenever the wanted size is visible, so a later miss is
                ' treated as a size change from the order code.
                OrdercodeChangedByInput = False

                ' Focus is moved only when it differs; ForceInitialize and MakeRowVisible then
                ' scroll the new row into view.
                If rowHandle <> gridViewFilterSize.FocusedRowHandle Then
                    gridViewFilterSize.FocusedRowHandle = rowHandle
                    gridProductData.ForceInitialize()
                    gridViewFilterSize.MakeRowVisible(rowHandle)
                End If
            Else
                'If Filter selected by inputairvolumeflow then we must change the filter
                If OrdercodeChangedByInput Then

                    ' The input volume flow drove the change, so the order code follows the first
                    ' row the input left visible.
                    Dim filter = currentGridDatasource.First()
                    DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(filter.Nenngroesse)
                    OrdercodeChangedByInput = False
                    SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                    SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
                Else
                    'If the filter was changed by the nenngroesse ordercode, -> unselct radios (inputairvolumeflow)
                    DuctInstallationData.InputAirVolumeFlow = Double.NaN
                    ' Under single filtration only Height 520 rows are listed; a size whose second
                    ' "x"-separated segment is "378" switches the type to triple filtration.
                    If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation.Split("x"c)(1) = "378" And DuctInstallationData.FilterType = FilterMediumTypeFlags.SingleFiltration Then
                        DuctInstallationData.FilterType = FilterMediumTypeFlags.TripleFiltration
                    End If

                    OrdercodeChangedByInput = False
                    ' With the input now NaN, UpdateData refilters to the whole type list, and its
                    ' SelectRow calls back into this method, which now finds the size.
                    UpdateData(True)
                    SendDuctInstallationResultDataChanged()
                    RetrievePrices()
                End If

            End If

        End If

    End Sub

    Protected Overrides Sub RefreshVolumeflowsInProductView(datalist As BindingList(Of FilterViewModel))
        For Each filter As FilterViewModel In datalist
            Dim model = filter
            ' Triple filtration has table values for Height 378 and 520 sizes; sizes not in the
            ' table keep their previous FilterVolumeflow.
            If DuctInstallationData.FilterType = FilterMediumTypeFlags.TripleFiltration Then
                If filter.Width = 405 And filter.Height = 378 And filter.Depth = 405 Then model.FilterVolumeflow = 127.7777778
                If filter.Width = 405 And filter.Height = 378 And filter.Depth = 710 Then model.FilterVolumeflow = 272.2222222
                If filter.Width = 710 And filter.Height = 378 And filter.Depth = 405 Then model.FilterVolumeflow = 272.2222222
                If filter.Width = 710 And filter.Height = 378 And filter.Depth = 710 Then model.FilterVolumeflow = 583.3333333
                If filter.Width = 710 And filter.Height = 378 And filter.Depth = 862 Then model.FilterVolumeflow = 738.8888889
                If filter.Width = 405 And filter.Height = 520 And filter.Depth = 405 Then model.FilterVolumeflow = 151.3888889
                If filter.Width = 405 And filter.Height = 520 And filter.Depth = 710 Then model.FilterVolumeflow = 323.6111111
                If filter.Width = 710 And filter.Height = 520 And filter.Depth = 405 Then model.FilterVolumeflow = 323.6111111
                If filter.Width = 710 And filter.Height = 520 And filter.Depth = 710 Then model.FilterVolumeflow = 694.4444444
                If filter.Width = 710 And filter.Height = 520 And filter.Depth = 862 Then model.FilterVolumeflow = 877.7777778
            Else
                ' Other filter types only get values for Height 520 sizes; only 405 x 520 x 405
                ' shares its value with the triple filtration table.
                If filter.Width = 405 And filter.Height = 520 And filter.Depth = 405 Then model.FilterVolumeflow = 151.3888889
                If filter.Width = 405 And filter.Height = 520 And filter.Depth = 710 Then model.FilterVolumeflow = 472.2222222
                If filter.Width = 710 And filter.Height = 520 And filter.Depth = 405 Then model.FilterVolumeflow = 472.2222222
                If filter.Width = 710 And filter.Height = 520 And filter.Depth = 710 Then model.FilterVolumeflow = 944.4444444
                If filter.Width = 710 And filter.Height = 520 And filter.Depth = 862 Then model.FilterVolumeflow = 1180.555556
            End If

        Next

        ' Refreshes the view so the grid shows the changed volume flows.
        gridViewFilterSize.RefreshData()
    End Sub

#End Region

End Class
