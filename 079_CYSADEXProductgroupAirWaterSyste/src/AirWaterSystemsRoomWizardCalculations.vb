' Selects air-water room units for the room wizard. FillList walks the catalogue records for the
' mounting type and builds a validated order code per series and nominal length. MinMaxAmount
' bounds the element count, CalculateA and CalculateB lay the elements out, and sound, air
' velocity and CalcPowerData thermal checks filter each layout. Accepted layouts go as string rows
' into the caller's sorted list. A cloned OutletArrangementData is the shared working state: the
' layout helpers and AjustSizes write counts, spacings, slot type and active length into it, and
' the row builder reads them back. The remaining routines supply headers, the DataTable schema,
' catalogue option lists and the optional log that WriteLog fills with each candidate's outcome.
Option Explicit On

Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Implementations
Imports Tools
Imports Tools.Interchange
Imports Tools.OrderCode
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Lib
Imports CYSADEX.Productgroup.AirWaterSystems.Lib.enums
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data.AirWaterSystemsRoomWizardData
Imports CYSADEX.Services.Wizard.Data
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.ProductData
Imports Tools.Zalnero
Imports System.Drawing

Public Module AirWaterSystemsRoomWizardCalculations

#Region "Props"

    ''' <summary>
    ''' Header captions indexed by AirWaterSystem.eHeaders. The array stays Nothing until it is
    ''' first read through GridHeaders or until InitializeDataTable rebuilds it.
    ''' </summary>
    Private _GridHeaders() As String = Nothing
    ''' <summary>
    ''' Reading builds the captions on first use through InitializeHeaders, which needs the
    ''' settings, translation and price services from the service locator. Assigning replaces them
    ''' directly.
    ''' </summary>
    Public Property GridHeaders As String()
        Get
            If _GridHeaders Is Nothing Then
                InitializeHeaders()
            End If
            Return _GridHeaders
        End Get
        Set(value As String())
            _GridHeaders = value
        End Set
    End Property

    ''' <summary>
    ''' Series that CreateOrderCode accepts. A catalogue record whose series is not listed here gets
    ''' no order code, and FillList skips it.
    ''' </summary>
    Private _Products() As String = {"DID300B", "DID312", "DID600B-L", "DID-R", "DID604", "DID632"}
    Public Property Products As String()
        Get
            Return _Products
        End Get
        Set(value As String())
            _Products = value
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Rewrites the length in the order code text sOrderCode for linear slot outlets once a layout
    ''' is accepted, and records slot type and active length on arrangementData. Only the text
    ''' changes: the SizeLxWxNxF part of currOrdercode is used as the search string and stays as it
    ''' was. Other outlet types leave everything untouched. dDimensionInB is in metres; nLengthN and
    ''' nMaxTotalLength are in millimetres.
    ''' </summary>
    Private Sub AjustSizes(nMaxTotalLength As Integer,
                           dDimensionInB As Double,
                           currOrdercode As AirWaterSystemsOrderCode, ByRef sOrderCode As String,
                           arrangementData As OutletArrangementData,
                           nElAmountInB As Integer, nLengthN As Integer)

        With arrangementData
            If .OutletType = eOutletType.LinearSlot Then
                ' Continuous case: the elements, each stretched to at most nominal + 600 mm, must
                ' cover the whole side, and each element's share must not exceed the longest total
                ' length. Example: a 3.6 m side, 2 elements and nominal 1200 give 2 × 1800 = 3600
                ' ≥ 3600. The share 3600 / 2 = 1800 is accepted if the longest total length is at
                ' least 1800.
                If nElAmountInB * (nLengthN + 600) >= dDimensionInB * 1000 AndAlso dDimensionInB * 1000 / nElAmountInB <= nMaxTotalLength Then
                    .SlotType = eSlotType.Slotted
                    ' The whole side becomes the active length, which the result row later shows
                    ' under ActiveL.
                    .ActiveL.Value = dDimensionInB

                    Dim sParts() As String = currOrdercode.Part(eOrderCodePart.SizeLxWxNxF).Split("x"c)
                    If sParts.Length > 1 Then
                        ' The length component becomes the per-element share, rounded to whole
                        ' millimetres by the {0:0} format.
                        sParts(0) = String.Format("{0:0}", dDimensionInB * 1000 / nElAmountInB)

                        ' When length and second size component no longer match, the -SV marker in
                        ' the text becomes -MV. The raster branch below applies the same rule.
                        If sParts(0) <> sParts(1) Then
                            sOrderCode = sOrderCode.Replace("-SV", "-MV")
                        End If
                    End If
                    sOrderCode = sOrderCode.Replace(currOrdercode.Part(eOrderCodePart.SizeLxWxNxF), String.Join("x", sParts))
                Else
                    ' Otherwise the elements stay separate, and the active length is the nominal
                    ' length in metres.
                    .SlotType = eSlotType.Concrete
                    .ActiveL.Value = nLengthN / 1000
                    If .Raster.Type <> eRaster.Manual Then
                        Dim dLargerL As Double
                        If .Orientation = eOrientation.Widthwise Then
                            ' Rounds the nominal length up to a whole number of raster cells along
                            ' the element, with cell sizes converted from metres to millimetres.
                            ' Example: nominal 1200 and a 0.625 m cell give Ceiling(1200 / 625) =
                            ' 2, so 2 × 625 = 1250.
                            dLargerL = Math.Ceiling(nLengthN / (.Raster.SizeX.Value * 1000)) * (.Raster.SizeX.Value * 1000)
                        Else
                            dLargerL = Math.Ceiling(nLengthN / (.Raster.SizeY.Value * 1000)) * (.Raster.SizeY.Value * 1000)
                        End If
                        ' The rounded length is used only if it is really longer and stays within
                        ' nominal + 600 and the longest total length. In the example, 1250 ≤
                        ' Min(1800, longest) and 1250 > 1200, so it is accepted. A nominal length
                        ' that already fits the raster exactly leaves the text alone.
                        If dLargerL <= Math.Min(nLengthN + 600, nMaxTotalLength) And dLargerL > nLengthN Then
                            Dim sParts() As String = currOrdercode.Part(eOrderCodePart.SizeLxWxNxF).Split("x"c)
                            If sParts.Length > 1 Then
                                sParts(0) = String.Format("{0:0}", dLargerL)

                                If sParts(0) <> sParts(1) Then
                                    sOrderCode = sOrderCode.Replace("-SV", "-MV")
                                End If
                            End If
                            sOrderCode = sOrderCode.Replace(currOrdercode.Part(eOrderCodePart.SizeLxWxNxF), String.Join("x", sParts))
                        End If
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Finds the water flow at which one element meets its share dQtot, by bisection between the
    ''' series' minimum and maximum water flow. The air side covers |QAir| and the water side must
    ''' supply the rest. Returns True only when a flow gives a water capacity above the need by at
    ''' most 1 %. Then return temperature, pressure drop and, except for DID604, the average
    ''' temperature difference are filled for that flow. dQAir and dQWater are always overwritten,
    ''' and dVWater holds the last midpoint tried. The other outputs change only on success.
    ''' </summary>
    Private Function CalcPowerData(cOptions As AirWaterSystemsDataManager.OrderCodeOptions, nCoolHeat As eCoolHeat,
                                  dVAir As Double, dTAirRoom As Double, dTAirPrim As Double, dTWaterPrim As Double,
                                  dQtot As Double, dPhi As Double,
                                  ByRef dQWater As Double, ByRef dQAir As Double,
                                  ByRef dVWater As Double, ByRef dTWaterRet As Double,
                                  ByRef dDTWater As Double, ByRef dDPWater As Double
                               ) As Boolean

        Dim iter, minV, maxV, tolr As Double
        Dim bOK As Boolean = False

        ' Air-side capacity at this per-element air flow. The water side must cover what is left
        ' of dQtot.
        dQAir = Math.Abs(AirWaterSystemsDataManager.QAir(cOptions, dVAir, dTAirPrim, dTAirRoom))
        dQWater = dQtot - dQAir
        ' Tolerance band of 1 % of the water-side need; for example, a need of 500 gives 5.
        tolr = 0.01 * dQWater
        With AirWaterSystemsDataManager.VWater(cOptions.Serie, nCoolHeat, cOptions.CoilPipes, cOptions.NozzleType)
            minV = .MinValue
            maxV = .MaxValue
        End With
        ' Capacity at the largest permitted water flow. If the need is at or above that plus the
        ' tolerance, no flow can reach it, the search is skipped and the function returns False.
        iter = Math.Abs(AirWaterSystemsDataManager.QWaterVwConst(cOptions, nCoolHeat, Double.NaN, dVAir, dTAirPrim, dTAirRoom, dTWaterPrim, maxV))
        If dQWater < iter + tolr Then
            ' iterate: find proper flow
            iter = Math.Abs(AirWaterSystemsDataManager.QWaterVwConst(cOptions, nCoolHeat, Double.NaN, dVAir, dTAirPrim, dTAirRoom, dTWaterPrim, minV))
            ' Proceeds only if the capacity at the smallest flow, plus tolerance, is still below
            ' the need. Otherwise every flow in range delivers too much, and the search is skipped
            ' as well.
            If dQWater > iter + tolr Then
                ' ok, minimum volume flow sufficient to reach total cap.
                Do Until maxV - minV <= 0.1
                    ' Bisection on the flow interval; it stops when the interval is 0.1 wide.
                    ' Example with a need of 500 and tolerance 5: a midpoint giving 620 moves maxV
                    ' down, and one giving 480 moves minV up. One giving 503 is accepted. If the
                    ' interval narrows without a hit, bOK stays False.
                    dVWater = minV + (maxV - minV) / 2
                    iter = Math.Abs(AirWaterSystemsDataManager.QWaterVwConst(cOptions, nCoolHeat, Double.NaN, dVAir, dTAirPrim, dTAirRoom, dTWaterPrim, dVWater))

                    ' Only a capacity above the need counts as a hit, so an accepted flow never
                    ' delivers less than required.
                    If iter > dQWater And iter - dQWater <= tolr Then
                        ' ok, thermal capacity reached
                        bOK = True
                        Exit Do
                    ElseIf iter < dQWater Then
                        minV = dVWater
                    Else
                        maxV = dVWater
                    End If
                Loop
            End If
        End If
        dQWater = iter ' in case of slighly higher
        If bOK Then
            ' For DID604 dDTWater keeps the value passed in. Every other series gets the average
            ' room-to-water temperature difference.
            Select Case cOptions.Serie
                Case "DID604"
                Case Else
                    dDTWater = AirWaterSystemsDataManager.DTRoomWaterAverageVwConst(cOptions, nCoolHeat, Double.NaN, dVAir, dTAirPrim, dTAirRoom, dTWaterPrim, dVWater)
            End Select
            ' The return temperature is computed before the pressure drop because DPWater takes it
            ' as an input.
            dTWaterRet = AirWaterSystemsDataManager.TWaterReturn(cOptions, nCoolHeat, Double.NaN, dVAir, dTAirPrim, dTAirRoom, dTWaterPrim, dVWater)
            dDPWater = AirWaterSystemsDataManager.DPWater(cOptions, nCoolHeat, dTWaterPrim, dVWater, dTWaterRet, dTAirRoom)
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Dew point for the given room temperature and humidity, taken from the data manager's TTau.
    ''' </summary>
    Public Function CalculateDewPoint(roomTemperatureInCelsius As Double, humidity As Double) As Double
        Return AirWaterSystemsDataManager.TTau(roomTemperatureInCelsius, humidity)
    End Function

    ''' <summary>
    ''' Computes spacing A between rows across dDimensionInA (metres) for nElAmountInA elements and
    ''' stores count and spacing in arrangementData. The spacing is the free width after both wall
    ''' distances dMinX and one element width dSizeX, shared among the elements. It is rounded to
    ''' 0.25 and capped at dMaxA. FillList rejects the layout when the result is below dMinA or the
    ''' rows no longer fit.
    ''' </summary>
    Private Function CalculateA(arrangementData As OutletArrangementData, nOrientation As eOrientation, nElAmountInA As Integer,
                    dDimensionInA As Double,
                    dMinX As Double, dSizeX As Double,
                    dMinA As Double, dMaxA As Double) As Double

        Dim dATemp As Double

        With arrangementData
            ' Quick reject: if the share per element is below dMinA even without subtracting the
            ' element width, that raw value is returned. arrangementData stays untouched, and the
            ' caller's dA < dMinA test drops the layout.
            dATemp = (dDimensionInA - 2 * dMinX) / nElAmountInA
            If dATemp < dMinA Then Return dATemp

            .Orientation = nOrientation

            ' A single element gets half the dimension.
            If nElAmountInA = 1 Then
                dATemp = dDimensionInA / 2
            Else
                ' Ceiling(x × 4) / 4 rounds up to the next 0.25. Example: dimension 6, dMinX 0.5,
                ' dSizeX 0.6 and three elements give (6 − 1 − 0.6) / 3 = 1.467, which rounds up to
                ' 1.5. Since 2 × 1.5 = 3 fits in 4.4, 1.5 stays.
                dATemp = Math.Ceiling((dDimensionInA - 2 * dMinX - dSizeX) / nElAmountInA * 4) / 4
                ' If rounding up pushed the n − 1 gaps past the free width, the value is rounded
                ' down instead.
                If dATemp * (nElAmountInA - 1) > dDimensionInA - 2 * dMinX - dSizeX Then
                    dATemp = Math.Floor((dDimensionInA - 2 * dMinX - dSizeX) / nElAmountInA * 4) / 4
                End If
                ' Below the minimum, the free width is shared by the n − 1 gaps only, rounded
                ' down. In the example with dMinA 1.6 this gives Floor(4.4 / 2 × 4) / 4 = 2.0.
                If dATemp < dMinA Then
                    dATemp = Math.Floor((dDimensionInA - 2 * dMinX - dSizeX) / (nElAmountInA - 1) * 4) / 4
                End If
                dATemp = Math.Min(dMaxA, dATemp)
            End If
            ' With a raster and several elements, each value is written and then assigned to
            ' itself so the property setter runs. The value read back afterwards becomes the
            ' result. Without a raster, or for a single element, values are stored as computed.
            If nElAmountInA > 1 And .Raster.Type <> eRaster.Manual Then
                ' Widthwise, the count goes to ElementsInLength and the spacing to A. Lengthwise,
                ' the count goes to ElementsInWidth and the spacing to A for slotted outlets, B
                ' otherwise; CalculateB uses the opposite properties.
                If nOrientation = eOrientation.Widthwise Then
                    .ElementsInLength.Value = nElAmountInA
                    .ElementsInLength = .ElementsInLength
                    .A.Value = dATemp
                    .A = .A
                    dATemp = .A.Value
                Else
                    .ElementsInWidth.Value = nElAmountInA
                    .ElementsInWidth = .ElementsInWidth
                    If .SlotType = eSlotType.Slotted Then
                        .A.Value = dATemp
                        .A = .A
                        dATemp = .A.Value
                    Else
                        .B.Value = dATemp
                        .B = .B
                        dATemp = .B.Value
                    End If
                End If
            Else
                If nOrientation = eOrientation.Widthwise Then
                    .ElementsInLength.Value = nElAmountInA
                    .A.Value = dATemp
                Else
                    .ElementsInWidth.Value = nElAmountInA
                    If .SlotType = eSlotType.Slotted Then
                        .A.Value = dATemp
                    Else
                        .B.Value = dATemp
                    End If
                End If
            End If
        End With

        Return dATemp

    End Function

    ''' <summary>
    ''' Counterpart of CalculateA for spacing B along the other axis, with nElAmountInB elements,
    ''' wall distance dMinY and element length dElLength. Linear bars use the same 0.25 rounding as
    ''' CalculateA. Other outlets share the free width without subtracting an element, and fall back
    ''' to a 0.1-rounded spacing when the gap would be shorter than an element.
    ''' </summary>
    Private Function CalculateB(arrangementData As OutletArrangementData, nOrientation As eOrientation, nElAmountInB As Integer,
                    dDimensionInB As Double,
                    dMinY As Double, dElLength As Double,
                    dMinB As Double, dMaxB As Double) As Double

        Dim dBTemp As Double
        With arrangementData
            ' Same quick reject as CalculateA: a raw share below dMinB is returned with
            ' arrangementData unchanged.
            dBTemp = (dDimensionInB - 2 * dMinY) / nElAmountInB
            If dBTemp < dMinB Then Return dBTemp

            .Orientation = nOrientation

            If nElAmountInB = 1 Then
                dBTemp = dDimensionInB / 2
            Else
                If .OutletType = eOutletType.LinearBar Then
                    dBTemp = Math.Ceiling((dDimensionInB - 2 * dMinY - dElLength) / nElAmountInB * 4) / 4
                    If dBTemp * (nElAmountInB - 1) > dDimensionInB - 2 * dMinY - dElLength Then
                        dBTemp = Math.Floor((dDimensionInB - 2 * dMinY - dElLength) / nElAmountInB * 4) / 4
                    End If
                    If dBTemp < dMinB Then
                        dBTemp = Math.Floor((dDimensionInB - 2 * dMinY - dElLength) / (nElAmountInB - 1) * 4) / 4
                    End If
                    dBTemp = Math.Min(dMaxB, dBTemp)
                Else
                    ' Non-bar outlets: the share of the dimension inside the wall distances is
                    ' rounded up to 0.25. It is rounded down if the n − 1 gaps then exceed the
                    ' free width after one element length. Example: a 7.2 m side, dMinY 0, three
                    ' 1.2 m elements give 2.4; 2 × 2.4 = 4.8 fits in 6.0, so it stays.
                    dBTemp = (dDimensionInB - 2 * dMinY) / nElAmountInB
                    dBTemp = Math.Ceiling(dBTemp * 4) / 4
                    If dBTemp * (nElAmountInB - 1) > dDimensionInB - 2 * dMinY - dElLength Then
                        dBTemp = (dDimensionInB - 2 * dMinY) / nElAmountInB
                        dBTemp = Math.Floor(dBTemp * 4) / 4
                    End If
                    ' A spacing shorter than one element would make neighbours overlap. The gaps
                    ' are then taken from the dimension minus two element lengths over n − 1,
                    ' rounded down to 0.1.
                    If dBTemp < dElLength Then
                        dBTemp = Math.Floor((dDimensionInB - 2 * dElLength) / (nElAmountInB - 1) * 10) / 10
                    End If
                End If
            End If

            ' Storage mirrors CalculateA. Widthwise fills ElementsInWidth and B; lengthwise fills
            ' ElementsInLength and B for slotted outlets, A otherwise. The self-assignments under
            ' a raster let the setters run, and the value read back is returned.
            If nElAmountInB > 1 And .Raster.Type <> eRaster.Manual Then
                If nOrientation = eOrientation.Widthwise Then
                    .ElementsInWidth.Value = nElAmountInB
                    .ElementsInWidth = .ElementsInWidth
                    .B.Value = dBTemp
                    .B = .B
                    dBTemp = .B.Value
                Else
                    .ElementsInLength.Value = nElAmountInB
                    .ElementsInLength = .ElementsInLength
                    If .SlotType = eSlotType.Slotted Then
                        .B.Value = dBTemp
                        .B = .B
                        dBTemp = .B.Value
                    Else
                        .A.Value = dBTemp
                        .A = .A
                        dBTemp = .A.Value
                    End If
                End If
            Else
                If nOrientation = eOrientation.Widthwise Then
                    .ElementsInWidth.Value = nElAmountInB
                    .B.Value = dBTemp
                Else
                    .ElementsInLength.Value = nElAmountInB
                    If .SlotType = eSlotType.Slotted Then
                        .B.Value = dBTemp
                    Else
                        .A.Value = dBTemp
                    End If
                End If
            End If
        End With

        Return dBTemp
    End Function

    ''' <summary>
    ''' Prepares currOrdercode for series sSerie and nozzle sNozzle, or sets it to Nothing when the
    ''' series or the raster allows none. A new order code is built only when sSerie differs from
    ''' sPrevSerie; for the same series the existing object is reused and only its nozzle is
    ''' swapped. The chosen width is also written to wizardData.ArrangementData.OutletWidth, which
    ''' FillList copies into its working arrangement after each call.
    ''' </summary>
    Private Sub CreateOrderCode(wizardData As AirWaterSystemsRoomWizardData, sSerie As String, sPrevSerie As String, sNozzle As String, ByRef currOrdercode As AirWaterSystemsOrderCode)

        If Not Products.Contains(sSerie) Then
            currOrdercode = Nothing
            Exit Sub
        End If

        If sSerie <> sPrevSerie Then
            currOrdercode = New AirWaterSystemsOrderCode(sSerie)
            ' Cool-and-heat operation turns the -2- marker in the series part into -4-.
            If wizardData.ProductSelectionData.Operation = eOperation.CoolAndHeat Then currOrdercode.Part(eOrderCodePart.Series) = currOrdercode.Part(eOrderCodePart.Series).Replace("-2-", "-4-")
            Select Case sSerie
                Case "AKV" ' Sonderfall AKV-D/-F
                    If wizardData.ProductSelectionData.IsFlushMounted Then
                        currOrdercode.Part(eOrderCodePart.Series) = "AKV-D"
                    Else
                        currOrdercode.Part(eOrderCodePart.Series) = "AKV-F"
                    End If
            End Select

            With wizardData.ArrangementData
                ' raster schon wiederholen, da sonst alle möglichen Breiten von DID gefunden werden (will ich nicht)
                If .Raster.Type <> eRaster.Manual Then
                    ' Width options come from the catalogue. When none are found, the order code's
                    ' own width is the only candidate.
                    Dim nValidWidths() As Integer = Widths(sSerie)
                    If nValidWidths Is Nothing OrElse nValidWidths.Length = 0 Then nValidWidths = {CInt(currOrdercode.Width)}
                    Dim nSliceWidth As Integer
                    Select Case .Raster.Type
                        ' Each supported raster prefers its matching width. An arrangement raster
                        ' may fall back to width 300; otherwise the series is dropped. Under an
                        ' arrangement raster offering neither width, nSliceWidth stays 0 and the
                        ' code is kept unchanged.
                        Case eRaster.RL_30020093
                            If Array.IndexOf(nValidWidths, 593) > -1 Then
                                nSliceWidth = 593
                            ElseIf .Raster.IsArrangementRaster Then
                                If Array.IndexOf(nValidWidths, 300) > -1 Then nSliceWidth = 300
                            Else
                                currOrdercode = Nothing
                            End If
                        Case eRaster.RL_30020118
                            If Array.IndexOf(nValidWidths, 618) > -1 Then
                                nSliceWidth = 618
                            ElseIf .Raster.IsArrangementRaster Then
                                If Array.IndexOf(nValidWidths, 300) > -1 Then nSliceWidth = 300
                            Else
                                currOrdercode = Nothing
                            End If
                        Case Else ' eRaster.Manual
                    End Select

                    ' For a fixed layout on an arrangement raster, spacing A adjusted to this
                    ' product's width must still reach the minimum parallel distance. Otherwise no
                    ' order code is offered.
                    If Not .AutomaticalArrangement AndAlso .Raster.IsArrangementRaster _
                        AndAlso .A.Value - .OutletWidth + currOrdercode.Width / 1000 < .MinimumParallelDistance Then
                        currOrdercode = Nothing
                    End If

                    If Not currOrdercode Is Nothing Then
                        ' Width is stored in millimetres on the order code and in metres on the
                        ' arrangement.
                        .OutletWidth = currOrdercode.Width / 1000

                        ' A non-zero slice width replaces the third (N) component of the size
                        ' part. Size parts with fewer than three components keep their value.
                        If Not nSliceWidth = 0 Then
                            ' adjust N for Slice canal
                            Dim sParts() As String = currOrdercode.Part(eOrderCodePart.SizeLxWxNxF).Split("x"c)
                            If sParts.Length > 2 Then
                                sParts(2) = nSliceWidth.ToString
                                Dim sOrderCode As String = String.Join("x", sParts)
                                currOrdercode.Part(eOrderCodePart.SizeLxWxNxF) = sOrderCode
                            End If
                        End If
                    End If
                End If
            End With
        End If

        ' NN means the nozzle is left as it is. Otherwise the series is cut before the first
        ' -nozzle- occurrence, or failing that before -nozzle, and prefix-oldNozzle is replaced by
        ' prefix-newNozzle. Example: series X-2-AB-C, NozzleType AB and sNozzle CD give prefix X-2
        ' and result X-2-CD-C.
        If Not sNozzle = "NN" AndAlso Not currOrdercode Is Nothing Then
            ' Nozzle
            Dim sSeries As String = currOrdercode.Part(eOrderCodePart.Series)
            If sSeries.IndexOf("-" & currOrdercode.NozzleType & "-", StringComparison.Ordinal) <> -1 Then
                sSeries = sSeries.Substring(0, sSeries.IndexOf("-" & currOrdercode.NozzleType & "-", StringComparison.Ordinal))
            ElseIf sSeries.IndexOf("-" & currOrdercode.NozzleType, StringComparison.Ordinal) <> -1 Then
                sSeries = sSeries.Substring(0, sSeries.IndexOf("-" & currOrdercode.NozzleType, StringComparison.Ordinal))
            End If
            currOrdercode.Part(eOrderCodePart.Series) = currOrdercode.Part(eOrderCodePart.Series).Replace(sSeries & "-" & currOrdercode.NozzleType, sSeries & "-" & sNozzle)
        End If

    End Sub

    ''' <summary>
    ''' Runs the whole selection and fills stlResults with one string row per accepted layout, keyed
    ''' so that equivalent layouts merge. Each catalogue record is tried with every nominal length
    ''' and every element count in range. Automatic arrangements also try every row/column split,
    ''' both orientations and growing spacings. The first count giving any result ends the search
    ''' for that nominal length, so the smallest workable count wins. dResultTable only sizes the
    ''' rows, and sLogFile receives the log path.
    ''' </summary>
    Public Sub FillList(wizardData As AirWaterSystemsRoomWizardData,
                        stlResults As SortedList(Of String, String()),
                        Optional ByRef dResultTable As DataTable = Nothing,
                        Optional ByRef sLogFile As String = "")

        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' The unit system is used both for rounding the comfort checks and for the display
        ' strings.
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Dim cOperation As eOperation
        Dim dA, dB, dX, dY, dHRoom As Double
        Dim dTAirRoomCool, dTAirPrimCool, dTWaterPrimCool, dHumidity As Double
        Dim dTAirRoomHeat, dTAirPrimHeat, dTWaterPrimHeat As Double
        Dim dVAirTotal, dQTotalCool, dQTotalHeat As Double
        Dim dVAir, dQTotal, dQTotalHeatPerUnit As Double

        Dim dQWCool, dQAirCool, dVWCool, dTWRetCool, dDTWCool, dDPWCool As Double
        Dim dQWHeat, dQAirHeat, dVWHeat, dTWRetHeat, dDTWHeat, dDPWHeat As Double
        Dim dVH1, dVL, dDTL, dDTH1, dDPtot, dLWA, dDTAirPrim As Double
        Dim dMinA, dMaxA, dMinX, dMaxX As Double
        Dim dElWidth, dElLength, dNL As Double
        Dim dDimensionA, dDimensionB, dRasterA, dRasterB As Double

        Dim nMinTotalLength, nMaxTotalLength As Integer
        Dim nElInA, nElInB As Integer
        Dim nMinAmount, nMaxAmount, nElAmount, nAmount As Integer
        Dim nRemainder, nQty As Integer
        Dim iA, iB, startB, endB As Integer
        Dim bRejected, bEnoughAirVolume, bUserArrangement As Boolean
        Dim nNominalLengths() As Integer
        Dim nMinOrientation, nMaxOrientation, nOrientL1 As eOrientation
        Dim cOptions As AirWaterSystemsDataManager.OrderCodeOptions
        Dim minmaxCool, minmaxHeat As MinMaxValue
        Dim sSerie, sSeriesold, sSize, sRestriction, sOrderCode As String
        Dim sParts() As String
        Dim sRow() As String
        Dim currOrdercode As AirWaterSystemsOrderCode
        Dim didList As IEnumerable(Of DIDLegacy)

        Dim activeArrangementData As OutletArrangementData = Nothing

        Dim nResultCount As Integer = 0
        Dim sFilterSerie As String = ""

        If dResultTable Is Nothing Then
            dResultTable = InitializeDataTable()
        End If

        ' The writer is Nothing outside in-house mode. WriteLog ignores a Nothing log, so the
        ' logging calls below need no check.
        Dim log As StreamWriter = OpenLogFile(wizardData, False, sLogFile)

        sSeriesold = ""
        nNominalLengths = Nothing
        currOrdercode = Nothing

        ' create new working instance
        activeArrangementData = wizardData.ArrangementData.CloneDataContract
        ' first check: will fixed arrangement give enough slots or will we need symmetric arrangement?
        bUserArrangement = wizardData.ArrangementData.AutomaticalArrangement
        ' The clone is the working state the layout helpers write into. The original is read only
        ' for OutletWidth and AreSlotsConcrete, and by CreateOrderCode. bUserArrangement holds the
        ' AutomaticalArrangement flag: True means layouts are searched, False means the given
        ' layout is checked.
        activeArrangementData.AutomaticalArrangement = False
        ' Results from an earlier run are discarded.
        stlResults.Clear()

        With wizardData
            With activeArrangementData
                ' Given layout: spacings come from the arrangement, with A and B exchanged when
                ' the outlet is neither widthwise nor slotted, matching where CalculateA and
                ' CalculateB store them. dX is the smaller wall distance.
                If Not bUserArrangement Then
                    If .Orientation = eOrientation.Widthwise Or .SlotType = eSlotType.Slotted Then
                        dA = .A.Value
                        dB = .B.Value
                        dX = Math.Min(.Y1.Value, .Y2)
                    Else
                        dA = .B.Value
                        dB = .A.Value
                        dX = Math.Min(.X1.Value, .X2)
                    End If
                Else
                    ' Searched layouts are symmetrical. The wall distance dY along the elements is
                    ' 0 for linear slots and the Y1 default otherwise.
                    activeArrangementData.SymmetricalArrangement = True
                    If .OutletType = eOutletType.LinearSlot Then
                        dY = 0
                    Else
                        dY = .Y1.DefaultValue
                    End If
                End If
            End With

            With .ProductSelectionData
                cOperation = .Operation ' eOperation
                dTAirPrimCool = .CoolAirTemperature.Value ' tlz
                dTWaterPrimCool = .CoolWaterFlowTemperature.Value ' tvz
                dQTotalCool = .CoolTotalThermalCapacity.Value ' qg
                dTAirRoomCool = .CoolRoomTemperature.Value ' tr
                dHumidity = .Humidity.Value ' fi
                dTAirPrimHeat = .HeatAirTemperature.Value ' tlz
                dTWaterPrimHeat = .HeatWaterFlowTemperature.Value ' tvz
                dQTotalHeat = .HeatTotalThermalCapacity.Value ' qg
                dTAirRoomHeat = .HeatRoomTemperature.Value ' tr
                dVAirTotal = .AirVolumeFlow.Value ' lv

                If .IsFlushMounted Then
                    dHRoom = .Height.Value - 1.8
                Else
                    dHRoom = .InstallationHeight.Value - 1.8 ' für Berechnung von DtL, Dth1; h-1.8, falls der Kunde h eingibt; hi-1.8, falls der Kunde hi eingibt
                End If

                ' Cooling primary air temperature minus room temperature, passed to the
                ' temperature difference calculations at L and H1.
                dDTAirPrim = -(dTAirRoomCool - dTAirPrimCool)

                ' Flush-mounted units are looked up by air discharge type 1 or 2, with any other
                ' value treated as 0. Other installations use the AKV series only.
                If .IsFlushMounted Then
                    Select Case .AirDischargeType
                        Case 1
                            didList = Zalnero.GetDID(New AndCondition({New EqualCondition(DIDLegacy.Column.AirDischargeType, "1")}))
                        Case 2
                            didList = Zalnero.GetDID(New AndCondition({New EqualCondition(DIDLegacy.Column.AirDischargeType, "2")}))
                        Case Else
                            didList = Zalnero.GetDID(New AndCondition({New EqualCondition(DIDLegacy.Column.AirDischargeType, "0")}))
                    End Select
                Else ' non Flush mounted
                    didList = Zalnero.GetDID(New AndCondition({New EqualCondition(DIDLegacy.Column.Serie, "AKV")}))
                End If
            End With

            ' Each catalogue record supplies a series and the nozzle restriction used for the
            ' order code and the result key.
            For Each dc As DIDLegacy In didList
                sSerie = dc.Serie
                sRestriction = dc.Nozzle

                CreateOrderCode(wizardData, sSerie, sSeriesold, sRestriction, currOrdercode)

                ' Takes over the outlet width that CreateOrderCode just set on the original
                ' arrangement.
                activeArrangementData.OutletWidth = wizardData.ArrangementData.OutletWidth
                ' Given layouts re-read A, B and X for every record because an earlier accepted
                ' layout may have swapped dA and dB or zeroed dB.
                If Not bUserArrangement Then
                    If activeArrangementData.Orientation = eOrientation.Widthwise Or activeArrangementData.SlotType = eSlotType.Slotted Then
                        dA = activeArrangementData.A.Value
                        dB = activeArrangementData.B.Value
                        dX = Math.Min(activeArrangementData.Y1.Value, activeArrangementData.Y2)
                    Else
                        dA = activeArrangementData.B.Value
                        dB = activeArrangementData.A.Value
                        dX = Math.Min(activeArrangementData.X1.Value, activeArrangementData.X2)
                    End If
                End If

                ' Nominal and total length lists are cached per series. They are refreshed only
                ' when the series differs from the previous record's.
                If Not currOrdercode Is Nothing Then
                    If sSerie <> sSeriesold Then
                        sSeriesold = sSerie
                        nNominalLengths = NominalLengths(currOrdercode)
                        Dim nTotalLengths() As Integer = TotalLengths(sSerie)
                        ' Shortest and longest total length bound the size part and the
                        ' per-element stretch checks below.
                        nMinTotalLength = nTotalLengths.Min
                        nMaxTotalLength = nTotalLengths.Max
                    End If
                    For Each nNominalLength As Integer In nNominalLengths
                        ' A given layout with concrete slots skips nominal lengths longer than
                        ' spacing B (B in metres, lengths in millimetres).
                        If bUserArrangement OrElse Not wizardData.ArrangementData.AreSlotsConcrete OrElse dB * 1000 >= nNominalLength Then
                            sParts = currOrdercode.Part(eOrderCodePart.SizeLxWxNxF).Split("x"c)
                            If sParts.Length > 1 Then
                                ' The length component is at least the shortest total length. The
                                ' second component follows the nominal length, except for DID604.
                                sParts(0) = Math.Max(nNominalLength, nMinTotalLength).ToString
                                ' Slice
                                If sSerie = "DID604" Then
                                    ' DID604 picks its width from the nominal length and skips
                                    ' lengths belonging to the other raster type. The 593/598
                                    ' widths are skipped under RL_30020118 and 618/623 under
                                    ' RL_30020093. Other nominal lengths keep the catalogue width.
                                    Select Case nNominalLength
                                        Case 593, 1193
                                            If wizardData.RasterData.Type = Zalnero.eRaster.RL_30020118 Then Continue For
                                            sParts(1) = "593"
                                        Case 598, 1198
                                            If wizardData.RasterData.Type = Zalnero.eRaster.RL_30020118 Then Continue For
                                            sParts(1) = "598"
                                        Case 618, 1243
                                            If wizardData.RasterData.Type = Zalnero.eRaster.RL_30020093 Then Continue For
                                            sParts(1) = "618"
                                        Case 623, 1248
                                            If wizardData.RasterData.Type = Zalnero.eRaster.RL_30020093 Then Continue For
                                            sParts(1) = "623"
                                        Case Else
                                    End Select
                                Else
                                    sParts(1) = nNominalLength.ToString
                                End If
                            Else
                                sParts(0) = nNominalLength.ToString
                            End If
                            sSize = String.Join("x", sParts)
                            currOrdercode.Part(eOrderCodePart.SizeLxWxNxF) = sSize

                            ' Only sizes the order code reports as valid are evaluated.
                            If currOrdercode.Valid Then
                                cOptions = currOrdercode.Options
                                dNL = cOptions.Length1 / 1000

                                ' Permitted ranges for spacing A and wall distance X for these
                                ' options, in metres.
                                dMinA = AirWaterSystemsDataManager.DistanceA(cOptions).MinValue
                                dMaxA = AirWaterSystemsDataManager.DistanceA(cOptions).MaxValue
                                dMinX = AirWaterSystemsDataManager.DistanceX(cOptions).MinValue
                                dMaxX = AirWaterSystemsDataManager.DistanceX(cOptions).MaxValue

                                ' Only the selected modes are sized by MinMaxAmount, and the
                                ' unused mode gets a fixed MinMaxValue. The usable count range is
                                ' the overlap of both.
                                Select Case cOperation
                                    Case eOperation.CooolOnly
                                        minmaxCool = MinMaxAmount(log, cOptions, eCoolHeat.Cooling, dVAirTotal, dQTotalCool, dTAirRoomCool, dTAirPrimCool, dTWaterPrimCool)
                                        minmaxHeat = New MinMaxValue(0, 0, Double.MaxValue)
                                    Case eOperation.HeatOnly
                                        minmaxCool = New MinMaxValue(0, 0, Double.MaxValue)
                                        minmaxHeat = MinMaxAmount(log, cOptions, eCoolHeat.Heating, dVAirTotal, dQTotalHeat, dTAirRoomHeat, dTAirPrimHeat, dTWaterPrimHeat)
                                    Case Else
                                        minmaxCool = MinMaxAmount(log, cOptions, eCoolHeat.Cooling, dVAirTotal, dQTotalCool, dTAirRoomCool, dTAirPrimCool, dTWaterPrimCool)
                                        minmaxHeat = MinMaxAmount(log, cOptions, eCoolHeat.Heating, dVAirTotal, dQTotalHeat, dTAirRoomHeat, dTAirPrimHeat, dTWaterPrimHeat)
                                End Select

                                nMinAmount = CInt(Math.Max(minmaxCool.MinValue, minmaxHeat.MinValue))
                                nMaxAmount = CInt(Math.Min(minmaxCool.MaxValue, minmaxHeat.MaxValue))

                                'User defined arrangement: Limit amount of elements!
                                With activeArrangementData
                                    ' Given layouts narrow the range further. Slotted: each row
                                    ' holds between Ceiling(ActiveL / Min(nominal + 600, longest))
                                    ' and Floor(ActiveL / nominal) elements, times the row count.
                                    ' Example: ActiveL 4.8 m, nominal 1200 and longest 1500 give
                                    ' Ceiling(3.2) = 4 and Floor(4) = 4, so 2 rows need exactly 8.
                                    ' Concrete: the count is rows × columns, and nMaxAmount = 0
                                    ' drops the size when that count is out of range.
                                    If Not bUserArrangement Then
                                        If .SlotType = eSlotType.Slotted Then
                                            If .Orientation = eOrientation.Widthwise Then
                                                ' 27.7.2015: rechnerisch gleich, wegen Dez/Ganzzahl macht aufrunden aber mehr Sinn:
                                                nMinAmount = Math.Max(nMinAmount, CInt(.ElementsInLength.Value * Math.Ceiling(.ActiveL.Value / Math.Min(nNominalLength + 600, nMaxTotalLength) * 1000)))
                                                nMaxAmount = Math.Min(nMaxAmount, CInt(.ElementsInLength.Value * Math.Floor(.ActiveL.Value / nNominalLength * 1000)))
                                            Else
                                                nMinAmount = Math.Max(nMinAmount, CInt(.ElementsInWidth.Value * Math.Ceiling(.ActiveL.Value / Math.Min(nNominalLength + 600, nMaxTotalLength) * 1000)))
                                                nMaxAmount = Math.Min(nMaxAmount, CInt(.ElementsInWidth.Value * Math.Floor(.ActiveL.Value / nNominalLength * 1000)))
                                            End If
                                        Else
                                            nAmount = CInt(.ElementsInLength.Value * .ElementsInWidth.Value)
                                            If Not nAmount.Between(nMinAmount, nMaxAmount) Then
                                                nMaxAmount = 0
                                            Else
                                                nMinAmount = nAmount
                                                nMaxAmount = nAmount
                                            End If
                                        End If
                                    End If
                                End With

                                ' An empty range is logged with the smallest count as a capacity
                                ' or air flow failure.
                                If nMaxAmount > 0 And nMinAmount <= nMaxAmount Then
                                    bEnoughAirVolume = False
                                    ' Counts are tried from the smallest up. bEnoughAirVolume ends
                                    ' the loop after the first count that produces a result.
                                    For nElAmount = nMinAmount To nMaxAmount
                                        ' total thermal capacity per element
                                        dQTotal = dQTotalCool / nElAmount
                                        ' Capacity and air flow are split evenly over the
                                        ' elements.
                                        dQTotalHeatPerUnit = dQTotalHeat / nElAmount
                                        ' total air volume per element
                                        dVAir = dVAirTotal / nElAmount
                                        ' Sound power per element is compared after rounding to
                                        ' display precision.
                                        dLWA = AirWaterSystemsDataManager.SoundPowerLevel(dVAir, cOptions)
                                        If units.Round(dLWA, clsUnits.eUnit.SoundPowerLevel) > wizardData.ComfortCriteriaData.SoundPowerLevelTargetValue.Value Then
                                            WriteLog(log, sSerie, sSize, nElAmount, dVAir, dQTotal, dLWA)
                                        Else
                                            ' Find configuration: number of slots per width (iB) and per length (iA)
                                            If bUserArrangement Then
                                                ' Searched layouts try every divisor of the count as
                                                ' elements across the width. For a given slotted
                                                ' widthwise layout, the count must divide evenly by
                                                ' the fixed elements in length. Otherwise the fixed
                                                ' elements in width is the only choice.
                                                startB = 1
                                                endB = nElAmount
                                            ElseIf activeArrangementData.SlotType = eSlotType.Slotted And activeArrangementData.Orientation = eOrientation.Widthwise Then
                                                endB = Math.DivRem(nElAmount, CInt(activeArrangementData.ElementsInLength.Value), nRemainder) ' integer division
                                                If nRemainder <> 0 Then Continue For
                                                startB = endB
                                            Else
                                                endB = CInt(activeArrangementData.ElementsInWidth.Value)
                                                startB = endB
                                            End If

                                            For iB = startB To endB ' for each number of elements in width
                                                ' iA elements per row; splits that leave a remainder
                                                ' are skipped. Example: 12 elements give the splits
                                                ' 1×12, 2×6, 3×4, 4×3, 6×2 and 12×1.
                                                iA = Math.DivRem(nElAmount, iB, nRemainder) ' integer division
                                                If nRemainder <> 0 Then Continue For

                                                'check both orientations
                                                If bUserArrangement Then
                                                    ' A nearly square room (width above 90 % of length)
                                                    ' or a square element tries lengthwise only;
                                                    ' otherwise both orientations are tried. Given
                                                    ' layouts keep their own orientation.
                                                    If activeArrangementData.Width.Value > activeArrangementData.Length.Value - activeArrangementData.Length.Value * 0.1 OrElse currOrdercode.Width = currOrdercode.Length Then
                                                        nMinOrientation = eOrientation.Lengthwise
                                                        nMaxOrientation = eOrientation.Lengthwise
                                                    Else
                                                        nMinOrientation = eOrientation.Widthwise
                                                        nMaxOrientation = eOrientation.Lengthwise
                                                    End If
                                                Else
                                                    nMinOrientation = activeArrangementData.Orientation
                                                    nMaxOrientation = activeArrangementData.Orientation
                                                End If

                                                For nOrientation As eOrientation = nMinOrientation To nMaxOrientation
                                                    ' nOrientL1 follows the orientation through any A/B
                                                    ' swap of linear bars. It decides which spacing the
                                                    ' row shows as A and which as B.
                                                    nOrientL1 = nOrientation
                                                    'Rebuild outletarrangement data e.g. if V<=Vmin
                                                    With activeArrangementData
                                                        If bUserArrangement Then
                                                            ' Element width and length in metres.
                                                            dElWidth = currOrdercode.Width / 1000
                                                            dElLength = currOrdercode.Length / 1000

                                                            Select Case nOrientation
                                                                ' Widthwise puts iA elements along A and uses raster
                                                                ' Y cells for A and X cells for B; lengthwise
                                                                ' exchanges both. Without a raster, room length and
                                                                ' width are the dimensions.
                                                                Case eOrientation.Widthwise
                                                                    nElInA = iA
                                                                    nElInB = iB
                                                                    If .Raster.Type <> eRaster.Manual Then
                                                                        dRasterA = .Raster.SizeY.Value
                                                                        dRasterB = .Raster.SizeX.Value
                                                                        dDimensionA = .Raster.CellsInY * .Raster.SizeY.Value
                                                                        dDimensionB = .Raster.CellsInX * .Raster.SizeX.Value
                                                                    Else
                                                                        dDimensionA = .Length.Value
                                                                        dDimensionB = .Width.Value
                                                                    End If
                                                                Case eOrientation.Lengthwise
                                                                    nElInA = iB
                                                                    nElInB = iA
                                                                    If .Raster.Type <> eRaster.Manual Then
                                                                        dRasterA = .Raster.SizeX.Value
                                                                        dRasterB = .Raster.SizeY.Value
                                                                        dDimensionA = .Raster.CellsInX * .Raster.SizeX.Value
                                                                        dDimensionB = .Raster.CellsInY * .Raster.SizeY.Value
                                                                    Else
                                                                        dDimensionA = .Width.Value
                                                                        dDimensionB = .Length.Value
                                                                    End If
                                                            End Select

                                                            'Check slot-amount because of given raster
                                                            'Arrangement in correct raster but must not exceed number of slots per row or column!
                                                            If .Raster.IsArrangementRaster Then
                                                                ' On an arrangement raster, dimension B is the
                                                                ' number of whole raster cells that fit between the
                                                                ' minimum wall distances, times the cell size.
                                                                If nOrientation = eOrientation.Widthwise Then
                                                                    ' careful at correct type conversion: otherwise dvair = 16.7999999
                                                                    dDimensionB = GenericExtensions.GetFloor((.Raster.Width.Value - 2 * .Raster.MinimumDistanceToWallInX.Value) / .Raster.SizeX.Value) * .Raster.SizeX.Value
                                                                Else
                                                                    dDimensionB = GenericExtensions.GetFloor((.Raster.Length.Value - 2 * .Raster.MinimumDistanceToWallInY.Value) / .Raster.SizeY.Value) * .Raster.SizeY.Value
                                                                End If
                                                                Dim nLengthMin, nLengthMax As Integer
                                                                ' Each of the nElInA rows holds between Ceiling(B /
                                                                ' Min(nominal + 600, longest)) and Floor(B /
                                                                ' nominal) elements, with B converted to
                                                                ' millimetres. A count outside nElInA times these
                                                                ' bounds skips this split.
                                                                nLengthMin = nElInA * CInt(Math.Ceiling(dDimensionB / Math.Min(nNominalLength + 600, nMaxTotalLength) * 1000))
                                                                nLengthMax = nElInA * CInt(Math.Floor(dDimensionB / nNominalLength * 1000))
                                                                If Not nElAmount.Between(nLengthMin, nLengthMax) Then Continue For

                                                                ' Raster layouts store the element counts directly
                                                                ' instead of going through CalculateB.
                                                                If nOrientation = eOrientation.Widthwise Then
                                                                    nElInA = iA
                                                                    .ElementsInLength.Value = nElInA
                                                                    nElInB = iB
                                                                    .ElementsInWidth.Value = nElInB
                                                                Else
                                                                    nElInA = iB
                                                                    .ElementsInWidth.Value = nElInA
                                                                    nElInB = iA
                                                                    .ElementsInLength.Value = nElInB
                                                                End If
                                                            Else
                                                                ' Linear bars are spaced like CalculateA. The layout
                                                                ' is dropped if B is below the minimum A or the gaps
                                                                ' exceed the free dimension.
                                                                If .OutletType = eOutletType.LinearBar Then
                                                                    dB = CalculateB(activeArrangementData, nOrientation, nElInB, dDimensionB, dMinX, dNL, dMinA, dMaxA)
                                                                    If dB < dMinA Or
                                                                        dB * (nElInB - 1) > dDimensionB - 2 * dMinX - dElLength Then
                                                                        Continue For
                                                                    End If
                                                                Else
                                                                    ' Slots use dY as the wall distance and the nominal
                                                                    ' length as element length. The layout is dropped
                                                                    ' when a gap is shorter than one element, the gaps
                                                                    ' don't fit, or the space left at the ends exceeds
                                                                    ' one gap.
                                                                    dB = CalculateB(activeArrangementData, nOrientation, nElInB, dDimensionB, dY, dNL, dMinA, dMaxA)
                                                                    If dB < dNL _
                                                                     Or dB * (nElInB - 1) > dDimensionB - 2 * dY - dNL _
                                                                     Or dDimensionB - dB * (nElInB - 1) > dB Then
                                                                        WriteLog(log, sSerie, sSize, nElAmount, dVAir, dQTotal, dLWA, iB, iA, dB)
                                                                        Continue For
                                                                    End If
                                                                End If
                                                            End If

                                                            ' Spacing A across the rows. The layout is dropped
                                                            ' when A is below the minimum or the rows plus one
                                                            ' element width no longer fit inside both wall
                                                            ' distances.
                                                            dA = CalculateA(activeArrangementData, nOrientation, nElInA, dDimensionA, dMinX, dElWidth, dMinA, dMaxA)
                                                            If dA < dMinA Or
                                                                dA * (nElInA - 1) > dDimensionA - 2 * dMinX - dElWidth Then
                                                                Continue For
                                                            End If
                                                        Else
                                                            ' Given slotted layouts use the active length as
                                                            ' dimension B and take the count along it from the
                                                            ' current split.
                                                            If .SlotType = eSlotType.Slotted Then
                                                                dDimensionB = .ActiveL.Value
                                                                If .Orientation = eOrientation.Widthwise Then
                                                                    nElInB = iB
                                                                    .ElementsInWidth.Value = nElInB
                                                                Else
                                                                    nElInB = iA
                                                                    .ElementsInLength.Value = nElInB
                                                                End If
                                                            End If
                                                        End If
                                                    End With

                                                    ' Searched layouts retry with larger A up to dMaxA.
                                                    ' Given layouts make a single pass because the exit
                                                    ' test below ends the loop when bUserArrangement is
                                                    ' False.
                                                    While dA <= dMaxA
                                                        ' Linear bars keep A at least as large as B. When B
                                                        ' is smaller, every paired A/B value is swapped and
                                                        ' nOrientL1 flips between its two values.
                                                        If activeArrangementData.OutletType = eOutletType.LinearBar Then
                                                            'bei 1L Bestückung natürlich auch notwendig!
                                                            If dB < dA Then
                                                                nOrientL1 = nOrientL1 Mod 2 + 1 ' toggle between 1 and 2
                                                                Swap(dA, dB)
                                                                Swap(nElInA, nElInB)
                                                                Swap(dDimensionA, dDimensionB)
                                                                Swap(dRasterA, dRasterB)
                                                            End If
                                                        End If

                                                        bRejected = False
                                                        ' Wall distance X is half the dimension for one
                                                        ' element. Otherwise it is the space left after the
                                                        ' gaps and one element width, split over both sides.
                                                        ' Example: dimension 6, A 1.5 and three 0.6 elements
                                                        ' give (6 − 3 − 0.6) / 2 = 1.2.
                                                        If bUserArrangement Then
                                                            'nur Anzahl der Schlitze auch vorhanden Y1 bestimmen!
                                                            If nElInA = 1 Then
                                                                dX = dDimensionA / 2
                                                            Else
                                                                dX = (dDimensionA - dA * (nElInA - 1) - dElWidth) / 2
                                                            End If
                                                            ' X shrinks as A grows. Once X is below dMinX or
                                                            ' below A/2, no larger A can help, and the search
                                                            ' for this split ends.
                                                            If dX < dMinX Or dX < dA / 2 Then
                                                                WriteLog(log, sSerie, sSize, nElAmount, dVAir, dQTotal, dLWA, iB, iA, dB, dA, dX)
                                                                Exit While
                                                            End If
                                                            ' X above dMaxX or B more than twice A rejects this
                                                            ' A but keeps the loop going, since a larger A
                                                            ' lowers both.
                                                            If dX > dMaxX Then
                                                                bRejected = True
                                                            End If
                                                            If dB > 2 * dA Then
                                                                bRejected = True
                                                                'nicht unten die Warnung rausgeben, da hier keine tolerierbare Warnung sondern ein Ausschlusskriterium, quasi das intolerierbare Gegenteil der Warnung
                                                            End If
                                                        End If

                                                        If Not bRejected Then
                                                            If cOperation <> eOperation.HeatOnly Then
                                                                ' Calculate air velocities for cooling only or cool&heat
                                                                dVH1 = AirWaterSystemsDataManager.AirVelocityH1(dVAir, dA, dHRoom, cOptions)
                                                                If units.Round(dVH1, clsUnits.eUnit.Velocity3) > wizardData.ComfortCriteriaData.AirVelocityTargetValue.Value Then
                                                                    bRejected = True
                                                                    WriteLog(log, sSerie, sSize, nElAmount, dVAir, dQTotal, dLWA, iB, iA, dB, dA, dX, dVH1)
                                                                End If

                                                                If Not bRejected Then
                                                                    dVL = AirWaterSystemsDataManager.AirVelocityL(dVAir, dHRoom, dX, cOptions)
                                                                    If units.Round(dVL, clsUnits.eUnit.Velocity3) > 2 * wizardData.ComfortCriteriaData.AirVelocityTargetValue.Value Then
                                                                        WriteLog(log, sSerie, sSize, nElAmount, dVAir, dQTotal, dLWA, iB, iA, dB, dA, dX, dVL / 2)
                                                                        Exit While
                                                                    End If
                                                                End If
                                                            End If

                                                            If Not bRejected Then
                                                                ' Cooling or cool&heat selected
                                                                If cOperation = eOperation.CooolOnly Or cOperation = eOperation.CoolAndHeat Then
                                                                    ' Cooling is checked with the per-element cooling
                                                                    ' share and heating with the per-element heating
                                                                    ' share. Heating is checked only if cooling passed,
                                                                    ' and either failure rejects this A.
                                                                    bRejected = Not CalcPowerData(cOptions, eCoolHeat.Cooling,
                                                                                                  dVAir, dTAirRoomCool, dTAirPrimCool, dTWaterPrimCool,
                                                                                                  dQTotal, dHumidity,
                                                                                                  dQWCool, dQAirCool,
                                                                                                  dVWCool, dTWRetCool,
                                                                                                  dDTWCool, dDPWCool
                                                                                               )
                                                                End If

                                                                ' Heating or cool&heat selected
                                                                If (cOperation = eOperation.HeatOnly Or cOperation = eOperation.CoolAndHeat) And Not bRejected Then
                                                                    bRejected = Not CalcPowerData(cOptions, eCoolHeat.Heating,
                                                                                                  dVAir, dTAirRoomHeat, dTAirPrimHeat, dTWaterPrimHeat,
                                                                                                  dQTotalHeatPerUnit, dHumidity,
                                                                                                  dQWHeat, dQAirHeat,
                                                                                                  dVWHeat, dTWRetHeat,
                                                                                                  dDTWHeat, dDPWHeat
                                                                                               )
                                                                End If

                                                                ' Logged as OK or as a power data error, depending
                                                                ' on bRejected.
                                                                WriteLog(log, sSerie, sSize, nElAmount, dVAir, dQTotal, dLWA, iB, iA, dB, dA, dX, dVH1, dQWCool + dQAirCool, bRejected)
                                                            End If

                                                            If Not bRejected Then
                                                                ' Marks that this count produced a result, so the
                                                                ' count loop ends after the current count finishes.
                                                                bEnoughAirVolume = True

                                                                If cOperation = eOperation.CooolOnly Or cOperation = eOperation.CoolAndHeat Then
                                                                    ' Temperature differences at L and H1 are computed
                                                                    ' only when cooling is part of the operation. H1
                                                                    ' receives the total cooling capacity, not the
                                                                    ' per-element share.
                                                                    dDTL = AirWaterSystemsDataManager.AirTemperatureDiffL(dVAir, dHRoom, dX, dQAirCool, dQWCool, dDTWCool, dDTAirPrim, dTAirRoomCool, cOptions)
                                                                    dDTH1 = AirWaterSystemsDataManager.AirTemperatureDiffH1(dA, dHRoom, dDTWCool, dDTAirPrim, dVAir, dQTotalCool, cOptions)
                                                                End If

                                                                dDPtot = AirWaterSystemsDataManager.AirPressureDrop(dVAir, cOptions)

                                                                ' ordercode
                                                                currOrdercode.Part(eOrderCodePart.Series) = currOrdercode.Part(eOrderCodePart.Series).Replace("-AV", "")
                                                                ' The -AV marker has just been removed from
                                                                ' currOrdercode's series part itself, so it stays
                                                                ' removed for later sizes of this series. -MV
                                                                ' becomes -SV when the nominal length equals the
                                                                ' first length option.
                                                                sOrderCode = currOrdercode.ToString
                                                                If nNominalLength = dNL * 1000 Then sOrderCode = sOrderCode.Replace("-MV", "-SV")

                                                                ' adjust pr-T
                                                                AjustSizes(nMaxTotalLength, dDimensionB, currOrdercode, sOrderCode, activeArrangementData, nElInB, nNominalLength)

                                                                ' AjustSizes has just rewritten the length in
                                                                ' sOrderCode and set slot type and active length on
                                                                ' the working arrangement, which the row below
                                                                ' reads.
                                                                With activeArrangementData
                                                                    Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

                                                                    ' Slotted rows show no B spacing.
                                                                    If .SlotType = eSlotType.Slotted Then
                                                                        dB = 0
                                                                    End If
                                                                    nQty = iA * iB

                                                                    ' The row is sized by the result table's column
                                                                    ' count and filled by eHeaders index.
                                                                    ReDim sRow(dResultTable.Columns.Count - 1)
                                                                    sRow(AirWaterSystem.eHeaders.Index) = nResultCount.ToString
                                                                    ' The quantity text is the total followed by the
                                                                    ' width × length counts, for example 12 (3x4).
                                                                    sRow(AirWaterSystem.eHeaders.QTY) = String. _
                                                                             Format("{0} ({1}x{2})", nQty, iB, iA)
                                                                    sRow(AirWaterSystem.eHeaders.Ordercode) = sOrderCode
                                                                    sRow(AirWaterSystem.eHeaders.OrientationNo) = CInt(.Orientation).ToString
                                                                    If .Orientation = eOrientation.Lengthwise Then
                                                                        sRow(AirWaterSystem.eHeaders.Orientation) = translationService.Translate("Lengthwise")
                                                                    ElseIf .Orientation = eOrientation.Widthwise Then
                                                                        sRow(AirWaterSystem.eHeaders.Orientation) = translationService.Translate("Widthwise")
                                                                    End If
                                                                    sRow(AirWaterSystem.eHeaders.OutletTypeNo) = CInt(.OutletType).ToString
                                                                    sRow(AirWaterSystem.eHeaders.ActiveL) = units.DisplayValue(.ActiveL.Value, clsUnits.eUnit.Length)
                                                                    ' When nOrientL1 is not widthwise and the outlet is
                                                                    ' not slotted, dA and dB are shown exchanged.
                                                                    sRow(AirWaterSystem.eHeaders.A) = _
                                                                        units.DisplayValue(If(
                                                                        nOrientL1 = eOrientation.Widthwise Or .SlotType = eSlotType.Slotted,
                                                                        dA, dB), clsUnits.eUnit.Length)
                                                                    sRow(AirWaterSystem.eHeaders.B) = _
                                                                        units.DisplayValue(If(
                                                                        nOrientL1 = eOrientation.Widthwise Or .SlotType = eSlotType.Slotted,
                                                                        dB, dA), clsUnits.eUnit.Length)
                                                                    sRow(AirWaterSystem.eHeaders.V) = units.DisplayValue(dVAir, clsUnits.eUnit.VolumeFlow)
                                                                    sRow(AirWaterSystem.eHeaders.coolVw) = units.DisplayValue(dVWCool, clsUnits.eUnit.WaterVolumeFlow)
                                                                    ' Capacities are shown negated.
                                                                    sRow(AirWaterSystem.eHeaders.coolQsec) = units.DisplayValue(-1 * dQWCool, clsUnits.eUnit.Power)
                                                                    sRow(AirWaterSystem.eHeaders.coolQges) =
                                                                        units.DisplayValue(-1 * (dQWCool + dQAirCool), clsUnits.eUnit.Power)
                                                                    sRow(AirWaterSystem.eHeaders.coolTwr) _
                                                                        = units.DisplayValue(dTWRetCool, clsUnits.eUnit.Temperature)
                                                                    sRow(AirWaterSystem.eHeaders.coolDpW) = units.DisplayValue(dDPWCool, clsUnits.eUnit.WaterPressure)
                                                                    sRow(AirWaterSystem.eHeaders.heatVw) = units.DisplayValue(dVWHeat, clsUnits.eUnit.WaterVolumeFlow)
                                                                    sRow(AirWaterSystem.eHeaders.heatQsec) = units.DisplayValue(-1 * dQWHeat, clsUnits.eUnit.Power)
                                                                    sRow(AirWaterSystem.eHeaders.heatQges) = units.DisplayValue(-1 * (dQWHeat + dQAirHeat), clsUnits.eUnit.Power)
                                                                    sRow(AirWaterSystem.eHeaders.heatTwr) _
                                                                        = units.DisplayValue(dTWRetHeat, clsUnits.eUnit.Temperature)
                                                                    sRow(AirWaterSystem.eHeaders.heatDpW) = units.DisplayValue(dDPWHeat, clsUnits.eUnit.WaterPressure)
                                                                    sRow(AirWaterSystem.eHeaders.dtL) = units.DisplayValue(dDTL, clsUnits.eUnit.AirTempDiff2)
                                                                    sRow(AirWaterSystem.eHeaders.vL) = units.DisplayValue(dVL, clsUnits.eUnit.Velocity3)
                                                                    sRow(AirWaterSystem.eHeaders.dtH1) = units.DisplayValue(dDTH1, clsUnits.eUnit.AirTempDiff2)
                                                                    sRow(AirWaterSystem.eHeaders.vH1) = units.DisplayValue(dVH1, clsUnits.eUnit.Velocity3)
                                                                    sRow(AirWaterSystem.eHeaders.LWA) = units.DisplayValue(dLWA, clsUnits.eUnit.SoundPowerLevel)
                                                                    sRow(AirWaterSystem.eHeaders.dp) = units.DisplayValue(dDPtot, clsUnits.eUnit.Pressure)
                                                                    sRow(AirWaterSystem.eHeaders.UnitPrice) = String.Empty
                                                                    sRow(AirWaterSystem.eHeaders.TotalPrice) = String.Empty
                                                                    sRow(AirWaterSystem.eHeaders.ElementsInLength) = iA
                                                                    sRow(AirWaterSystem.eHeaders.ElementsInWidth) = iB
                                                                    sRow(AirWaterSystem.eHeaders.Serie) = sSerie
                                                                    sRow(AirWaterSystem.eHeaders.LengthN) = nNominalLength
                                                                    sRow(AirWaterSystem.eHeaders.QTYHidden) = nQty.ToString
                                                                    ' The key combines series, three-digit quantity,
                                                                    ' nozzle restriction, spacing A and displayed active
                                                                    ' length, among other parts. Rows with equal keys
                                                                    ' are merged below.
                                                                    sRow(AirWaterSystem.eHeaders.Key) = String.Format("{0}_{1:000}_{2}_{3}_{4}_{5}", sSerie, nQty, sRestriction, AirWaterSystem.eHeaders.OrientationNo, dA, sRow(AirWaterSystem.eHeaders.ActiveL))

                                                                End With

                                                                ' Each series that produced a result is added to the
                                                                ' allowed products once.
                                                                If Not wizardData.WizradData.AllowedProducts.Contains(sSerie) Then
                                                                    wizardData.WizradData.AllowedProducts.Add(sSerie)
                                                                End If

                                                                ' For a duplicate key, the new row replaces the
                                                                ' stored one only if its vH1 is lower, and it keeps
                                                                ' the stored index. New keys are added and increase
                                                                ' the result count.
                                                                If stlResults.ContainsKey(sRow(AirWaterSystem.eHeaders.Key)) Then
                                                                    If CDbl(stlResults(sRow(AirWaterSystem.eHeaders.Key))(AirWaterSystem.eHeaders.vH1)) > CDbl(sRow(AirWaterSystem.eHeaders.vH1)) Then
                                                                        sRow(AirWaterSystem.eHeaders.Index) = stlResults(sRow(AirWaterSystem.eHeaders.Key))(AirWaterSystem.eHeaders.Index)
                                                                        stlResults(sRow(AirWaterSystem.eHeaders.Key)) = sRow
                                                                    End If
                                                                Else
                                                                    nResultCount = nResultCount + 1
                                                                    stlResults.Add(sRow(AirWaterSystem.eHeaders.Key), sRow)
                                                                End If

                                                                ' When Filter accepts the row, OnCalculationSucceded
                                                                ' receives the stored row for this key. Either way
                                                                ' the spacing loop ends after one accepted layout.
                                                                If Filter(wizardData.WizradData, sRow, sFilterSerie) Then
                                                                    wizardData.OnCalculationSucceded(nResultCount, stlResults(sRow(AirWaterSystem.eHeaders.Key)))
                                                                    Exit While
                                                                End If
                                                                wizardData.OnCalculationSucceded(nResultCount, Nothing)
                                                                Exit While
                                                            End If
                                                        End If

                                                        ' Given layouts, a spacing already at dMaxA, or a
                                                        ' single row end the spacing search after one pass.
                                                        If Not bUserArrangement OrElse dA >= dMaxA OrElse nElInA = 1 Then
                                                            Exit While
                                                        End If

                                                        ' find proper structure
                                                        If wizardData.RasterData.Type = eRaster.Manual Then
                                                            ' Without a raster, A grows by 10 %, is rounded up
                                                            ' to 0.5 and is capped at dMaxA; for example 1.5
                                                            ' becomes 1.65, then 2.0. With a raster, A grows by
                                                            ' one raster cell.
                                                            dA = dA + dA * 0.1
                                                            dA = Math.Ceiling(dA * 2) / 2
                                                            If dA > dMaxA Then dA = dMaxA
                                                        Else
                                                            dA += dRasterA
                                                        End If

                                                        ' Stops once the rows at the new spacing would leave
                                                        ' less than dMinX at each wall.
                                                        If dDimensionA - dA * (nElInA - 1) - dElWidth < 2 * dMinX Then Exit While

                                                    End While
                                                Next
                                            Next
                                        End If
                                        If bEnoughAirVolume Then Exit For
                                    Next

                                Else
                                    WriteLog(log, cOptions.Serie, cOptions.Length1 & "x" & cOptions.LengthN, nMinAmount, dVAirTotal / nMinAmount, dQTotalCool / nMinAmount)
                                End If
                            End If
                        End If
                    Next
                    ' Raised after every record that had an order code, with the running count and
                    ' no row.
                    wizardData.OnCalculationSucceded(nResultCount, Nothing)
                End If
            Next

        End With

        ' Closes the log opened at the start, if one was opened.
        If Not log Is Nothing Then log.Close()

    End Sub

    Public Function Filter(wizradData As AirWaterSystemsRoomWizardData.WizradDataObject, sRow() As String, ByRef sFilterSerie As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Builds an empty result table with one column per header, typed Integer, String or Double by
    ''' header group. Headers are rebuilt first, so column names follow the current language and
    ''' units. FillList uses the column count to size each row.
    ''' </summary>
    Public Function InitializeDataTable() As DataTable
        Dim tbl As DataTable = Nothing
        tbl = New DataTable

        InitializeHeaders()

        For i As Integer = 0 To _GridHeaders.Length - 1
            Select Case i
                Case AirWaterSystem.eHeaders.Index, AirWaterSystem.eHeaders.OrientationNo, AirWaterSystem.eHeaders.OutletTypeNo, AirWaterSystem.eHeaders.ElementsInLength, AirWaterSystem.eHeaders.ElementsInWidth, AirWaterSystem.eHeaders.LengthN, AirWaterSystem.eHeaders.QTYHidden, 35
                    tbl.Columns.Add(_GridHeaders(i), GetType(Integer))
                Case AirWaterSystem.eHeaders.QTY, AirWaterSystem.eHeaders.Ordercode, AirWaterSystem.eHeaders.LWA, AirWaterSystem.eHeaders.vH1, AirWaterSystem.eHeaders.UnitPrice, AirWaterSystem.eHeaders.TotalPrice, 23, AirWaterSystem.eHeaders.Orientation, AirWaterSystem.eHeaders.ActiveL, AirWaterSystem.eHeaders.Serie, AirWaterSystem.eHeaders.Key, 36
                    tbl.Columns.Add(_GridHeaders(i), GetType(String))
                Case AirWaterSystem.eHeaders.V, AirWaterSystem.eHeaders.dp, AirWaterSystem.eHeaders.coolQges, AirWaterSystem.eHeaders.coolQsec, AirWaterSystem.eHeaders.coolVw, AirWaterSystem.eHeaders.coolDpW, AirWaterSystem.eHeaders.coolTwr, AirWaterSystem.eHeaders.heatQges, AirWaterSystem.eHeaders.heatQsec, AirWaterSystem.eHeaders.heatVw, AirWaterSystem.eHeaders.heatDpW, AirWaterSystem.eHeaders.heatTwr, AirWaterSystem.eHeaders.A, AirWaterSystem.eHeaders.B, AirWaterSystem.eHeaders.vL, AirWaterSystem.eHeaders.dtH1, AirWaterSystem.eHeaders.dtL
                    tbl.Columns.Add(_GridHeaders(i), GetType(Double))
            End Select
        Next

        Return tbl
    End Function

    ''' <summary>
    ''' Fills _GridHeaders with one caption per eHeaders value. Measured values get their translated
    ''' name plus the current unit in brackets on a new line, and the cooling and heating columns
    ''' get the translated mode on its own line. The array is indexed by enum value, which requires
    ''' enum values running from 0 without gaps.
    ''' </summary>
    Private Sub InitializeHeaders()

        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ReDim _GridHeaders([Enum].GetValues(GetType(AirWaterSystem.eHeaders)).Length - 1)

        For i As Integer = 0 To _GridHeaders.Length - 1
            Select Case i
                Case AirWaterSystem.eHeaders.Index
                    _GridHeaders(i) = translationService.Translate("Index")
                Case AirWaterSystem.eHeaders.QTY
                    _GridHeaders(i) = translationService.Translate("QTY")
                Case AirWaterSystem.eHeaders.Ordercode
                    _GridHeaders(i) = translationService.Translate("Order code")
                Case AirWaterSystem.eHeaders.A
                    _GridHeaders(i) = translationService.Translate("A") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Length) & "]"
                Case AirWaterSystem.eHeaders.B
                    _GridHeaders(i) = translationService.Translate("B") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Length) & "]"
                Case AirWaterSystem.eHeaders.V
                    _GridHeaders(i) = translationService.Translate("V(pr)") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.AirVolumeFlow) & "]"
                Case AirWaterSystem.eHeaders.coolVw
                    _GridHeaders(i) = translationService.Translate("V(W)") & Environment.NewLine & translationService.Translate("Cool.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.WaterVolumeFlow) & "]"
                Case AirWaterSystem.eHeaders.coolQsec
                    _GridHeaders(i) = translationService.Translate("Q(sec)") & Environment.NewLine & translationService.Translate("Cool.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Power) & "]"
                Case AirWaterSystem.eHeaders.coolQges
                    _GridHeaders(i) = translationService.Translate("Q(ges)") & Environment.NewLine & translationService.Translate("Cool.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Power) & "]"
                Case AirWaterSystem.eHeaders.coolTwr
                    _GridHeaders(i) = translationService.Translate("t(wr)") & Environment.NewLine & translationService.Translate("Cool.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Temperature) & "]"
                Case AirWaterSystem.eHeaders.coolDpW
                    _GridHeaders(i) = translationService.Translate("Δp(W)") & Environment.NewLine & translationService.Translate("Cool.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.WaterPressure) & "]"
                Case AirWaterSystem.eHeaders.heatVw
                    _GridHeaders(i) = translationService.Translate("V(W)") & Environment.NewLine & translationService.Translate("Heat.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.WaterVolumeFlow) & "]"
                Case AirWaterSystem.eHeaders.heatQsec
                    _GridHeaders(i) = translationService.Translate("Q(sec)") & Environment.NewLine & translationService.Translate("Heat.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Power) & "]"
                Case AirWaterSystem.eHeaders.heatQges
                    _GridHeaders(i) = translationService.Translate("Q(ges)") & Environment.NewLine & translationService.Translate("Heat.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Power) & "]"
                Case AirWaterSystem.eHeaders.heatTwr
                    _GridHeaders(i) = translationService.Translate("t(wr)") & Environment.NewLine & translationService.Translate("Heat.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Temperature) & "]"
                Case AirWaterSystem.eHeaders.heatDpW
                    _GridHeaders(i) = translationService.Translate("Δp(W)") & Environment.NewLine & translationService.Translate("Heat.") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.WaterPressure) & "]"
                Case AirWaterSystem.eHeaders.dtL
                    _GridHeaders(i) = translationService.Translate("Δt at L") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.AirTempDiff2) & "]"
                Case AirWaterSystem.eHeaders.vL
                    _GridHeaders(i) = translationService.Translate("v at L") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Velocity3) & "]"
                Case AirWaterSystem.eHeaders.dtH1
                    _GridHeaders(i) = translationService.Translate("Δt at H1") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.AirTempDiff2) & "]"
                Case AirWaterSystem.eHeaders.vH1
                    _GridHeaders(i) = translationService.Translate("v at H1") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Velocity3) & "]"
                Case AirWaterSystem.eHeaders.LWA
                    _GridHeaders(i) = translationService.Translate("LWA") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.SoundPowerLevel) & "]"
                Case AirWaterSystem.eHeaders.dp
                    _GridHeaders(i) = translationService.Translate("Δpt") & Environment.NewLine & "[" & units.Unit(clsUnits.eUnit.Pressure) & "]"
                Case AirWaterSystem.eHeaders.UnitPrice
                    ' Price columns show the currency code of the current price list. With no
                    ' price service or price list, the null-conditional yields Nothing and the
                    ' brackets stay empty.
                    Dim currencyIso As String = ServiceLocator.Current.GetInstance(Of IPriceService)()?.CurrentPriceList?.CurrencyIso
                    _GridHeaders(i) = translationService.Translate("Unit price") & $"{Environment.NewLine}[{currencyIso}]"
                Case AirWaterSystem.eHeaders.TotalPrice
                    Dim currencyIso As String = ServiceLocator.Current.GetInstance(Of IPriceService)()?.CurrentPriceList?.CurrencyIso
                    _GridHeaders(i) = translationService.Translate("Total price") & $"{Environment.NewLine}[{currencyIso}]"
                Case AirWaterSystem.eHeaders.Orientation
                    _GridHeaders(i) = translationService.Translate("Orientation")
                Case Else
                    ' Any other header uses the enum member name.
                    _GridHeaders(i) = CType(i, AirWaterSystem.eHeaders).ToString
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns the range of element counts that can carry total air flow dVAirTot and total
    ''' capacity dQTot in one mode. It starts from the air flow limits and then alternately raises
    ''' the lower bound and lowers the upper bound. The lower bound is the fewest units at their
    ''' largest air and water flow that still reach dQTot; the upper is the most units at their
    ''' smallest flows that don't exceed it. This repeats until neither bound changes or they meet.
    ''' nMax carries the lower-bound candidate, nMin the upper.
    ''' </summary>
    Private Function MinMaxAmount(log As StreamWriter,
                                  cOptions As AirWaterSystemsDataManager.OrderCodeOptions, nCoolHeat As eCoolHeat,
                                  dVAirTot As Double, dQTot As Double,
                                  dTAirRoom As Double, dTAirPrim As Double, dTWaterPrim As Double
                                  ) As MinMaxValue

        Dim nMin, nMax, amountMin, amountMax As Integer
        Dim dQAirTot As Double
        Dim dMinVWater, dMaxVWater As Double
        Dim minmaxPerUnit As New MinMaxValue
        Dim minmaxQ As New MinMaxValue

        'Nicht alle Möglichkeiten, nmin und nmax müssen beim ersten Mal immer gleich sein
        Dim minmaxVAir As MinMaxValue = AirWaterSystemsDataManager.AirVolumeFlow(cOptions)

        ' Air flow alone allows from Ceiling(Vtot / largest per-unit flow) to Floor(Vtot /
        ' smallest per-unit flow) elements. Example: a total of 1000 with a 50 to 200 per-unit
        ' range gives 5 to 20.
        amountMin = CInt(Math.Ceiling(dVAirTot / minmaxVAir.MaxValue))
        amountMax = CInt(Math.Floor(dVAirTot / minmaxVAir.MinValue))

        With AirWaterSystemsDataManager.VWater(cOptions.Serie, nCoolHeat, cOptions.CoilPipes, cOptions.NozzleType)
            dMinVWater = .MinValue
            dMaxVWater = .MaxValue
        End With

        nMax = amountMin
        nMin = amountMax

        ' Each pass recomputes only a bound whose target changed. Continuing with a capacity of
        ' 2000: 5 units at 200 reach at most 300 each, so Ceiling(2000/300) = 7 becomes the next
        ' lower bound. 20 units at 50 reach at least 80 each, so Floor(2000/80) = 25, and the
        ' upper bound stays Min(25, 20) = 20. The next pass rechecks 7 units and stops once
        ' nothing changes.
        Do Until minmaxPerUnit.MinValue = Math.Max(nMax, amountMin) And minmaxPerUnit.MaxValue = Math.Min(nMin, amountMax)
            If minmaxPerUnit.MinValue <> Math.Max(nMax, amountMin) Then
                minmaxPerUnit.MinValue = Math.Max(nMax, amountMin)

                minmaxVAir.MaxValue = dVAirTot / minmaxPerUnit.MinValue

                dQAirTot = Math.Abs(AirWaterSystemsDataManager.QAir(cOptions, minmaxVAir.MaxValue, dTAirPrim, dTAirRoom))

                minmaxQ.MaxValue = dQAirTot + Math.Abs(AirWaterSystemsDataManager.QWaterVwConst(cOptions, nCoolHeat, Double.NaN, minmaxVAir.MaxValue, dTAirPrim, dTAirRoom, dTWaterPrim, dMaxVWater))
                ' A non-positive best-case capacity means no count works. Setting the lower bound
                ' past amountMax empties the range.
                If minmaxQ.MaxValue <= 0 Then
                    nMax = amountMax + 1
                Else
                    ' Fewest units whose best-case capacity still adds up to dQTot.
                    nMax = CInt(Math.Ceiling(dQTot / minmaxQ.MaxValue))
                End If
            End If

            If minmaxPerUnit.MaxValue <> Math.Min(nMin, amountMax) Then
                minmaxPerUnit.MaxValue = Math.Min(nMin, amountMax)

                ' An upper bound of 0 would divide by zero below, so the loop ends with this empty
                ' range.
                If minmaxPerUnit.MaxValue = 0 Then Exit Do

                minmaxVAir.MinValue = dVAirTot / minmaxPerUnit.MaxValue

                dQAirTot = Math.Abs(AirWaterSystemsDataManager.QAir(cOptions, minmaxVAir.MinValue, dTAirPrim, dTAirRoom))
                minmaxQ.MinValue = dQAirTot + Math.Abs(AirWaterSystemsDataManager.QWaterVwConst(cOptions, nCoolHeat, Double.NaN, minmaxVAir.MinValue, dTAirPrim, dTAirRoom, dTWaterPrim, dMinVWater))
                ' Likewise, a non-positive least capacity drops the upper bound below amountMin.
                If minmaxQ.MinValue <= 0 Then
                    nMin = amountMin - 1
                Else
                    ' Most units whose least capacity together still does not exceed dQTot.
                    nMin = CInt(Math.Floor(dQTot / minmaxQ.MinValue))
                End If
            End If

            ' Meeting or crossing bounds end the search. FillList treats a lower bound above the
            ' upper as no solution.
            If minmaxPerUnit.MinValue >= minmaxPerUnit.MaxValue Then Exit Do
        Loop

        Return minmaxPerUnit

    End Function

    ''' <summary>
    ''' Collects the nominal lengths the catalogue offers for the order code's series from option
    ''' parts NL or S, taking the first x-separated component of each entry. An entry applies when
    ''' the option has no restriction part, when its restriction mentions L1, or when the order code
    ''' satisfies that restriction. Lengths are returned in catalogue order without removing
    ''' duplicates.
    ''' </summary>
    Private Function NominalLengths(currOrdercode As AirWaterSystemsOrderCode) As Integer()

        Dim nLengths As New List(Of Integer)

        For Each opt As OrdercodeOptionsLegacy In Zalnero.GetOrdercodeOptions(currOrdercode.Serie, 1).ToArray
            Select Case If(opt.Part, String.Empty).Trim
                Case "NL", "S" ' Nominal length in 100mm
                    Dim sRestrictions() As String
                    Dim sTmp() As String = If(opt.Options, String.Empty).Split(";"c)
                    sRestrictions = If(opt.Restriction, String.Empty).Split(";"c)
                    Dim sRestrictor As String = If(opt.RestrictionPart, String.Empty)
                    For j As Integer = 0 To sTmp.Length - 1
                        ' Restriction and option entries are matched by position j in their
                        ' semicolon-separated lists.
                        If String.IsNullOrEmpty(sRestrictor) OrElse sRestrictions(j).Contains("L1") OrElse currOrdercode.EvaluateOrdercode(sRestrictions(j), sRestrictor) Then nLengths.Add(CInt(sTmp(j).Split("x"c)(0)))
                    Next
            End Select
        Next

        Return nLengths.ToArray

    End Function

    ''' <summary>
    ''' Opens the selection log only in in-house mode and returns Nothing otherwise. sLogFile always
    ''' receives the file name built from the SESSIONNAME environment variable; in in-house mode it
    ''' becomes a full path under My Documents. A missing folder is created and the file recreated,
    ''' even when bAppend asked for appending, and other I/O errors propagate.
    ''' </summary>
    Private Function OpenLogFile(wizardData As AirWaterSystemsRoomWizardData, bAppend As Boolean, Optional ByRef sLogFile As String = "") As StreamWriter

        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim units = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

        Dim logStream As StreamWriter = Nothing

        Dim sSessionName As String = Environment.GetEnvironmentVariable("SESSIONNAME")
        If sSessionName Is Nothing Then sSessionName = ""
        sLogFile = "zalnero\%1_LOG.TXT".Replace("%1", sSessionName)
        If settingsService.GetSettings(Of SettingsGlobalData).IsInHouseMode Then
            sLogFile = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), sLogFile)
            Try
                If bAppend Then
                    logStream = File.AppendText(sLogFile)
                Else
                    logStream = File.CreateText(sLogFile)
                End If
            Catch ex As Exception
                If TypeOf (ex) Is DirectoryNotFoundException Then
                    System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "zalnero"))
                    logStream = File.CreateText(sLogFile)
                Else
                    Throw
                End If
            End Try
        End If

        If Not logStream Is Nothing Then
            ' Each run starts with a blank line and a start-time line, followed by the comfort
            ' targets and cooling inputs.
            logStream.WriteLine(Environment.NewLine & "AWS Room wizard started at %1".Replace("%1", DateTime.Now.ToLocalTime.ToString))
            With wizardData
                ' Height is logged as the room height when flush mounted, and as height minus
                ' installation height otherwise.
                logStream.WriteLine(String.Format("Input: vh1(max)= {0:0.00} m/s; LWA(max)= {1}dB(A),  b={2}m, l={3}m, h={4}m, Vtot(air)={5}, Qtot={6}, Tpr={7}, Twv={8}, Tr={9}, phi={10}",
                                                  .ComfortCriteriaData.AirVelocityTargetValue.Value,
                                                  .ComfortCriteriaData.SoundPowerLevelTargetValue.Value,
                                                  .ProductSelectionData.Width.Value,
                                                  .ProductSelectionData.Length.Value,
                                                  If(.ProductSelectionData.IsFlushMounted, .ProductSelectionData.Height.Value, .ProductSelectionData.Height.Value - .ProductSelectionData.InstallationHeight.Value),
                                                  units.valueWithUnitsToString(.ProductSelectionData.AirVolumeFlow.Value, clsUnits.eUnit.VolumeFlow, " "),
                                                  units.valueWithUnitsToString(.ProductSelectionData.CoolTotalThermalCapacity.Value, clsUnits.eUnit.Power, " "),
                                                  units.valueWithUnitsToString(.ProductSelectionData.CoolAirTemperature.Value, clsUnits.eUnit.Temperature, " "),
                                                  units.valueWithUnitsToString(.ProductSelectionData.CoolWaterFlowTemperature.Value, clsUnits.eUnit.Temperature, " "),
                                                  units.valueWithUnitsToString(.ProductSelectionData.CoolRoomTemperature.Value, clsUnits.eUnit.Temperature, " "),
                                                  units.valueWithUnitsToString(.ProductSelectionData.Humidity.Value, clsUnits.eUnit.Humidity, " ")))

                If .ProductSelectionData.Operation = eOperation.CoolAndHeat Then
                    logStream.WriteLine(String.Format("Heat. targets:  Qtot={0}, Tpr={1}, Twv={2}, Tr={3}",
                                                      units.valueWithUnitsToString(.ProductSelectionData.HeatTotalThermalCapacity.Value, clsUnits.eUnit.Power, " "),
                                                      units.valueWithUnitsToString(.ProductSelectionData.HeatAirTemperature.Value, clsUnits.eUnit.Temperature, " "),
                                                      units.valueWithUnitsToString(.ProductSelectionData.HeatWaterFlowTemperature.Value, clsUnits.eUnit.Temperature, " "),
                                                      units.valueWithUnitsToString(.ProductSelectionData.HeatRoomTemperature.Value, clsUnits.eUnit.Temperature, " ")))
                End If
            End With
        End If

        Return logStream

    End Function

    ''' <summary>
    ''' Reads a series' width options from catalogue parts W or S, taking the first x-separated
    ''' component of each semicolon-separated entry. If several parts match, the last one wins. With
    ''' none, the result is Nothing, and CreateOrderCode then uses the order code's own width.
    ''' </summary>
    Private Function Widths(sSerie As String) As Integer()

        Dim nWidths() As Integer = Nothing

        For Each opt As OrdercodeOptionsLegacy In Zalnero.GetOrdercodeOptions(sSerie, 1).ToArray
            Select Case If(opt.Part, String.Empty).Trim
                Case "W", "S"
                    Dim sTmp() As String = If(opt.Options, String.Empty).Split(";"c)
                    ReDim nWidths(0 To UBound(sTmp))

                    For k As Integer = 0 To sTmp.Length - 1
                        nWidths(k) = sTmp(k).Split("x"c)(0)
                    Next
            End Select
        Next

        Return nWidths

    End Function

    ''' <summary>
    ''' Writes one log line per evaluated candidate; optional values left at NaN mark how far it
    ''' got. No sound level means capacity or air flow failed; no B means sound was too loud; no A
    ''' means B was out of range. No vH1 means X was too small, and no Qres means velocity was too
    ''' high. With all values present, bErrorCalc chooses between OK and a power data error.
    ''' </summary>
    Private Sub WriteLog(log As StreamWriter, sSerie As String, sSize As String, nAmount As Integer, dVAir As Double, dQges As Double, _
                         Optional ByVal dLwa As Double = Double.NaN, Optional ByVal nElInW As Integer = 0, Optional ByVal nElInL As Integer = 0, _
                         Optional ByVal dB As Double = Double.NaN, Optional ByVal dA As Double = Double.NaN, _
                         Optional ByVal dX As Double = Double.NaN, Optional ByVal dvH1 As Double = Double.NaN, Optional ByVal dQres As Double = Double.NaN,
                         Optional ByVal bErrorCalc As Boolean = True)

        If Not log Is Nothing Then
            Dim sText As String = String.Empty
            ' The {0,-50} placeholder is appended after formatting, so it survives until the final
            ' String.Format inserts the reason.
            Dim sHeader As String = String.Format("{0,-12}; {1,-12};", sSerie, sSize) & " {0,-50}; "
            sHeader += String.Format("#={0,2:0}, VAir={1,6:##0.0}, Qges={2,6:##0.0};", nAmount, dVAir, dQges)

            If Double.IsNaN(dLwa) Then
                sText = String.Format(sHeader, "Thermal capacity too high or volume flow too low")
            Else
                sHeader += String.Format(" LWA={0,6:##0.0};", dLwa)
                If Double.IsNaN(dB) Then
                    sText = String.Format(sHeader, "Sound power level too high")
                Else
                    sHeader += String.Format(" Arrangement: NinWidth={0,2:0}, NinLength= {1,2:0}; B={2,5:0.00}", nElInW, nElInL, dB)
                    If Double.IsNaN(dA) Then
                        sText = String.Format(sHeader, "Spacing B is outside limits")
                    Else
                        sHeader += String.Format(", A={0,5:0.00}, X={1,5:0.00}; ", dA, dX)
                        If Double.IsNaN(dvH1) Then
                            sText = String.Format(sHeader, "Spacing X is smaller than A/2")
                        Else
                            ' The ;;' ' section format prints a blank instead of a zero value.
                            sHeader += String.Format(" Results: vh1= {0,5:#0.00;;' '} m/s", dvH1)
                            If Double.IsNaN(dQres) Then
                                sText = String.Format(sHeader, "Air velocity is too high")
                            Else
                                sHeader += String.Format(", Qres= {0,5:#0.00;;' '} m/s", dQres)
                                If bErrorCalc Then
                                    sText = String.Format(sHeader, "Error in power data calculation")
                                Else
                                    sText = String.Format(sHeader, "OK")
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            log.WriteLine(sText)
        End If

    End Sub

    ''' <summary>
    ''' Same reading as Widths, for parts TL or S. It takes the first component of each entry, the
    ''' last matching part wins, and the result is Nothing when none matches. FillList takes the
    ''' minimum and maximum of the result.
    ''' </summary>
    Private Function TotalLengths(sSerie As String) As Integer()

        Dim nTotalLengths() As Integer = Nothing

        For Each opt As OrdercodeOptionsLegacy In Zalnero.GetOrdercodeOptions(sSerie, 1).ToArray
            Select Case If(opt.Part, String.Empty).Trim
                Case "TL", "S"
                    Dim sTmp() As String = If(opt.Options, String.Empty).Split(";"c)
                    ReDim nTotalLengths(0 To UBound(sTmp))

                    For k As Integer = 0 To sTmp.Length - 1
                        nTotalLengths(k) = sTmp(k).Split("x"c)(0)
                    Next
            End Select
        Next

        Return nTotalLengths

    End Function

    ''' <summary>
    ''' Exchanges two variables of any type in place. FillList uses it to swap paired spacings,
    ''' counts, dimensions and raster sizes for linear bars.
    ''' </summary>
    Public Sub Swap(Of T)(ByRef da As T, ByRef db As T)
        Dim D As T
        D = da
        da = db
        db = D
    End Sub

#End Region

End Module
