' Turns the air-water systems wizard input into room wizard data, fills a result table after the
' calculation, and requests prices for the results. CreateAirWaterSystemsRoomWizardData builds
' _data from WizardData, using CreateOutletArrangementData for the outlet layout and
' AssignPerformanceData for temperatures and comfort targets. ToPopulate writes into
' RoomWizardData, which returns _data, so CreateAirWaterSystemsRoomWizardData must have run first.
' ToPopulate adds one table row per result and numbers the rows within each series, then asks the
' price service for a price for each result's order code. Prices come back through the service's
' events, filtered by task id, and are passed on through the shared PricesAvailable event; Dispose
' detaches those handlers.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Service
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data
Imports CYSADEX.Services
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode
Imports CYSADEX.Services.Wizard.Data.AirWaterSystem
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.Prices

Public Class WizardResults
    Implements IDisposable

    ''' <summary>
    ''' Shared, so a handler attached once receives prices raised by every instance. The argument is
    ''' Nothing when GetPrices throws and when the service reports Completed or Error for the task,
    ''' so a listener can get prices first and then Nothing.
    ''' </summary>
    Public Shared Event PricesAvailable(ByVal prices As IDictionary(Of PriceKey, IPrice))

#Region "Wizard fields"
    ''' <summary>
    ''' Wizard input that every builder method reads; it is set by the constructor and can be
    ''' replaced through the property.
    ''' </summary>
    Private _WizardData As AirWaterSystemsWizardData
    ''' <summary>
    ''' Set only by CreateAirWaterSystemsRoomWizardData and Nothing until then; each call replaces
    ''' it with a new object.
    ''' </summary>
    Private _data As AirWaterSystemsRoomWizardData
    ''' <summary>
    ''' Table passed to the latest ToPopulate call; CalculationSucceded appends rows to it.
    ''' </summary>
    Private _dataTable As DataTable
#End Region

#Region "Properties"

    Public Property WizardData() As AirWaterSystemsWizardData
        Get
            Return _WizardData
        End Get
        Set(ByVal value As AirWaterSystemsWizardData)
            _WizardData = value
        End Set
    End Property

    Public ReadOnly Property RoomWizardData() As AirWaterSystemsRoomWizardData
        Get
            Return _data
        End Get
    End Property

#End Region

#Region "Consturcotrs"

#End Region

    ''' <summary>
    ''' Only stores the input; the room data is not built until CreateAirWaterSystemsRoomWizardData
    ''' is called.
    ''' </summary>
    Public Sub New(wizardInput As AirWaterSystemsWizardData)

        WizardData = wizardInput
    End Sub

#Region "Methods"


    ''' <summary>
    ''' A missing table returns Nothing and leaves the room data untouched. results must not be
    ''' Nothing, because For Each over Nothing throws. Rows are added in the SortedList's key order.
    ''' </summary>
    Public Function ToPopulate(ByVal dataTable As DataTable, ByVal results As SortedList(Of String, RoomWizardResult)) As AirWaterSystemsRoomWizardData
        If dataTable Is Nothing Then Return Nothing

        _dataTable = dataTable
        ' Stored before prices are requested, because AddPrices reads the results from the data
        ' object and not from this argument.
        RoomWizardData.Results = results

        For Each kvp As KeyValuePair(Of String, RoomWizardResult) In results
            ' ResultArray must really be an Object(), or DirectCast throws; its items fill the new
            ' row's columns in order.
            CalculationSucceded(kvp.Value.Index, DirectCast(kvp.Value.ResultArray, Object()))

        Next

        ' Runs only after every row is in the table, because each SeriePos depends on the sorted
        ' order of all rows in a series.
        WizardResults.RenumberSeries(dataTable)

        ' AddPrices does not change the returned data; prices reach callers later, through
        ' PricesAvailable.
        AddPrices(RoomWizardData)

        Return RoomWizardData
    End Function

    ''' <summary>
    ''' Copies grid, air, arrangement, performance, mounting and outlet type settings from
    ''' WizardData into a new _data object.
    ''' </summary>
    Public Function CreateAirWaterSystemsRoomWizardData() As AirWaterSystemsRoomWizardData
        Dim productCodes As String() = New String() {"DID300B", "DID312", "DID600B-L", "DID-R", "DID604", "DID632"}

        _data = New AirWaterSystemsRoomWizardData()

        _data.RasterData.IsArrangementRaster = WizardData.GridCeilingSystemData.WithGridCeilingSystem
        _data.RasterData.SizeX = New MinMaxValue(WizardData.GridCeilingSystemData.X)
        _data.RasterData.SizeY = New MinMaxValue(WizardData.GridCeilingSystemData.Y)
        _data.RasterData.IsManualOffset = WizardData.GridCeilingSystemData.WithManualOffset
        _data.RasterData.OffsetX = New MinMaxValue(WizardData.GridCeilingSystemData.OffsetX)
        _data.RasterData.OffsetY = New MinMaxValue(WizardData.GridCeilingSystemData.OffsetY)

        ' Overrides the value set from WithGridCeilingSystem above, so IsArrangementRaster ends up
        ' true only for the Arrangementraster grid type.
        Select Case WizardData.GridCeilingSystemData.GridType
            Case AirWaterSystems.Data.GridType.Arrangementraster
                _data.RasterData.IsArrangementRaster = True
            Case Else
                _data.RasterData.IsArrangementRaster = False
        End Select

        ' The air change rate takes precedence when both flags are set; when neither flag is set,
        ' both values keep their defaults.
        If WizardData.AirPropertyData.IsAirChangeRate Then
            _data.ProductSelectionData.AirChangeRate = New MinMaxValue(WizardData.AirPropertyData.AirChangeRate)
        ElseIf WizardData.AirPropertyData.IsAirVolumeFlow Then
            _data.ProductSelectionData.AirVolumeFlow = New MinMaxValue(WizardData.AirPropertyData.AirVolumeFlow)
        End If
        ' Set before CreateOutletArrangementData, whose IIf replaces only a zero shape, so
        ' Rectangle is kept.
        _data.ArrangementData.Raster.ShapeOfDevices = Core.ProductData.RasterDataObject.DeviceShape.Rectangle

        ' CreateOutletArrangementData writes both of these flags again from the same input, so its
        ' values are the ones that remain.
        _data.ArrangementData.AutomaticalArrangement = WizardData.ArrangementData.IsAutoArrangement
        _data.ArrangementData.SymmetricalArrangement = WizardData.ArrangementData.ArrangementWithGridData.IsSymmetric
        _data.ArrangementData.SymmetricalArrangement = WizardData.ArrangementData.ArrangementWithoutGridData.IsSymmetric

        ' Passes _data.ArrangementData with the default Linear outlet type. The function fills and
        ' returns that same object, so its return value is not needed here.
        CreateOutletArrangementData(_data.ArrangementData, WizardData)

        AssignPerformanceData()

        With _data.ProductSelectionData
            .Height.Value = WizardData.RoomMeasurementsData.RoomHeight
            ' Undefined and FreelySuspended both give False.
            If WizardData.MountingType.MountingType = MountingType.FlushMounted Then
                .IsFlushMounted = True
            Else
                .IsFlushMounted = False
            End If
            ' Stores the enum's integer value, for example 2 for Radial or 0 for Undefined.
            .AirDischargeType = CInt(WizardData.AirOutletType.AirOutletType)
        End With

        Return _data
    End Function
    ''' <summary>
    ''' Fills and returns the same outletData object. In every branch, the wizard orientation
    ''' Lengthwise becomes outlet orientation Widthwise, and any other orientation becomes
    ''' Lengthwise. The outlet type is written first, as its setter resets the counts and the
    ''' orientation: the solution service reads the wizard's Linear, a drawing may take the type
    ''' its rows are drawn as.
    ''' </summary>
    Public Shared Function CreateOutletArrangementData(outletData As OutletArrangementData, ByVal wizardInput As AirWaterSystemsWizardData, Optional outletType As Tools.Zalnero.eOutletType = Tools.Zalnero.eOutletType.Linear) As OutletArrangementData
        ' bAutoArrangement is read once here and used again by both offset checks near the end.
        Dim arrdata As ArrangementData = wizardInput.ArrangementData
        Dim bAutoArrangement As Boolean = arrdata.IsAutoArrangement
        outletData.OutletType = outletType
        ' IIf evaluates both arms and returns Object, which is converted back to the shape. Only a
        ' shape of 0 is replaced with Rectangle.
        outletData.Raster.ShapeOfDevices = IIf(outletData.Raster.ShapeOfDevices = 0, Core.ProductData.RasterDataObject.DeviceShape.Rectangle, outletData.Raster.ShapeOfDevices)

        ' With no grid ceiling, IsArrangementRaster is not written at all, so the value already in
        ' the object remains.
        If Not wizardInput.GridCeilingSystemData.WithGridCeilingSystem Then
            outletData.Raster.Type = Tools.Zalnero.eRaster.Raster_wins
        Else
            ' Uses exact Double equality, and both sizes must match: 0.6 by 0.6 gives Raster_600,
            ' while 0.6 by 0.625 gives Raster_other.
            If wizardInput.GridCeilingSystemData.X = 0.6 AndAlso wizardInput.GridCeilingSystemData.Y = 0.6 Then
                outletData.Raster.Type = Tools.Zalnero.eRaster.Raster_600
            ElseIf wizardInput.GridCeilingSystemData.X = 0.625 AndAlso wizardInput.GridCeilingSystemData.Y = 0.625 Then
                outletData.Raster.Type = Tools.Zalnero.eRaster.Raster_625
            Else
                outletData.Raster.Type = Tools.Zalnero.eRaster.Raster_other
            End If

            If wizardInput.GridType = AirWaterSystems.Data.GridType.Arrangementraster Then
                outletData.Raster.IsArrangementRaster = True
            Else
                outletData.Raster.IsArrangementRaster = False
            End If
        End If

        ' When there is no manual offset, the offsets are reset to 0, so values left from an
        ' earlier fill of the same object are replaced.
        outletData.Raster.IsManualOffset = wizardInput.GridCeilingSystemData.WithManualOffset

        If wizardInput.GridCeilingSystemData.WithManualOffset Then
            outletData.Raster.OffsetX = New MinMaxValue(wizardInput.GridCeilingSystemData.OffsetX)
            outletData.Raster.OffsetY = New MinMaxValue(wizardInput.GridCeilingSystemData.OffsetY)
        Else
            outletData.Raster.OffsetX = New MinMaxValue(0)
            outletData.Raster.OffsetY = New MinMaxValue(0)
        End If

        ' The raster sizes are set before the grid branch, where GetLengthByNumberOfGrids reads
        ' them.
        outletData.Raster.SizeX = New MinMaxValue(wizardInput.GridCeilingSystemData.X)
        outletData.Raster.SizeY = New MinMaxValue(wizardInput.GridCeilingSystemData.Y)

        outletData.Length = New MinMaxValue(wizardInput.RoomMeasurementsData.RoomLength)
        outletData.Width = New MinMaxValue(wizardInput.RoomMeasurementsData.RoomWidth)
        outletData.AutomaticalArrangement = bAutoArrangement
        outletData.Orientation = wizardInput.ArrangementData.Orientation
        ' The branches below test SlotType, as set here, against eSlotType.Discrete; any other
        ' value takes the continuous path.
        outletData.SlotType = wizardInput.ArrangementData.Spreading

        ' now the case specific part
        If wizardInput.GridCeilingSystemData.WithGridCeilingSystem Then
            Dim aswg As ArrangementWithGridData = arrdata.ArrangementWithGridData
            outletData.SymmetricalArrangement = aswg.IsSymmetric

            ' In a discrete grid layout, rows run along one axis only, so the count on the other
            ' axis and B are set to 0.
            If outletData.SlotType = Tools.Zalnero.eSlotType.Discrete Then
                If arrdata.Orientation = Orientation.Lengthwise Then
                    outletData.Orientation = Tools.Zalnero.eOrientation.Widthwise
                    outletData.ElementsInWidth = New MinMaxValue(aswg.NumberOfRowsInWidth)
                    outletData.ElementsInLength = New MinMaxValue(0)

                    outletData.A = New MinMaxValue(aswg.SpacingB)
                    outletData.B = New MinMaxValue(0)

                    ' Converts a grid count into a length, for example 3 grids with a SizeY of
                    ' 0.625 give an ActiveL of 1.875.
                    Dim l As Double = GetLengthByNumberOfGrids(aswg.FrontLengthInLength, outletData.Raster, Orientation.Lengthwise)
                    outletData.ActiveL = New MinMaxValue(l)
                    outletData.SpacingInX = New MinMaxValue(aswg.NumberOfGridsInWidth)
                Else
                    outletData.Orientation = Tools.Zalnero.eOrientation.Lengthwise
                    outletData.ElementsInWidth = New MinMaxValue(0)
                    outletData.ElementsInLength = New MinMaxValue(aswg.NumberOfRowsInLength)

                    outletData.A = New MinMaxValue(aswg.SpacingA)
                    outletData.B = New MinMaxValue(0)

                    ' Passing Widthwise uses SizeX, so 2 grids with a SizeX of 0.6 give 1.2.
                    Dim l As Double = GetLengthByNumberOfGrids(aswg.FrontLengthInWidth, outletData.Raster, Orientation.Widthwise)
                    outletData.ActiveL = New MinMaxValue(l)
                    outletData.SpacingInY = New MinMaxValue(aswg.NumberOfGridsInLength)

                End If
            Else
                ' For a continuous layout the counts are crossed: with Lengthwise input,
                ' ElementsInWidth takes NumberOfInLength.
                If arrdata.Orientation = Orientation.Lengthwise Then
                    outletData.Orientation = Tools.Zalnero.eOrientation.Widthwise
                    outletData.ElementsInWidth = New MinMaxValue(aswg.NumberOfInLength)
                    outletData.ElementsInLength = New MinMaxValue(aswg.NumberOfInWidth)
                Else
                    outletData.Orientation = Tools.Zalnero.eOrientation.Lengthwise
                    outletData.ElementsInWidth = New MinMaxValue(aswg.NumberOfInWidth)
                    outletData.ElementsInLength = New MinMaxValue(aswg.NumberOfInLength)
                End If

                ' Reads the spacing units already in outletData. Rows means the spacing is given
                ' as grid counts; any other unit uses SpacingA and SpacingB.
                If outletData.SpacingUnitInX = Tools.Interchange.clsUnits.eUnit.Rows OrElse outletData.SpacingUnitInY = Tools.Interchange.clsUnits.eUnit.Rows Then
                    outletData.SpacingInX = New MinMaxValue(aswg.NumberOfGridsInWidth)
                    outletData.SpacingInY = New MinMaxValue(aswg.NumberOfGridsInLength)
                Else
                    outletData.A = New MinMaxValue(aswg.SpacingA)
                    outletData.B = New MinMaxValue(aswg.SpacingB)
                End If

                ' X1 and Y1 are written only for an arrangement that is neither symmetric nor
                ' automatic; otherwise their earlier values remain.
                If Not aswg.IsSymmetric And Not bAutoArrangement Then
                    outletData.X1 = New MinMaxValue(aswg.DistanceX1)
                    outletData.Y1 = New MinMaxValue(aswg.DistanceY1)
                End If
            End If
        Else
            ' Without a grid ceiling, front lengths are used directly as ActiveL instead of being
            ' converted from grid counts.
            Dim aswo As ArrangementWithoutGridData = arrdata.ArrangementWithoutGridData
            outletData.SymmetricalArrangement = aswo.IsSymmetric

            If outletData.SlotType = Tools.Zalnero.eSlotType.Discrete Then
                If arrdata.Orientation = Orientation.Lengthwise Then
                    outletData.Orientation = Tools.Zalnero.eOrientation.Widthwise
                    outletData.ElementsInWidth = New MinMaxValue(aswo.NumberOfRowsInWidth)
                    outletData.ElementsInLength = New MinMaxValue(0)

                    outletData.A = New MinMaxValue(aswo.SpacingB)
                    outletData.B = New MinMaxValue(0)

                    ' No raster multiplication is done here, unlike the grid branch.
                    outletData.ActiveL = New MinMaxValue(aswo.FrontLengthInLength)
                Else
                    outletData.Orientation = Tools.Zalnero.eOrientation.Lengthwise
                    outletData.ElementsInWidth = New MinMaxValue(0)
                    outletData.ElementsInLength = New MinMaxValue(aswo.NumberOfRowsInLength)

                    outletData.A = New MinMaxValue(aswo.SpacingA)
                    outletData.B = New MinMaxValue(0)

                    outletData.ActiveL = New MinMaxValue(aswo.FrontLengthInWidth)
                End If
            Else
                If arrdata.Orientation = Orientation.Lengthwise Then
                    outletData.Orientation = Tools.Zalnero.eOrientation.Widthwise
                    outletData.ElementsInWidth = New MinMaxValue(aswo.NumberOfInLength)
                    outletData.ElementsInLength = New MinMaxValue(aswo.NumberOfInWidth)
                Else
                    outletData.Orientation = Tools.Zalnero.eOrientation.Lengthwise
                    outletData.ElementsInWidth.MinValue = 1.0
                    outletData.ElementsInWidth.MaxValue = Double.MaxValue
                    outletData.ElementsInWidth = New MinMaxValue(aswo.NumberOfInWidth)
                    outletData.ElementsInLength.MinValue = 1.0
                    outletData.ElementsInLength.MaxValue = Double.MaxValue
                    outletData.ElementsInLength = New MinMaxValue(aswo.NumberOfInLength)
                End If
                ' In the continuous gridless case, A and B are set for both orientations.
                outletData.A = New MinMaxValue(aswo.SpacingA)
                outletData.B = New MinMaxValue(aswo.SpacingB)

            End If

            ' Applies the same non-symmetric, manual-arrangement rule as the grid branch.
            If Not aswo.IsSymmetric And Not bAutoArrangement Then
                outletData.X1 = New MinMaxValue(aswo.DistanceX1)
                outletData.Y1 = New MinMaxValue(aswo.DistanceY1)
            End If
        End If
        ' Returns the instance that was passed in, so callers can ignore the result.
        Return outletData
    End Function

    Private Sub ConfigureWithGridCeilingSystem(outlet As OutletArrangementData, arrangementData As ArrangementData)
        Dim aswg As ArrangementWithGridData = arrangementData.ArrangementWithGridData
        If arrangementData.Spreading = Spreading.Discrete Then
            outlet.ElementsInLength = New MinMaxValue(aswg.NumberOfInLength)
            outlet.ElementsInWidth = New MinMaxValue(aswg.FrontLengthInLength)

            If Not aswg.IsSymmetric Then
                outlet.X1 = New MinMaxValue(aswg.DistanceX1)
                outlet.X1 = New MinMaxValue(aswg.DistanceX1)
            End If

            outlet.A = New MinMaxValue(aswg.SpacingA)
            outlet.B = New MinMaxValue(aswg.SpacingB)
        Else
            If outlet.IsOrientationLengthwise Then
                outlet.ElementsInWidth = New MinMaxValue(aswg.NumberOfGridsInWidth)
                outlet.OutletLength = aswg.FrontLengthInLength

                If Not aswg.IsSymmetric Then
                    outlet.X1 = New MinMaxValue(aswg.DistanceX1)
                    outlet.X1 = New MinMaxValue(aswg.DistanceX1)
                End If

                If aswg.NumberOfGridsInWidth > 1 Then
                    outlet.A = New MinMaxValue(aswg.SpacingA)
                    outlet.B = New MinMaxValue(aswg.SpacingB)
                End If
            Else
                outlet.ElementsInLength = New MinMaxValue(aswg.NumberOfGridsInLength)
                outlet.OutletLength = aswg.FrontLengthInWidth

                If Not aswg.IsSymmetric Then
                    outlet.X1 = New MinMaxValue(aswg.DistanceX1)
                    outlet.X1 = New MinMaxValue(aswg.DistanceX1)
                End If

                If aswg.NumberOfGridsInWidth > 1 Then
                    outlet.A = New MinMaxValue(aswg.SpacingA)
                    outlet.B = New MinMaxValue(aswg.SpacingB)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The values must fit the table's columns in count and type, because Rows.Add throws if there
    ''' are more values than columns.
    ''' </summary>
    Private Sub CalculationSucceded(ByVal counter As Integer, ByVal row As Object())
        _dataTable.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Gives each row a SeriePos that counts from 0 within its Serie, in sorted order. For example,
    ''' sorted series A, A, B get 0, 1, 0.
    ''' </summary>
    Private Shared Sub RenumberSeries(ByVal dataTable As DataTable)
        Dim lastSerie As String = String.Empty
        Dim newPos As Integer = 0
        Dim dataView As DataView = dataTable.DefaultView
        ' The sort name must match the column name exactly, including its line break. The sort
        ' stays on DefaultView, so views bound to it show this order.
        dataView.Sort = "Serie ASC, QTYHidden ASC, LWA" & Environment.NewLine & "[dB(A)] ASC"

        ' Walks the view, not the table, so the numbering follows the sort order.
        For i As Integer = 0 To dataView.Count - 1

            If lastSerie <> dataView(i)("Serie").ToString Then
                lastSerie = dataView(i)("Serie").ToString
                newPos = 0
            End If
            ' SeriePos is not a sort column, so writing it does not move rows within the view
            ' during the loop.
            dataView(i).Row("SeriePos") = newPos
            newPos += 1
        Next i

        dataView = Nothing
        ' Marks all added and changed rows as Unchanged, so the table reports no pending changes
        ' afterwards.
        dataTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Lengthwise multiplies by the raster's SizeY, and any other orientation by SizeX. Zero grids
    ''' give 0.
    ''' </summary>
    Public Shared Function GetLengthByNumberOfGrids(ByVal numberOfGrids As Integer, ByVal raster As RasterDataObject, ByVal orientation As Orientation) As Double
        Dim l As Double
        Dim sizeX As MinMaxValue = raster.SizeX
        Dim sizeY As MinMaxValue = raster.SizeY

        If orientation = Orientation.Lengthwise Then
            l = numberOfGrids * sizeY.Value
        Else
            l = numberOfGrids * sizeX.Value
        End If
        Return l
    End Function

    ''' <summary>
    ''' Heating selects the operation, and any other case means cooling. Cooling and heating values
    ''' are both copied whatever the operation.
    ''' </summary>
    Private Sub AssignPerformanceData()
        With _data.ProductSelectionData
            If WizardData.PerformanceData.Heating Then
                .Operation = eOperation.Heating
            Else
                .Operation = eOperation.Cooling
            End If
            .CoolAirTemperature.Value = WizardData.PerformanceData.PrimaryAirTemperatureCooling
            .CoolWaterFlowTemperature.Value = WizardData.PerformanceData.WaterFlowTemperatureCooling
            .CoolTotalThermalCapacity.Value = WizardData.PerformanceData.TotalThermalCapacityCooling
            .CoolRoomTemperature.Value = WizardData.PerformanceData.RoomAirTemperatureCooling
            .Humidity.Value = WizardData.PerformanceData.Humidity
            .HeatAirTemperature.Value = WizardData.PerformanceData.PrimaryAirTemperatureHeating
            .HeatWaterFlowTemperature.Value = WizardData.PerformanceData.WaterFlowTemperatureHeating
            .HeatTotalThermalCapacity.Value = WizardData.PerformanceData.TotalThermalCapacityHeating
            .HeatRoomTemperature.Value = WizardData.PerformanceData.RoomAirTemperatureHeating
        End With
        With _data.ComfortCriteriaData
            .AirVelocityTargetValue.Value = WizardData.ComfortCriteriaData.AirVelocity
            .SoundPressureLevelTargetValue.Value = WizardData.ComfortCriteriaData.SoundPressureLevel
        End With


    End Sub

    ''' <summary>
    ''' Returns without touching the event handlers when there are no results or the list is empty.
    ''' </summary>
    Private Sub AddPrices(ByVal data As AirWaterSystemsRoomWizardData)
        If data.Results Is Nothing OrElse data.Results.Count <= 0 Then Return

        ' Create one order code for each safe value

        Dim results As IList(Of RoomWizardResult) = data.Results.Values
        ' Builds one order code per result, in the SortedList's key order. Each code is created
        ' from the result's Serie and is then given the result's stored state.
        Dim orderCodes As List(Of IOrdercodeBase) =
            results.Select(Function(productData As RoomWizardResult) As IOrdercodeBase
                               Dim ordercode As IOrderCode =
                                       OCService.GetInstance().GetOrdercode(
                                           productData.ProductData.Serie,
                                           True)
                               OCService.GetInstance().SetState(ordercode, productData.ProductData.OrdercodeState)
                               Return New OrdercodeAdapter(ordercode)
                           End Function).Cast(Of IOrdercodeBase)().ToList()

        ' get the loaded price service
        Dim priceService As IPriceService =
                ServiceLocator.Current.GetInstance(Of IPriceService)()
        ' Removing the handlers before adding them keeps repeated ToPopulate calls from attaching
        ' them twice; removing a handler that is not attached does nothing.
        RemoveHandler priceService.PricesChanged, AddressOf PriceService_PricesChanged
        RemoveHandler priceService.StateChanged, AddressOf PriceService_StateChanged

        AddHandler priceService.PricesChanged, AddressOf PriceService_PricesChanged
        AddHandler priceService.StateChanged, AddressOf PriceService_StateChanged

        ' The handlers below compare each event's task id with _PriceTaskId, so events for other
        ' requests are ignored.
        Try
            ' If GetPrices throws, listeners receive Nothing instead of prices.
            _IsGettingPrices = priceService.GetPrices(orderCodes, _PriceTaskId)
        Catch ex As Exception

            _IsGettingPrices = False
            UpdateTableWithPrices(Nothing)
        End Try

        ' Only the local reference is cleared; the handlers stay attached until Dispose or the
        ' next AddPrices call.
        priceService = Nothing
    End Sub


    ''' <summary>
    ''' The task id comparison ignores case. A match forwards the prices and clears the pending
    ''' flag.
    ''' </summary>
    Private Sub PriceService_PricesChanged(ByVal prices As IDictionary(Of PriceKey, IPrice), ByVal taskId As String)
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            UpdateTableWithPrices(prices)
            _IsGettingPrices = False
        End If
    End Sub

    ''' <summary>
    ''' Only Completed and Error end the request. Both forward Nothing, so a Completed state after
    ''' PricesChanged follows the prices with Nothing.
    ''' </summary>
    Private Sub PriceService_StateChanged(ByVal message As String, ByVal state As IPriceService.PriceState, ByVal taskId As String)
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 Then
            If state = IPriceService.PriceState.Completed OrElse state = IPriceService.PriceState.Error Then
                UpdateTableWithPrices(Nothing)
                _IsGettingPrices = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared, so it can raise the shared PricesAvailable event, and it is also called from the
    ''' instance handlers.
    ''' </summary>
    Private Shared Sub UpdateTableWithPrices(ByVal prices As IDictionary(Of PriceKey, IPrice))
        RaiseEvent PricesAvailable(prices)
    End Sub
#End Region

    Private _IsGettingPrices As Boolean = False
    ''' <summary>
    ''' Task id that both price handlers use to recognise events for this object's request.
    ''' </summary>
    Private _PriceTaskId As String = String.Empty

#Region "Dispose support"
    Private _disposedValue As Boolean

    ''' <summary>
    ''' Looks up the price service again and detaches both handlers, so the service stops calling
    ''' this object. Later calls do nothing because of _disposedValue.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then

                Dim priceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
                RemoveHandler priceService.PricesChanged, AddressOf PriceService_PricesChanged
                RemoveHandler priceService.StateChanged, AddressOf PriceService_StateChanged
            End If


        End If
        ' Set outside the If, so any call marks the object as disposed, whatever disposing is.
        Me._disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
