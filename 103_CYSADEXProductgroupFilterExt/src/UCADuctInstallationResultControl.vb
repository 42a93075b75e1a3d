' Shows the UCA filter rows for the duct installation in a product grid and keeps the grid, the
' order code and the installation data in step. The first write loads all UCA rows once into
' dataSource. Later writes refilter only when the variant, the input air volume flow, the
' filter-type volume flow or the filter type has changed, and then focus the row that matches the
' order code. Filtering narrows the rows to the current variant, may drop half-cell frames and
' keeps rows whose capacity suits the input flow. Picking a row writes its variant and size into
' the order code and broadcasts the change.
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Business.Product
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Settings.D4RecipeLegacy

Public Class UCADuctInstallationResultControl
    Inherits DuctInstallationResultControl

    Private Const variant1SPF As String = "1SPF"
    Private Const variant2SPF As String = "2SPF"
    Private Const variant2SAF As String = "2SAF"

    ''' <summary>
    ''' Rows of every UCA variant, built once; the grid is only ever given filtered List copies of
    ''' it, which GoToItemInProductView and UpdateData cast back to List.
    ''' </summary>
    Private Property dataSource As BindingList(Of FilterViewModel)
    ''' <summary>
    ''' variantenFilter and inputVolumeflowFilter hold the variant and input flow used by the last
    ''' FilterDataSource call; UpdateData compares against them to decide whether to refilter.
    ''' </summary>
    Private Property variantenFilter As String
    ''' <summary>
    ''' Filter type seen at the last refresh, so a change of type alone also triggers a refilter.
    ''' </summary>
    Private Property currentFilterType As Integer
    Private Property inputVolumeflowFilter As Double?

    Public Overrides Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then

            RemoveEventHandler()
            ' A grid without a data source means the first write: all rows are loaded and the
            ' current filter type becomes the baseline.
            If gridProductData.DataSource Is Nothing Then
                'Der Filter soll zu Beginn geladen werden (Daten in DataSource)
                currentFilterType = DuctInstallationData.FilterType
                GetFiltersForGrid()

                'Filtervorgaben overriden
                SendDuctInstallationResultDataChanged()
            Else
                ' Flows are compared as strings, so a stored NaN equals a NaN input. If the input
                ' has no value, it prints as "" against the stored "NaN", so the data is
                ' refiltered on every write.
                If Not DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation = variantenFilter OrElse DuctInstallationData.InputAirVolumeFlow.ToString() <> inputVolumeflowFilter.ToString() Then
                    FilterDataSource()
                End If

                ' First needs at least one row in the grid list. A new filter-type volume flow or
                ' filter type restamps the rows and forces the range to be recomputed.
                If DuctInstallationData.FilterTypeVolumeFlow <> CType(gridViewProductData.DataSource, List(Of FilterViewModel)).First().FilterVolumeflow OrElse currentFilterType <> DuctInstallationData.FilterType Then
                    currentFilterType = DuctInstallationData.FilterType
                    RefreshVolumeflowsInProductView(dataSource)
                    FilterDataSource(True)
                End If
                ' Runs on every later write, even when nothing was refiltered.
                SelectRow()

            End If
            AddEventHandler()

        End If

    End Sub

    Public Overrides Function CreateOrdercodeFromFilterViewModel(ByVal model As FilterViewModel) As IOrderCode
        ' Builds a fresh UCA order code. Variante and Nenngroesse come from the row; the other two
        ' options are copied by signature key from the current order code.
        Dim orderCode As IOrderCode = OCService.GetInstance().GetOrdercode("UCA", True)
        orderCode.GetPart("01").GetOption("01").SetCurrent(model.Variante)
        orderCode.GetPart("01").GetOption("02").SetCurrent(DuctInstallationData.OrderCode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey)
        orderCode.GetPart("02").GetOption("01").SetCurrent(model.Nenngroesse)
        orderCode.GetPart("03").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey)
        Return orderCode
    End Function

    Private Sub SelectRow()
        Dim bestSelection As FilterViewModel = Nothing
        ' Searches all rows, not only the grid list, and stops at the first match. A match that is
        ' filtered out of the grid is handled by the fallback in GoToItemInProductView.
        For Each filter As FilterViewModel In dataSource
            If DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation = filter.Variante And DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = filter.Nenngroesse Then
                bestSelection = filter
                Exit For
            End If
        Next

        If bestSelection IsNot Nothing Then
            ' The matched row's internal flow becomes the working air volume flow before the grid
            ' focus moves.
            DuctInstallationData.AirVolumeflow = bestSelection.InternalVolumeflow
        End If

        GoToItemInProductView(bestSelection)
    End Sub

    Private Sub GetFiltersForGrid()
        Dim condition As EqualCondition = New EqualCondition(CType(AcousticVFCParamLegacy.Column.Serie, [Enum]), "UCA")
        ' Loads every row whose Serie column equals "UCA", across all variants.
        Dim ucaFilter As IEnumerable(Of Filter_UCALegacy) = ServiceLocator.Current.GetInstance(Of IFilter_UCARepository)().Where(condition)
        Dim selection As FilterViewModel = Nothing
        Dim ordercodeFilterVariant As String = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
        dataSource = New BindingList(Of FilterViewModel)
        For Each facItem As Filter_UCALegacy In ucaFilter
            Dim filterViewModel As FilterViewModel = New FilterViewModel(facItem)
            filterViewModel.FilterVolumeflow = DuctInstallationData.FilterTypeVolumeFlow
            dataSource.Add(filterViewModel)
            ' Unlike SelectRow, there is no early exit here, so the last matching row is the one
            ' selected.
            If ordercodeFilterVariant = filterViewModel.Variante And DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = filterViewModel.Nenngroesse Then
                'refrenz herstellen
                selection = filterViewModel
            End If
        Next

        'Filterdaten in das Grid
        FilterDataSource()
        If selection IsNot Nothing Then
            DuctInstallationData.AirVolumeflow = selection.InternalVolumeflow
        End If
        GoToItemInProductView(selection)
    End Sub


    Private Function Calculate() As DuctInstallationResultData
        Dim dataCalculator As DuctInstallationCalculator = New DuctInstallationCalculator()
        Return dataCalculator.Calculate(DuctInstallationData)
    End Function

    Public Overrides Sub HandleGridRowChanged(ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        ' GetRow yields Nothing for handles without a data row, and such focus changes are
        ' ignored.
        Dim item As FilterViewModel = CType(gridViewProductData.GetRow(e.FocusedRowHandle), FilterViewModel)
        If item IsNot Nothing Then
            Dim ordercodeChanged As Boolean = False
            If DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> item.Variante Then
                DuctInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(item.Variante)
                ordercodeChanged = True
            End If

            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation <> item.Nenngroesse Then
                DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(item.Nenngroesse)
                ordercodeChanged = True
            End If

            ' Nothing is sent when the focused row already matches the order code, as it does
            ' after GoToItemInProductView focuses the row found by SelectRow.
            If ordercodeChanged Then
                DuctInstallationData.AirVolumeflow = item.InternalVolumeflow
                SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
                SendDuctInstallationResultDataChanged()
            End If
        End If
    End Sub


    Private Sub FilterDataSource(Optional setRange As Boolean = False)
        ' On the first call variantenFilter is still Nothing, so any variant forces the range to
        ' be set.
        If Not DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation = variantenFilter Then
            setRange = True
        End If
        variantenFilter = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
        ' A missing input is stored as NaN for the comparison in UpdateData.
        inputVolumeflowFilter = If(DuctInstallationData.InputAirVolumeFlow, Double.NaN)

        ' Rows are ordered by width, then height, which also decides which row is "first" in later
        ' fallbacks.
        Dim data As List(Of FilterViewModel) = dataSource.Where(Function(f) f.Variante = variantenFilter).OrderBy(Function(x) x.Width).ThenBy(Function(y) y.Height).ToList()

        If HaveToRemoveHalfCellFilters(DuctInstallationData.FilterType, variantenFilter) Then
            ' Keeps a row when at least one of its frame counts has no fractional part, e.g. 1.5
            ' by 2 stays while 1.5 by 0.5 goes.
            data = data.Where(Function(f) f.NumberFramesHorizontally Mod 1 = 0 Or f.NumberFramesVertical Mod 1 = 0).ToList()
        End If

        If DuctInstallationData.InputAirVolumeFlow.HasValue AndAlso Not Double.IsNaN(DuctInstallationData.InputAirVolumeFlow.Value) Then

            Dim airVolume As Double = If(DuctInstallationData.InputAirVolumeFlow, 0.0)
            ' Max and Min need at least one row left for the variant after the half-cell removal.
            Dim maxAirVolume As Double = data.Select(Function(f) f.InternalVolumeflow).Max()
            Dim dataFiltered As List(Of FilterViewModel)
            ' The input is clamped into the span of the row flows, so a row at or above it always
            ' exists for the fallback below.
            If airVolume > maxAirVolume Then
                airVolume = maxAirVolume
            Else
                Dim lowestAirVolume As Double = data.Select(Function(f) f.InternalVolumeflow).Min()
                If airVolume < lowestAirVolume Then
                    airVolume = lowestAirVolume
                End If
            End If
            ' A row qualifies when the air volume lies between its flow divided by 1.2 and its
            ' flow. For rows of 1000, 1200 and 1500 with an input of 1100, only 1200 fits, because
            ' 1000 < 1100 and 1500 / 1.2 = 1250 > 1100.
            dataFiltered = data.Where(Function(f) DoubleExtensions.IsLowerOrEqual(f.InternalVolumeflow / 1.2, airVolume, 3) AndAlso DoubleExtensions.IsLowerOrEqual(airVolume, f.InternalVolumeflow, 3)).ToList()

            If dataFiltered.Count = 0 Then
                ' With rows of 1000 and 1500 and an input of 1200, neither fits. The smallest flow
                ' at or above 1200 is 1500, so all rows with flow 1500 are shown.
                Dim minAirVolumeFilter As FilterViewModel = data.Where(Function(f) DoubleExtensions.IsEqual(f.InternalVolumeflow, data.Where(Function(x) DoubleExtensions.IsGreaterOrEqual(x.InternalVolumeflow, airVolume, 3)).Min(Function(y) y.InternalVolumeflow), 3)).OrderBy(Function(f) f.InternalVolumeflow).First()
                Dim nextFilter As List(Of FilterViewModel) = data.Where(Function(f) DoubleExtensions.IsEqual(f.InternalVolumeflow, minAirVolumeFilter.InternalVolumeflow, 3)).ToList()

                gridProductData.DataSource = nextFilter
            Else

                gridProductData.DataSource = dataFiltered
            End If
        Else
            ' With no input, or a NaN input, every row of the variant that is left after the
            ' half-cell check is shown.
            gridProductData.DataSource = data
        End If

        If (setRange) Then
            ' The range is taken from all rows of the variant, including half-cell rows removed
            ' from the grid.
            SetRanges(dataSource.Where(Function(f) f.Variante = variantenFilter).ToList())
        End If

    End Sub

    Private Sub SetRanges(dataList As List(Of FilterViewModel))
        ' The maximum comes from the largest row flow of the variant, and the minimum is fixed at
        ' 0. An empty list makes Max throw.
        Dim maxVolumeFlow As Double = dataList.Select(Of Double)(Function(f) f.InternalVolumeflow).Max()

        DuctInstallationData.InputAirVolumeFlowMax = maxVolumeFlow
        DuctInstallationData.InputAirVolumeFlowMin = 0

        SendDuctInstallationResultDataChanged()
    End Sub


    Protected Overrides Sub GoToItemInProductView(ByVal dataToSelect As FilterViewModel)
        If dataToSelect IsNot Nothing Then
            Dim data As List(Of FilterViewModel) = CType(gridViewProductData.DataSource, List(Of FilterViewModel))
            ' The lookup is in the filtered grid list, so a row that is hidden by filtering gives
            ' -1.
            Dim rowHandler As Integer = data.IndexOf(dataToSelect)

            If rowHandler <> -1 Then
                ' The list index is converted to a grid row handle, and focus moves only if it
                ' differs, so HandleGridRowChanged is not triggered without need.
                Dim gridRowhandler = gridViewProductData.GetRowHandle(rowHandler)
                If gridRowhandler <> gridViewProductData.FocusedRowHandle Then
                    gridViewProductData.FocusedRowHandle = gridRowhandler
                    gridProductData.ForceInitialize()
                    gridViewProductData.MakeRowVisible(gridRowhandler)
                End If
                ' A successful selection consumes the input flag.
                OrdercodeChangedByInput = False
            Else
                If OrdercodeChangedByInput Then
                    ' After an input-driven order code change, the size of the first visible row,
                    ' the smallest width, is taken instead.
                    Dim selection As FilterViewModel = data.First()
                    DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(selection.Nenngroesse)
                    OrdercodeChangedByInput = False
                    SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                    SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
                Else
                    'Update Product
                    If DuctInstallationData.InputAirVolumeFlow.ToString() <> System.Double.NaN.ToString() Then
                        ' A missing input also prints differently from "NaN", so it is set to NaN
                        ' too. The nested UpdateData then shows every row of the variant, so the
                        ' row can be found again.
                        DuctInstallationData.InputAirVolumeFlow = System.Double.NaN
                        UpdateData(True)
                        SendDuctInstallationResultDataChanged()
                        RetrievePrices()
                    Else
                        ' If the row is still missing with no input flow, it was dropped as a half
                        ' cell, and the filter type is reset to one that keeps half cells.
                        Dim selectedFilterVariantPresentation As String = DuctInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
                        ResetFilterType(selectedFilterVariantPresentation)
                    End If

                End If

            End If
        End If

    End Sub

    Private Sub ResetFilterType(variantPresentation As String)

        ' Variants other than these three leave the filter type unchanged.
        Select Case variantPresentation
            Case variant1SPF
                DuctInstallationData.FilterType = 1

            Case variant2SPF
                DuctInstallationData.FilterType = 3

            Case variant2SAF
                DuctInstallationData.FilterType = 2

        End Select
    End Sub

    ''' <summary>
    ''' Check if the Halfcells of the filter needs to be removed from the list
    ''' </summary>
    Private Function HaveToRemoveHalfCellFilters(filterType As Integer, filterVariant As String) As Boolean
        Dim returnValue As Boolean = False

        ' Each type that ResetFilterType assigns (1 for 1SPF, 3 for 2SPF, 2 for 2SAF) gives False
        ' here, so a reset brings the half-cell rows back. Unknown variants never remove them.
        Select Case filterVariant
            Case variant1SPF
                If (filterType = 0) Then
                    returnValue = True
                End If
            Case variant2SPF
                If (filterType <> 3) Then
                    returnValue = True
                End If

            Case variant2SAF
                If (filterType = 0) Or (filterType = 1) Then
                    returnValue = True
                End If
        End Select

        Return returnValue
    End Function

End Class
