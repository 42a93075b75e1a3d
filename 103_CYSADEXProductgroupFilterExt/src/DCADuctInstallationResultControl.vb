' Lists the DCA filter sizes from the filter repository in a product grid, narrows the grid to
' sizes that fit the entered air volume flow, and writes the chosen size into the duct
' installation order code. UpdateData drives it: on the first call GetFiltersForGrid builds and
' filters the full list, and later calls refilter only when the input flow or the filter-type flow
' changed, then SelectRow refocuses the matching size. HandleGridRowChanged runs the other way,
' from grid focus to order code.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData.Enums
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.FilterExt.Data

Public Class DCADuctInstallationResultControl
    Inherits DuctInstallationResultControl

    ''' <summary>
    ''' Full unfiltered list; the grid only gets filtered copies of it, so searches and ranges
    ''' always use every size.
    ''' </summary>
    Private Property dataSource As BindingList(Of FilterViewModel)
    Private Property inputVolumeflowFilter As Double
    Private Property currentVolumeflowFilterType As Double

    ''' <summary>
    ''' Handlers are detached so programmatic grid changes do not re-enter HandleGridRowChanged; a
    ''' null grid data source marks the first call.
    ''' </summary>
    Public Overrides Sub UpdateData(writeToControl As Boolean)
        If writeToControl Then
            RemoveEventHandler()
            If gridProductData.DataSource Is Nothing Then
                GetFiltersForGrid()
                Me.SendDuctInstallationResultDataChanged()
            Else
                If Not DuctInstallationData.InputAirVolumeFlow.ToString() = inputVolumeflowFilter.ToString Then
                    FilterDataSource()
                End If
                ' Reads the filter-type flow from the first visible row, which FilterDataSource
                ' left as a List; when it differs, every item's volume flow is recomputed before
                ' refiltering.
                currentVolumeflowFilterType = CType(gridViewProductData.DataSource, List(Of FilterViewModel)).First.FilterVolumeflow
                If DuctInstallationData.FilterTypeVolumeFlow <> currentVolumeflowFilterType Then
                    RefreshVolumeflowsInProductView(dataSource)
                    FilterDataSource()
                End If
                SelectRow()
            End If
            AddEventHandler()
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh DCA order code for a row: part 02 takes the row's Nenngroesse and part 03
    ''' copies the installation's current signature.
    ''' </summary>
    Public Overrides Function CreateOrdercodeFromFilterViewModel(model As FilterViewModel) As IOrderCode
        Dim Ordercode As IOrderCode = Core.Service.OCService.GetInstance().GetOrdercode("DCA", True)
        Ordercode.GetPart("02").GetOption("01").SetCurrent(model.Nenngroesse)
        Ordercode.GetPart("03").GetOption("01").SetCurrent(DuctInstallationData.OrderCode.GetPart("03").GetOption("01").CurrentSignature.SignaturKey)
        Return Ordercode
    End Function

    ''' <summary>
    ''' With no size matching the order code, the air volume flow stays unchanged and
    ''' GoToItemInProductView receives Nothing.
    ''' </summary>
    Private Sub SelectRow()
        Dim foundItem As FilterViewModel = Nothing
        For Each item As FilterViewModel In dataSource
            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = item.Nenngroesse Then
                foundItem = item
                Exit For
            End If
        Next
        If foundItem IsNot Nothing Then DuctInstallationData.AirVolumeflow = foundItem.InternalVolumeflow
        GoToItemInProductView(foundItem)
    End Sub

    ''' <summary>
    ''' Each DCA row is stamped with the current filter-type flow; the last row whose size matches
    ''' the order code is the one focused.
    ''' </summary>
    Private Sub GetFiltersForGrid()
        Dim dataModels As IEnumerable(Of Filter_UCALegacy) = ServiceLocator.Current _
                                                             .GetInstance(Of IFilter_UCARepository)() _
                                                             .Where(
                                                                    New EqualCondition(
                                                                        Filter_UCALegacy.Column.Variante, "DCA"
                                                                        )
                                                                   )

        dataSource = New BindingList(Of FilterViewModel)

        Dim itemToSelect As FilterViewModel = Nothing
        For Each dataModel As Filter_UCALegacy In dataModels

            Dim item As New FilterViewModel(dataModel)
            item.FilterVolumeflow = DuctInstallationData.FilterTypeVolumeFlow

            dataSource.Add(item)

            If DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = item.Nenngroesse Then
                itemToSelect = item
            End If
        Next

        ' Filtering runs before focusing so the focus lands in the filtered grid.
        FilterDataSource()
        If itemToSelect IsNot Nothing Then DuctInstallationData.AirVolumeflow = itemToSelect.InternalVolumeflow
        GoToItemInProductView(itemToSelect)
    End Sub

    Private Function Calculate() As DuctInstallationResultData
        Dim calculator As New DuctInstallationCalculator()
        Return calculator.Calculate(DuctInstallationData)
    End Function

    ''' <summary>
    ''' Only a real size change writes the order code and flow and broadcasts on the module channel;
    ''' refocusing the same size sends nothing.
    ''' </summary>
    Public Overrides Sub HandleGridRowChanged(e As FocusedRowChangedEventArgs)
        Dim model As FilterViewModel = DirectCast(gridViewProductData.GetRow(e.FocusedRowHandle), FilterViewModel)
        If Not model Is Nothing Then
            Dim msgGroupChanged As Boolean = False
            If Not (DuctInstallationData.OrderCode.GetPart("02").GetOption("01").CurrentPresentation = model.Nenngroesse) Then
                DuctInstallationData.OrderCode.GetPart("02").GetOption("01").SetCurrent(model.Nenngroesse)
                DuctInstallationData.AirVolumeflow = model.InternalVolumeflow
                msgGroupChanged = True
            End If
            If msgGroupChanged Then
                Me.SendOrderCodeChangedMessage(DuctInstallationModule.MessageChannelKey)
            End If
        End If
    End Sub

    ''' <summary>
    ''' filterActivated is set when the input or filter-type flow differs from the last run, and
    ''' only then are the ranges resent.
    ''' </summary>
    Private Sub FilterDataSource()
        Dim filteredItems As List(Of FilterViewModel)
        Dim filterActivated = False
        If Me.DuctInstallationData.InputAirVolumeFlow <> inputVolumeflowFilter _
                OrElse Me.DuctInstallationData.FilterTypeVolumeFlow <> currentVolumeflowFilterType Then filterActivated = True
        inputVolumeflowFilter = If(Me.DuctInstallationData.InputAirVolumeFlow, Double.NaN)

        ' A null or NaN input shows every size.
        If Me.DuctInstallationData.InputAirVolumeFlow IsNot Nothing AndAlso Not Double.IsNaN(Me.DuctInstallationData.InputAirVolumeFlow.Value) Then
            Dim filterFlow As Double = If(Me.DuctInstallationData.InputAirVolumeFlow, 0.0)
            ' The input is clamped to the list's flow range: with sizes from 500 to 1500, an input
            ' of 2000 is treated as 1500.
            If filterFlow > dataSource.Select(Function(f) f.InternalVolumeflow).Max Then
                filterFlow = dataSource.Select(Function(f) f.InternalVolumeflow).Max
            ElseIf filterFlow < dataSource.Select(Function(f) f.InternalVolumeflow).Min Then
                filterFlow = dataSource.Select(Function(f) f.InternalVolumeflow).Min
            End If

            ' Keeps sizes where InternalVolumeflow / 1.2 ≤ filterFlow ≤ InternalVolumeflow
            ' (extension argument 3); a size of 1200 accepts inputs from 1000 to 1200.
            filteredItems = dataSource.Where(
                                                    Function(f) (f.InternalVolumeflow / 1.2) _
                                                                    .IsLowerOrEqual(filterFlow, 3) AndAlso _
                                                                filterFlow _
                                                                    .IsLowerOrEqual(f.InternalVolumeflow, 3)).ToList
            ' If no window fits, the smallest flow at or above the input is used and all sizes
            ' sharing it are shown; the clamping guarantees such a size exists.
            If filteredItems.Count = 0 Then
                Dim item As FilterViewModel = dataSource.Where(Function(f) f.InternalVolumeflow.IsGreaterOrEqual(filterFlow, 3)).OrderBy(Function(f) f.InternalVolumeflow).First
                filteredItems = dataSource.Where(Function(f) f.InternalVolumeflow.IsEqual(item.InternalVolumeflow, 3)).ToList
            End If
        Else
            filteredItems = dataSource.ToList
        End If

        gridProductData.DataSource = filteredItems
        If filterActivated Then
            SetRanges(dataSource.ToList())
        End If
    End Sub

    ''' <summary>
    ''' The maximum comes from the list passed in, the minimum is fixed at 0, and listeners are then
    ''' notified.
    ''' </summary>
    Private Sub SetRanges(dataList As List(Of FilterViewModel))
        Dim maxVolumeflow As Double = (From f In dataList Select f.InternalVolumeflow).Max
        Me.DuctInstallationData.InputAirVolumeFlowMax = maxVolumeflow
        Me.DuctInstallationData.InputAirVolumeFlowMin = 0.0
        Me.SendDuctInstallationResultDataChanged()
    End Sub
End Class
