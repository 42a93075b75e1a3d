' Shows the KSFS filter sizes in a grid, narrowed to the selected variant and to the entered air
' volume flow, and keeps the focused row and the shared order code in step. On the first refresh
' GetFiltersForGrid loads every filter into dataSource. Later refreshes compare the variant, input
' flow and filter type with the values cached in variantenFilter, inputVolumeflowFilter and
' currentFilterType, and rerun FilterDataSource only when one has changed. FilterDataSource gives
' the grid a filtered List copy, so GoToItemInProductView searches that list while SelectRow
' searches the full dataSource. Selecting a row writes the variant and size back into the order
' code and sends change messages.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports Tools.Interchange
Imports Tools.Interchange.clsUnits

Public Class KSFSDuctInstallationResultControl
    Inherits DuctInstallationResultControl

    ''' <summary>
    ''' Holds every loaded filter, unfiltered; the grid only ever receives filtered List copies of
    ''' it.
    ''' </summary>
    Private Property dataSource As BindingList(Of FilterViewModel)
    ''' <summary>
    ''' Holds the variant last used for filtering; UpdateData and FilterDataSource compare against
    ''' it to detect a variant change.
    ''' </summary>
    Private Property variantenFilter As String
    ''' <summary>
    ''' Holds the filter type last applied. It starts at -1, so a first comparison with any
    ''' non-negative filter type counts as a change.
    ''' </summary>
    Private Property currentFilterType As Integer = -1
    ''' <summary>
    ''' Holds the input flow last used for filtering. It stores NaN rather than Nothing when there
    ''' was no input, and UpdateData compares it by its string form.
    ''' </summary>
    Private Property inputVolumeflowFilter As Double?
    ''' <summary>
    ''' When the filter type is minipleat, only rows of this filter depth are kept, both in the grid
    ''' and when the flow range is computed.
    ''' </summary>
    Const depthFilter = 292
    Public Overrides Sub Initialize()
        gridProductData.MainView = gridViewFilterSize
        MyBase.Initialize()

    End Sub

    ''' <summary>
    ''' Only the write direction does anything. The first call, with no grid data yet, loads
    ''' everything. Later calls refilter only when the variant or input flow has moved, recompute
    ''' the per-row flows when the filter type or the first row's flow no longer match, and then
    ''' refocus the row for the current size.
    ''' </summary>
    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            ' Handlers stay detached while the grid is refilled and refocused, and are attached
            ' again at the end.
            RemoveEventHandler()
            If gridProductData.DataSource Is Nothing Then
                GetFiltersForGrid()
                SendDuctInstallationResultDataChanged()
            Else
                ' Refilters when the variant or the entered flow differs from what the last
                ' FilterDataSource run cached.
                If DuctInstallationData.OrderCode.GetPart("01"). _
                    GetOption("01").CurrentPresentation <> variantenFilter OrElse
                    DuctInstallationData.InputAirVolumeFlow.ToString <> inputVolumeflowFilter.ToString Then
                    FilterDataSource()
                End If
                ' The first visible row serves as a sample. If its flow no longer equals
                ' DuctInstallationData.FilterTypeVolumeFlow, or the filter type changed, the table
                ' flows are reassigned and the range is recomputed.
                If (DuctInstallationData.FilterTypeVolumeFlow = CType(gridViewFilterSize.DataSource, List(Of FilterViewModel)).First.
                        FilterVolumeflow) = False Or currentFilterType <> DuctInstallationData.FilterType Then
                    ' This is updated before FilterDataSource runs, so that method sees no type
                    ' change; the range reset is requested explicitly with True instead.
                    currentFilterType = DuctInstallationData.FilterType
                    RefreshVolumeflowsInProductView(dataSource)
                    FilterDataSource(True)
                End If
                SelectRow()
            End If

            AddEventHandler()
        End If
    End Sub


    ''' <summary>
    ''' Updates the language for some Controls
    ''' </summary>
    Protected Overrides Sub UpdateLanguage()
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' Captions append the unit symbol of the configured system of units.
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)


        With translator
            Me.gridBandSizeFilterView.Caption = $"{.Translate("Nominal size")} [{units.Unit(eUnit.UnitMasse)}]"
            Me.gridBandVolumeFlowFilterView.Caption = $"{.Translate("Nominal volume flow rate")} [{units.Unit(eUnit.UnitVolumenStrom)}]"
            Me.gridBandWeightFilterView.Caption = $"{.Translate("Weight")} [{units.Unit(eUnit.UnitGewicht)}]"
            Me.gridBandPriceFilterView.Caption = .Translate("Price")
            columnDepth.Caption = .Translate("Depth T")
            columnWidth.Caption = .Translate("Width B 1")
            columnHeight.Caption = .Translate("Height H 1")
            Me.gridBandFilterSizeFilterView.Caption = $"{.Translate("filtersize")} [{units.Unit(eUnit.UnitMasse)}]"
            Me.columnFilterWidth.Caption = .Translate("Width B 1")
            Me.columnFilterHeight.Caption = .Translate("Height H 1")
            Me.columnFilterDepth.Caption = .Translate("Depth T")
        End With

    End Sub

    ''' <summary>
    ''' Builds a fresh KSFS order code for a row. Variant and size come from the row, while part 01
    ''' option 02 and part 03 option 01 are copied from the current order code.
    ''' </summary>
    Public Overrides Function CreateOrdercodeFromFilterViewModel(model As FilterViewModel) As IOrderCode
        Dim ordercode = OCService.GetInstance().GetOrdercode("KSFS", True)
        ordercode.GetPart("01").GetOption("01").SetCurrent(model.Variante)
        ordercode.GetPart("01").GetOption("02").SetCurrent(DuctInstallationData.OrderCode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey)
        ordercode.GetPart("02").GetOption("01").SetCurrent(model.Nenngroesse)
        ordercode.GetPart("03").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey)
        Return ordercode
    End Function

    ''' <summary>
    ''' Finds the first loaded filter whose size equals the order code's current size. If none
    ''' matches, Nothing is passed on and no row is focused.
    ''' </summary>
    Private Sub SelectRow()
        Dim SelectedFilter As FilterViewModel = Nothing
        For Each l As FilterViewModel In dataSource
            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = l.Nenngroesse Then
                SelectedFilter = l
                Exit For
            End If
        Next
        GoToItemInProductView(SelectedFilter)
    End Sub

    ''' <summary>
    ''' Loads every KSFS filter from the repository, assigns the table flows, filters, and focuses
    ''' the row matching the order code's size. The loop does not stop at a match, so with duplicate
    ''' sizes the last one wins, and its flow becomes the installation's air volume flow.
    ''' </summary>
    Private Sub GetFiltersForGrid()
        Dim filterList = ServiceLocator.Current.GetInstance(Of IFilter_KSFSRepository)().GetAll()
        dataSource = New BindingList(Of FilterViewModel)
        Dim ValueToSave As FilterViewModel = Nothing
        For Each l As Filter_KSFSLegacy In filterList
            Dim f As New FilterViewModel(l)
            dataSource.Add(f)
            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = f.Nenngroesse Then
                ValueToSave = f
            End If
        Next
        RefreshVolumeflowsInProductView(dataSource)
        FilterDataSource()
        If ValueToSave IsNot Nothing Then
            DuctInstallationData.AirVolumeflow = ValueToSave.InternalVolumeflow
        End If
        GoToItemInProductView(ValueToSave)
    End Sub

    ''' <summary>
    ''' Narrows dataSource to the current variant, to the minipleat depth when that type is chosen,
    ''' and to the entered flow, then hands the result to the grid. setRange is forced on by a type
    ''' or variant change or by a maximum of 0. It recomputes the flow range from the variant's rows
    ''' and ignores the entered flow.
    ''' </summary>
    Private Sub FilterDataSource(Optional setRange As Boolean = False)
        If (DuctInstallationData.FilterType = currentFilterType) = False Or
            DuctInstallationData.InputAirVolumeFlowMax = 0 Or
            DuctInstallationData.OrderCode.GetPart("01"). _
                    GetOption("01").CurrentPresentation <> variantenFilter Then
            currentFilterType = DuctInstallationData.FilterType
            setRange = True
        End If
        ' Cached so that UpdateData can tell on its next call whether refiltering is needed.
        variantenFilter = DuctInstallationData.OrderCode.GetPart("01"). _
                    GetOption("01").CurrentPresentation
        inputVolumeflowFilter = New Double?(If(DuctInstallationData.InputAirVolumeFlow.HasValue,
                       DuctInstallationData.InputAirVolumeFlow.Value, Double.NaN))

        Dim datalist = dataSource.Where(Function(f) f.Variante = variantenFilter).ToList
        If currentFilterType = CInt(eFilterType.Minipleat) Then
            datalist = datalist.Where(Function(x) x.FilterDepth = depthFilter).ToList()

        End If
        Dim input = DuctInstallationData.InputAirVolumeFlow
        If input.HasValue AndAlso Not Double.IsNaN(input.Value) Then
            ' Keeps rows whose flow lies between flow/1.2 and flow, both ends inclusive, at
            ' precision 3. Example: a row of 600 covers 500 to 600, so an input of 550 keeps it
            ' and 450 drops it.
            Dim newData = datalist.Where(Function(f) (f.InternalVolumeflow / 1.2).IsLowerOrEqual(input.Value, 3) AndAlso
                                            input.Value.IsLowerOrEqual(f.InternalVolumeflow, 3)).ToList
            If (newData.Count = 0) Then
                ' If no row is in that band, all rows with the smallest flow at or above the input
                ' are shown. If no row reaches the input, the largest flow is used instead.
                Dim value = datalist.Where(Function(f) f.InternalVolumeflow.IsGreaterOrEqual(input.Value, 3)).OrderBy(Function(f) f.InternalVolumeflow).FirstOrDefault
                If value Is Nothing Then
                    value = datalist.OrderByDescending(Function(f) f.InternalVolumeflow).First
                End If
                ' Every row sharing the chosen flow is shown, not only the first one found.
                Dim notDataList = datalist.Where(Function(f) f.InternalVolumeflow.IsEqual(value.InternalVolumeflow, 3)).ToList
                gridProductData.DataSource = notDataList
            Else
                gridProductData.DataSource = newData
            End If
        Else

            ' Without a usable input, all rows of the variant (and depth) are shown.
            gridProductData.DataSource = datalist
        End If
        If setRange Then
            If currentFilterType = CInt(eFilterType.Minipleat) Then
                SetRanges(dataSource.Where(Function(x) (x.Variante = variantenFilter) And _
                                           x.FilterDepth = depthFilter).ToList)
            Else
                SetRanges(dataSource.Where(Function(x) (x.Variante = variantenFilter)).ToList)
            End If

        End If
    End Sub


    ''' <summary>
    ''' The maximum input flow is the largest table flow among the given rows, and the minimum is
    ''' fixed at 0; the change notification is sent afterwards.
    ''' </summary>
    Private Sub SetRanges(dataList As List(Of FilterViewModel))
        Dim max As Double = dataList.Select(Function(f) f.InternalVolumeflow).Max()
        DuctInstallationData.InputAirVolumeFlowMax = max
        DuctInstallationData.InputAirVolumeFlowMin = 0
        SendDuctInstallationResultDataChanged()

    End Sub

    ''' <summary>
    ''' Writes the focused row's variant and size into the shared order code only when the size
    ''' differs, and only then sends the order code and data change messages. Refocusing the size
    ''' already selected sends nothing.
    ''' </summary>
    Public Overrides Sub HandleGridRowChanged(e As FocusedRowChangedEventArgs)
        Dim selectedRow = CType(CType(gridViewFilterSize, ColumnView).GetRow(e.FocusedRowHandle), FilterViewModel)
        If selectedRow IsNot Nothing Then
            Dim thicknessChanged = False

            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation <> selectedRow.Nenngroesse Then
                DuctInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(selectedRow.Variante)
                DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(selectedRow.Nenngroesse)
                thicknessChanged = True
            End If


            If (thicknessChanged) Then

                SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
            End If

        End If
    End Sub

    ''' <summary>
    ''' If the row is visible, it is focused and scrolled into view. If not, an order code change
    ''' from input makes the first visible row the new selection. Otherwise the entered flow is
    ''' cleared and UpdateData runs again to focus the row.
    ''' </summary>
    Protected Overrides Sub GoToItemInProductView(dataToSelect As FilterViewModel)

        If dataToSelect IsNot Nothing Then
            Dim dataView = CType(gridViewFilterSize.DataSource, List(Of FilterViewModel))
            Dim index = dataView.IndexOf(dataToSelect)

            If index <> -1 Then

                Dim rowHandle = gridViewFilterSize.GetRowHandle(index)
                OrdercodeChangedByInput = False
                ' Focus is moved only when it differs, which avoids a redundant focus change.
                If rowHandle <> gridViewFilterSize.FocusedRowHandle Then
                    gridViewFilterSize.FocusedRowHandle = rowHandle
                    gridProductData.ForceInitialize()
                    gridViewFilterSize.MakeRowVisible(rowHandle)
                End If

            Else
                If OrdercodeChangedByInput = True Then
                    Dim first = dataView.First
                    DuctInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(first.Variante)
                    DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(first.Nenngroesse)

                    OrdercodeChangedByInput = False

                    SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                    SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
                Else
                    DuctInstallationData.InputAirVolumeFlow = Double.NaN
                    ' Checks the part of the size after the first x. Filter type 1 is reset to 0
                    ' unless that part is 553 or 794, so a size whose second part is 553 keeps
                    ' type 1.
                    If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation.Split(CChar("x"))(1) <> "553" And
                                DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation.Split(CChar("x"))(1) <> "794" And DuctInstallationData.FilterType = 1 Then
                        DuctInstallationData.FilterType = 0
                    End If

                    OrdercodeChangedByInput = False
                    ' This rerun reaches SelectRow and so returns here. With the flow cleared, the
                    ' grid holds every row of the variant (and depth), so the size is found unless
                    ' its variant or depth excludes it.
                    UpdateData(True)
                    SendDuctInstallationResultDataChanged()
                    RetrievePrices()
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Overwrites each row's FilterVolumeflow by exact width, height and depth. Pocket filters use
    ''' one table and all other types another; rows matching no entry keep their current value.
    ''' Example: 710x553x405 gets 325 as a pocket filter and 470 otherwise. Only the pocket table
    ''' covers heights 411 and 652.
    ''' </summary>
    Protected Overrides Sub RefreshVolumeflowsInProductView(datalist As BindingList(Of FilterViewModel))
        For Each f In datalist
            Dim tmp = f
            If DuctInstallationData.FilterType = eFilterType.Pocket Then
                If f.Width = 710 And f.Height = 411 And f.Depth = 405 Then tmp.FilterVolumeflow = 150
                If f.Width = 710 And f.Height = 411 And f.Depth = 710 Then tmp.FilterVolumeflow = 310
                If f.Width = 710 And f.Height = 553 And f.Depth = 405 Then tmp.FilterVolumeflow = 325
                If f.Width = 710 And f.Height = 553 And f.Depth = 710 Then tmp.FilterVolumeflow = 695
                If f.Width = 710 And f.Height = 553 And f.Depth = 862 Then tmp.FilterVolumeflow = 880
                If f.Width = 710 And f.Height = 652 And f.Depth = 405 Then tmp.FilterVolumeflow = 150
                If f.Width = 710 And f.Height = 652 And f.Depth = 710 Then tmp.FilterVolumeflow = 310
                If f.Width = 710 And f.Height = 794 And f.Depth = 405 Then tmp.FilterVolumeflow = 325
                If f.Width = 710 And f.Height = 794 And f.Depth = 710 Then tmp.FilterVolumeflow = 695
                If f.Width = 710 And f.Height = 794 And f.Depth = 862 Then tmp.FilterVolumeflow = 880
            Else
                If f.Width = 710 And f.Height = 553 And f.Depth = 405 Then tmp.FilterVolumeflow = 470
                If f.Width = 710 And f.Height = 553 And f.Depth = 710 Then tmp.FilterVolumeflow = 695
                If f.Width = 710 And f.Height = 553 And f.Depth = 862 Then tmp.FilterVolumeflow = 880
                If f.Width = 710 And f.Height = 794 And f.Depth = 405 Then tmp.FilterVolumeflow = 470
                If f.Width = 710 And f.Height = 794 And f.Depth = 710 Then tmp.FilterVolumeflow = 695
                If f.Width = 710 And f.Height = 794 And f.Depth = 862 Then tmp.FilterVolumeflow = 880
            End If
        Next
        ' Refreshes the grid so the changed values are displayed.
        CType(gridViewFilterSize, ColumnView).RefreshData()
    End Sub


End Class
