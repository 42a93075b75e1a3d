' Drives the SIF results grid: it loads every SIF filter record into view models, shows only the
' rows of the current variant that suit the entered input air volume flow, and keeps the grid
' focus and the shared duct installation data's order code in step. The first UpdateData(True)
' builds the list through GetFiltersForGrid. Later calls filter again only when the variant or
' input flow changed, refresh volume flows when the filter type or its volume flow changed, and
' then focus the row matching the order code. FilterDataSource records the variant and flow it
' used for those later comparisons, and SetRanges publishes the variant's flow bounds. A focus
' change by the user writes the row back into the order code and sends change messages.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Productgroup.FilterExt.Services
Imports Microsoft.VisualBasic.CompilerServices

Public Class SIFDuctInstallationResultControl
    Inherits DuctInstallationResultControl

    ''' <summary>
    ''' Holds every SIF record of all variants; the grid only ever gets a filtered List of it, so
    ''' row lookups must use the grid's list, not this one.
    ''' </summary>
    Private Property dataSource As BindingList(Of FilterViewModel)
    ''' <summary>
    ''' Variant and input flow that FilterDataSource last filtered with; UpdateData compares the
    ''' current order code against them to decide whether to filter again, and the flow is NaN when
    ''' no input was set.
    ''' </summary>
    Private variantenFilter As String = String.Empty
    Private inputVolumeflowFilter As Double


    ''' <summary>
    ''' Filter type seen at the last refresh; a different value in ductInstallationData triggers a
    ''' volume flow refresh.
    ''' </summary>
    Private Property currentFilterType As Integer

    Public Overrides Sub Initialize()
        MyBase.gridBandWeight.Visible = False
        MyBase.Initialize()
    End Sub

    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()

            ' An empty grid means this is the first fill, so the full list must be built before
            ' any filtering or selection.
            If MyBase.gridProductData.DataSource Is Nothing Then
                currentFilterType = ductInstallationData.FilterType
                GetFiltersForGrid()
                SendDuctInstallationResultDataChanged()
            Else
                ' Both flows are compared as text, which lets a stored NaN match a NaN input
                ' again, unlike a numeric comparison.
                If ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> variantenFilter Or ductInstallationData.InputAirVolumeFlow.ToString <> inputVolumeflowFilter.ToString Then
                    FilterDataSource()
                End If

                ' Reads the first row only, because GetFiltersForGrid gives every row the same
                ' FilterVolumeflow; needs a non-empty list, and passing True makes
                ' FilterDataSource send the ranges again.
                If ductInstallationData.FilterTypeVolumeFlow <> Me.dataSource.First.FilterVolumeflow Or currentFilterType <> ductInstallationData.FilterType Then
                    currentFilterType = ductInstallationData.FilterType
                    RefreshVolumeflowsInProductView(Me.dataSource)
                    FilterDataSource(True)
                End If

                SelectRow()

            End If
            AddEventHandler()
        End If
    End Sub

    ''' <summary>
    ''' Builds a new SIF order code for a grid row: the variant and frame counts come from the row,
    ''' options 02 and 03 of part 01 are copied from the current order code. en-US "G" text keeps
    ''' the keys independent of the user's decimal separator.
    ''' </summary>
    Public Overrides Function CreateOrdercodeFromFilterViewModel(model As FilterViewModel) As IOrderCode
        Dim outOrdercode As IOrderCode
        outOrdercode = OCService.GetInstance.GetOrdercode("SIF", True)

        outOrdercode.GetPart("01").GetOption("01").SetCurrent(model.Variante)
        outOrdercode.GetPart("01").GetOption("02").SetCurrent(ductInstallationData.OrderCode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey)
        outOrdercode.GetPart("01").GetOption("03").SetCurrent(ductInstallationData.OrderCode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey)
        outOrdercode.GetPart("02").GetOption("01").SetCurrent(model.NumberFramesHorizontally.ToString("G", New System.Globalization.CultureInfo("en-US")))
        outOrdercode.GetPart("02").GetOption("02").SetCurrent(model.NumberFramesVertical.ToString("G", New System.Globalization.CultureInfo("en-US")))
        Return outOrdercode

    End Function

    ''' <summary>
    ''' Matches on signature keys in en-US text and takes the first hit; with no hit, AirVolumeflow
    ''' stays unchanged and GoToItemInProductView gets Nothing, so the focus stays where it is.
    ''' </summary>
    Private Sub SelectRow()
        Dim selectedRow As FilterViewModel = Nothing
        For Each row As FilterViewModel In dataSource
            If (ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation = row.Variante And
                               ductInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentSignature.SignaturKey = row.NumberFramesHorizontally.ToString("G", New System.Globalization.CultureInfo("en-US")) And
                               ductInstallationData.OrderCode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey = row.NumberFramesVertical.ToString("G", New System.Globalization.CultureInfo("en-US"))) Then
                selectedRow = row
                Exit For
            End If
        Next

        If selectedRow IsNot Nothing Then
            ductInstallationData.AirVolumeflow = selectedRow.InternalVolumeflow
        End If
        GoToItemInProductView(selectedRow)
    End Sub

    ''' <summary>
    ''' Unlike SelectRow, this match compares presentations with default ToString and has no early
    ''' exit, so the last matching record is the one selected.
    ''' </summary>
    Private Sub GetFiltersForGrid()
        Dim dataAccess = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IFilter_SIFRepository)
        Dim dataList As IEnumerable(Of Filter_SIFLegacy) = dataAccess.GetAll()
        dataSource = New BindingList(Of FilterViewModel)
        Dim selected As SIFFilterViewModel = Nothing

        Dim currentVariant = ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
        For Each f As Filter_SIFLegacy In dataList
            Dim fviewmodel As New SIFFilterViewModel(f)
            fviewmodel.FilterVolumeflow = ductInstallationData.FilterTypeVolumeFlow
            dataSource.Add(fviewmodel)
            If (currentVariant = fviewmodel.Variante And
                ductInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = fviewmodel.NumberFramesHorizontally.ToString() And
                ductInstallationData.OrderCode.GetPart("02").GetOption("02").CurrentPresentation = fviewmodel.NumberFramesVertical.ToString()) Then
                selected = fviewmodel
            End If
        Next

        ' Must run before GoToItemInProductView, which searches the list assigned to the grid
        ' here.
        FilterDataSource()
        If selected IsNot Nothing Then
            ductInstallationData.AirVolumeflow = selected.InternalVolumeflow
        End If
        GoToItemInProductView(selected)

    End Sub

    Private Function Calculate() As DuctInstallationResultData
        Dim calculator As New DuctInstallationCalculator()
        Return calculator.Calculate(ductInstallationData)
    End Function

    ''' <summary>
    ''' Tolerance depends on the unit system: 0.5 in SI, 0.22 in USCS, otherwise 0.001.
    ''' </summary>
    Private Sub FilterDataSource(Optional setRange As Boolean = False)
        Dim settings As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim precision = 0.001
        If settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum.Equals(CYSADEXSystemOfUnits.SI) Then
            precision = 0.5
        ElseIf settings.GetSettings(Of SettingsUnitsData).SystemOfUnitsEnum.Equals(CYSADEXSystemOfUnits.USCS) Then
            precision = 0.22
        End If

        ' A variant change always resends the ranges, because the bounds come from that variant's
        ' rows.
        If ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> variantenFilter Then
            setRange = True
        End If
        variantenFilter = ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation
        ' Stores NaN when no input flow is set.
        inputVolumeflowFilter = If(ductInstallationData.InputAirVolumeFlow, Double.NaN)

        Dim VariantList = dataSource.Where(Function(f) f.Variante = variantenFilter).ToList

        If ductInstallationData.InputAirVolumeFlow IsNot Nothing Then
            If Not Double.IsNaN(ductInstallationData.InputAirVolumeFlow) Then
                ' Clamps the input into the variant's flow range; Max and Min fail if the variant
                ' has no rows, so the variant must have records.
                Dim minVolumeflow = If(ductInstallationData.InputAirVolumeFlow, 0)
                If minVolumeflow > VariantList.Select(Function(f) f.InternalVolumeflow).Max Then
                    minVolumeflow = VariantList.Select(Function(f) f.InternalVolumeflow).Max
                ElseIf minVolumeflow < VariantList.Select(Function(f) f.InternalVolumeflow).Min Then
                    minVolumeflow = VariantList.Select(Function(f) f.InternalVolumeflow).Min
                End If

                ' Keeps rows whose flow f satisfies f/1.2 ≤ input ≤ f within the tolerance; with
                ' input 1000, a row of 1100 passes (916.7 ≤ 1000 ≤ 1100) and a row of 1300 fails
                ' (1083.3 > 1000).
                Dim filteredList = VariantList.Where(Function(f) (f.InternalVolumeflow / 1.2).IsLowerOrEqual(minVolumeflow, precision) AndAlso minVolumeflow.IsLowerOrEqual(f.InternalVolumeflow, precision)).ToList()

                ' Fallback when no row fits the window: with rows at 800 and 2000 and input 1000,
                ' both fail, so the smallest flow at or above the input (2000) is taken together
                ' with every row sharing it. The clamp above ensures at least one such row exists.
                If filteredList.Count = 0 Then
                    Dim selected = VariantList.Where(Function(f) f.InternalVolumeflow.IsGreaterOrEqual(minVolumeflow, 3)).OrderBy(Function(f) f.InternalVolumeflow).First()
                    MyBase.gridProductData.DataSource = VariantList.Where(Function(f) f.InternalVolumeflow.IsEqual(selected.InternalVolumeflow, 3)).ToList
                    MyBase.gridViewProductData.MakeRowVisible(MyBase.gridViewProductData.GetRowHandle(0))
                    If setRange Then
                        SetRanges(VariantList)
                    End If

                    Return
                End If
                MyBase.gridProductData.DataSource = filteredList
                MyBase.gridViewProductData.MakeRowVisible(MyBase.gridViewProductData.GetRowHandle(0))
                If setRange Then
                    SetRanges(VariantList)
                End If

                Return
            End If
        End If

        ' Reached with no input flow or NaN: the whole variant is shown.
        MyBase.gridProductData.DataSource = VariantList
        MyBase.gridViewProductData.MakeRowVisible(MyBase.gridViewProductData.GetRowHandle(0))


        ' Ranges are sent here when no input flow is set; the filtered branches send them
        ' before they return.
        If setRange Then
            SetRanges(dataSource.Where(Function(f) f.Variante = variantenFilter).ToList)
        End If
    End Sub

    ''' <summary>
    ''' Upper bound is the largest flow in the given list and the lower bound is fixed at 0; an
    ''' empty list makes Max fail.
    ''' </summary>
    Private Sub SetRanges(dataList As List(Of FilterViewModel))
        Dim maxInputVolumeFlow As Double

        maxInputVolumeFlow = dataList.Select(Function(f) f.InternalVolumeflow).Max

        ductInstallationData.InputAirVolumeFlowMax = maxInputVolumeFlow
        ductInstallationData.InputAirVolumeFlowMin = 0
        MyBase.SendDuctInstallationResultDataChanged()
    End Sub

    ''' <summary>
    ''' Writes only the order code parts that differ from the focused row; the messages and the new
    ''' AirVolumeflow go out only if something changed, so re-focusing the same row does nothing.
    ''' </summary>
    Public Overrides Sub HandleGridRowChanged(e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        Dim filterVM = CType(MyBase.gridViewProductData.GetRow(e.FocusedRowHandle), FilterViewModel)

        If filterVM IsNot Nothing Then
            Dim ordercodeChanged As Boolean = False

            If ductInstallationData.OrderCode.GetPart("01").GetOption("01").CurrentPresentation <> filterVM.Variante Then
                ductInstallationData.OrderCode.GetPart("01").GetOption("01").SetCurrent(filterVM.Variante)
                ordercodeChanged = True
            End If
            If ductInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation <> filterVM.NumberFramesHorizontally.ToString() Then
                ductInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(filterVM.NumberFramesHorizontally.ToString("G", New System.Globalization.CultureInfo("en-US")))
                ordercodeChanged = True
            End If
            If ductInstallationData.OrderCode.GetPart("02").GetOption("02").CurrentPresentation <> filterVM.NumberFramesVertical.ToString() Then
                ductInstallationData.OrderCode.GetPart("02").GetOption("02").SetCurrent(filterVM.NumberFramesVertical.ToString("G", New System.Globalization.CultureInfo("en-US")))
                ordercodeChanged = True
            End If

            If ordercodeChanged Then
                ductInstallationData.AirVolumeflow = filterVM.InternalVolumeflow
                MyBase.SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                MyBase.SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
            End If
        End If
    End Sub

    Protected Overrides Sub GoToItemInProductView(dataToSelect As FilterViewModel)
        If dataToSelect IsNot Nothing Then
            ' FilterDataSource always assigns a List, so this cast holds for lists it set.
            Dim dataList = CType(MyBase.gridViewProductData.DataSource, List(Of FilterViewModel))

            Dim targetRowPosition = dataList.IndexOf(dataToSelect)
            If targetRowPosition <> -1 Then
                Dim targetRowHandle = MyBase.gridViewProductData.GetRowHandle(targetRowPosition)

                OrdercodeChangedByInput = False
                ' Focus is set only when it differs, so no row change event fires when the row is
                ' already focused.
                If targetRowHandle <> MyBase.gridViewProductData.FocusedRowHandle Then
                    MyBase.gridViewProductData.FocusedRowHandle = targetRowHandle
                    MyBase.gridProductData.ForceInitialize()
                    MyBase.gridViewProductData.MakeRowVisible(targetRowHandle)
                End If
            Else
                ' The row is not in the current list: after an input change, the frame counts of
                ' the first listed row become the order code's defaults (an empty list makes First
                ' fail).
                If OrdercodeChangedByInput Then
                    Dim selectedOrdercodeDefault = dataList.First
                    ductInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(selectedOrdercodeDefault.NumberFramesHorizontally.ToString("G", New System.Globalization.CultureInfo("en-US")))
                    ductInstallationData.OrderCode.GetPart("02").GetOption("02").SetCurrent(selectedOrdercodeDefault.NumberFramesVertical.ToString("G", New System.Globalization.CultureInfo("en-US")))
                    OrdercodeChangedByInput = False
                    SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
                    SendDataChangedMessage(DuctInstallationModule.MessageChannelKey)
                Else
                    ' Otherwise the input flow is cleared to NaN and the update rerun, so the grid
                    ' shows the whole variant before results and prices are refreshed.
                    ductInstallationData.InputAirVolumeFlow = Double.NaN
                    OrdercodeChangedByInput = False
                    UpdateData(True)
                    SendDuctInstallationResultDataChanged()
                    RetrievePrices()
                End If
            End If
        End If

    End Sub
End Class
