' Computes sizing figures for silencers identified by a series or product-type code such as "MSA",
' "RKA200-A" or "CA…": air pressure drop, velocity and volume flow, eight-band insertion loss,
' sound power level per band with a total, and weight. Every entry point takes its dimensions
' ByVal and treats any value above 10 as millimetres, dividing it by 1000 so the formulas always
' work in metres. AirPressureDrop calls AirVelocity for the C-prefixed series, InsertionLoss
' passes InsertionLossThoeretical's array through InsertionLossPractical, and SoundPowerLevel has
' CalculateAcoustics fill its array. Series constants, aerodynamic coefficients and measured
' tables come from SilencersDataProvider; the module holds no state of its own between calls.
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Extensions

Public Module SilencersCalculation

    ''' <summary>
    ''' [Calc Unit] Ermitteln des Druckverlustes
    ''' </summary>
    ''' <param name="sSerie"></param>
    ''' <param name="dVolumeflow"></param>
    ''' <param name="dSplThickness"></param>
    ''' <param name="dSlotWidth"></param>
    ''' <param name="dWidth"></param>
    ''' <param name="dHeight"></param>
    ''' <param name="dLength"></param>
    ''' <returns></returns>
    Public ReadOnly Property AirPressureDrop(
                                            ByVal sSerie As String,
                                            ByVal dVolumeflow As Double,
                                            ByVal dSplThickness As Double,
                                            ByVal dSlotWidth As Double,
                                            ByVal dWidth As Double,
                                            ByVal dHeight As Double,
                                            ByVal dLength As Double
                                            ) As Double
        Get

            ' Stays 0 when the volume flow or width is not positive or the series matches no Case,
            ' so callers get 0 rather than an error for unsupported input.
            Dim dRet = 0.0

            If dVolumeflow > 0 AndAlso dWidth > 0 Then
                'Wert für Breite, Höhe und Länge in Meter, wenn in mm angegeben umrechnen
                If dWidth > 10 Then dWidth /= 1000
                ' The >10 test decides the unit: 600 becomes 0.6 m, while 8 is taken as metres
                ' already, so a millimetre value of 10 or less would be misread as metres.
                If dHeight > 10 Then dHeight /= 1000
                If dLength > 10 Then dLength /= 1000

                ' Slot width and splitter thickness get the same conversion, for example 100 → 0.1
                ' and 200 → 0.2, so the ratios below are unit-free.
                If dSlotWidth > 10 Then dSlotWidth /= 1000
                If dSplThickness > 10 Then dSplThickness /= 1000

                Select Case sSerie
                    Case "MSA", "MKA", "XSA", "XKA", "RKA"
                        ' The thickness goes back to whole millimetres as text for the table key;
                        ' 0.2 m becomes "200". CInt rounds to the nearest integer, so small
                        ' floating errors from the division do not change the key.
                        Dim nSplThickness = CInt(dSplThickness * 1000)
                        Dim oADD As SIL_AeroDynamicDataLegacy = SilencersDataProvider.GetSIL_AeroDynamicData(sSerie, nSplThickness.ToString, "0", "0")
                        ' When no aerodynamic row is found, all four coefficients fall back to 0,
                        ' which makes dK and therefore the returned pressure drop 0 for this
                        ' series group.
                        Dim a1 As Double = If(oADD IsNot Nothing, oADD.A1.Value, 0)
                        Dim a2 As Double = If(oADD IsNot Nothing, oADD.A2.Value, 0)
                        Dim b1 As Double = If(oADD IsNot Nothing, oADD.B1.Value, 0)
                        Dim b2 As Double = If(oADD IsNot Nothing, oADD.B2.Value, 0)

                        ' Only this branch scales the flow here; the C-series branches pass the
                        ' unscaled flow to AirVelocity, which scales it itself. AirVolumeFlow
                        ' applies the inverse factor of 1000 on its result.
                        dVolumeflow /= 1000
                        ' Open-area fraction of the splitter pitch: slot 0.1 and splitter 0.2 give
                        ' 0.1 / 0.3 ≈ 0.333.
                        Dim dPointer As Double = dSlotWidth / (dSplThickness + dSlotWidth)
                        ' 2·s·h/(s+h) equals 4·area/perimeter of one slot, its hydraulic diameter.
                        ' Slot 0.1 and height 0.6 give 0.12 / 0.7 ≈ 0.171.
                        Dim dLsq As Double = 2 * dSlotWidth * dHeight / (dSlotWidth + dHeight)
                        ' Because ^ binds tighter than *, this is a1·p^b1 plus a2·p^b2·L/dLsq: a
                        ' length-independent part plus a part that grows linearly with length
                        ' measured in hydraulic diameters.
                        Dim dK As Double = a1 * dPointer ^ b1 + a2 * dPointer ^ b2 * dLength / dLsq

                        ' Face velocity squared times the series factor times dK, halved. With
                        ' flow 2000 → 2 after scaling, W 1.2 and H 0.6 the face velocity is 2 /
                        ' 0.72 ≈ 2.78 and its square ≈ 7.72.
                        dRet = ((dVolumeflow / (dWidth * dHeight)) ^ 2) * SilencersDataProvider.ConstDPFaktor(sSerie) * dK / 2
                    Case "CB", "CK"
                        ' AirVelocity multiplies by ConstVFaktor for these series, so dividing
                        ' here removes that factor again. Splitters are passed as 0 because that
                        ' parameter is only read for the splitter series, and the metre values
                        ' pass through AirVelocity's >10 tests unchanged.
                        Dim dVel As Double = AirVelocity(sSerie, dVolumeflow, dSlotWidth, 0, dWidth, dHeight) / SilencersDataProvider.ConstVFaktor(sSerie)
                        ' ConstZeta is keyed on whole millimetres, so 0.9 m becomes 900 and 1.25 m
                        ' becomes 1250.
                        Dim nLength As Integer = CInt(dLength * 1000)
                        Dim nWidth As Integer = CInt(dWidth * 1000)
                        dRet = (dVel ^ 2) * SilencersDataProvider.ConstDPFaktor(sSerie) * SilencersDataProvider.ConstZeta(sSerie, nWidth, nLength)
                    Case "CA", "CAK", "CF", "CS"
                        Dim dVel As Double = AirVelocity(sSerie, dVolumeflow, dSlotWidth, 0, dWidth, dHeight)
                        ' For this group the velocity keeps its ConstVFaktor factor, and the drop
                        ' scales linearly with length in metres.
                        dRet = (dVel ^ 2) * (SilencersDataProvider.ConstDPFaktor(sSerie)) * dLength
                End Select

                'inf falsches Ergebnis
                If dRet < 0 Then
                    ' A negative result is clamped to 0, so callers never see a negative pressure
                    ' drop.
                    dRet = 0.0
                End If

            End If

            Return dRet

        End Get
    End Property

    ''' <summary>
    ''' [Calc Unit] Ermitteln der Strömungsgeschwindigkeit
    ''' </summary>
    ''' <param name="sSerie"></param>
    ''' <param name="dVolumeflow"></param>
    ''' <param name="dSlotWidth"></param>
    ''' <param name="nSplitters"></param>
    ''' <param name="dWidth"></param>
    ''' <param name="dHeight"></param>
    ''' <returns></returns>
    Public ReadOnly Property AirVelocity(ByVal sSerie As String, ByVal dVolumeflow As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer, ByVal dWidth As Double, ByVal dHeight As Double) As Double
        Get

            ' Returns 0 for non-positive flow or an unknown series.
            Dim dRet = 0.0

            If dVolumeflow > 0 Then
                ' The flow is scaled unconditionally, unlike the dimensions, which are only
                ' converted when they exceed 10.
                dVolumeflow /= 1000
                If dSlotWidth > 10 Then dSlotWidth /= 1000
                If dWidth > 10 Then dWidth /= 1000
                If dHeight > 10 Then dHeight /= 1000

                Select Case sSerie

                    Case "MSA", "MKA", "XSA", "XKA", "RKA"
                        ' Flow divided by the total open slot area, slot width × height × splitter
                        ' count: 2 / (0.1·0.6·4 = 0.24) ≈ 8.33. A splitter count of 0 makes the
                        ' Double division give Infinity.
                        dRet = dVolumeflow / (dSlotWidth * dHeight * nSplitters)

                    Case "CA", "CF", "CS", "CAK", "CB", "CK"
                        ' Here width alone sets the area: width² × the constant / 4, then the
                        ' result is multiplied by ConstVFaktor. Width 0.5 gives an area of about
                        ' 0.196, so flow 2 gives about 10.18 before the factor.
                        dRet = dVolumeflow / (dWidth ^ 2 * 3.142857142857143 / 4) * SilencersDataProvider.ConstVFaktor(sSerie)

                End Select
            End If

            Return dRet

        End Get
    End Property

    ''' <summary>
    ''' [Calc Unit] Ermitteln des Volumenstroms
    ''' </summary>
    ''' <param name="sSerie"></param>
    ''' <param name="dVelSlot"></param>
    ''' <param name="dSlotWidth"></param>
    ''' <param name="nSplitters"></param>
    ''' <param name="dWidth"></param>
    ''' <param name="dHeight"></param>
    ''' <returns></returns>
    Public ReadOnly Property AirVolumeFlow(ByVal sSerie As String, ByVal dVelSlot As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer, ByVal dWidth As Double, ByVal dHeight As Double) As Double
        Get

            ' Returns 0 (still 0 after the ×1000 below) for non-positive velocity or an unknown
            ' series.
            Dim dRet = 0.0

            If dVelSlot > 0 Then
                If dSlotWidth > 10 Then dSlotWidth /= 1000
                If dWidth > 10 Then dWidth /= 1000
                If dHeight > 10 Then dHeight /= 1000


                Select Case sSerie

                    Case "MSA", "MKA", "XSA", "XKA", "RKA"
                        ' Inverse of AirVelocity's splitter formula: 8.33 × 0.24 ≈ 2, which
                        ' becomes 2000 after scaling, so a velocity→flow→velocity round trip
                        ' returns the input.
                        dRet = dVelSlot * (dSlotWidth * dHeight * nSplitters)
                    Case "CA", "CF", "CS", "CAK", "CB", "CK"
                        ' Dividing by ConstVFaktor undoes the multiplication AirVelocity applies
                        ' for these series.
                        dRet = dVelSlot * (dWidth ^ 2 * 3.142857142857143 / 4) / SilencersDataProvider.ConstVFaktor(sSerie)

                End Select

            End If

            ' Brings the result back to the flow scale AirVelocity accepts, which divides by 1000.
            dRet *= 1000

            Return dRet


        End Get
    End Property


    ''' <summary>
    ''' [DB Arbeiten] Einfügeverlust Theoretisch inkl. Postprocessing 
    ''' </summary>
    ''' <param name="sProductType"></param>
    ''' <param name="nSplThickness"></param>
    ''' <param name="nSlotWidth"></param>
    ''' <param name="dLength"></param>
    ''' <returns></returns>
    Public ReadOnly Property InsertionLoss(ByVal sProductType As String, ByVal nSplThickness As Integer, ByVal nSlotWidth As Integer, ByVal dLength As Double) As Double()
        Get

            Dim dRetDe(7) As Double

            ' The theoretical band values are capped by InsertionLossPractical. Arrays are
            ' reference types, so the capped array is the same one InsertionLossThoeretical built.
            Return InsertionLossPractical(InsertionLossThoeretical(sProductType, nSplThickness, nSlotWidth, dLength))

        End Get
    End Property

    ''' <summary>
    ''' [Calc Unit] Einfügeverlust Theoretisch 
    ''' </summary>
    ''' <param name="sProductType"></param>
    ''' <param name="nSplThickness"></param>
    ''' <param name="nSlotWidth"></param>
    ''' <param name="dLength"></param>
    ''' <returns></returns>
    Public ReadOnly Property InsertionLossThoeretical(ByVal sProductType As String, ByVal nSplThickness As Integer, ByVal nSlotWidth As Integer, ByVal dLength As Double) As Double()
        Get

            ' Eight octave bands: index 0 holds 63 Hz up to index 7 for 8 kHz, matching the
            ' De63Hz…De8kHz order used below.
            Dim dRetDe(7) As Double
            ' Length converted to metres for the M230 formulas; nLength below holds whole
            ' millimetres for the table comparisons.
            If dLength > 10 Then dLength /= 1000

            ' All bands start at 0, so any path that finds no formula or matching measured row
            ' returns zeros.
            For n As Integer = 0 To 7
                dRetDe(n) = 0.0
            Next

            'Falsch berechnete Werte für Hochschalldämpfer
            If nSplThickness <= 0 Then
                ' Without a thickness it is read from the product code: characters 4–5 (index 3,
                ' length 2) times 10, so "RKA200-A" gives "20" → 200. CInt throws on non-numeric
                ' text, and Substring throws on codes shorter than five characters.
                nSplThickness = CInt(sProductType.Substring(3, 2)) * 10
            End If

            ' A zero slot width or thickness returns all-zero bands before any lookup. `Or`
            ' evaluates both sides, which is harmless with these integer tests.
            If nSlotWidth = 0 Or nSplThickness = 0 Then
                Return dRetDe
            End If

            Dim nLength As Integer = CInt(dLength * 1000)
            Dim nSlotWidth1 As Integer = nSlotWidth
            ' The search key is first letter + thickness + suffix: "RKA200-A" gives "R200F", a CAK
            ' type with thickness 100 gives "C100AK". Every non-C type gets suffix "F".
            Dim sDesc1 As String = sProductType.Substring(0, 1)
            Dim sDesc2 As String = CStr(nSplThickness)
            Dim sDesc3 As String
            Dim sDesc4 As String
            If sDesc1 = "C" Then
                ' CAK is checked first because its first two letters are "CA", which would
                ' otherwise map it to suffix "A".
                If sProductType.Substring(0, 3) = "CAK" Then
                    sDesc3 = "CAK"
                Else
                    sDesc3 = sProductType.Substring(0, 2)
                End If
                Select Case sDesc3
                    Case "CF"
                        sDesc4 = "F"
                    Case "CS"
                        sDesc4 = "S"
                    Case "CB"
                        sDesc4 = "B"
                    Case "CA"
                        sDesc4 = "A"
                    Case "CAK"
                        sDesc4 = "AK"
                    Case Else
                        sDesc4 = ""
                End Select
            Else
                sDesc4 = "F"
            End If

            Dim sProductTypeSearch As String = sDesc1 & sDesc2 & sDesc4
            ' nSlot indexes the measured rows and nR is their count; with no table (formula
            ' branches) nR stays 0 and the loop never runs.
            Dim nSlot As Integer = 0
            Dim nR As Integer = 0
            ' nL is the slot width of the group being read; it starts at 0, so the first row
            ' always opens a group.
            Dim nL As Integer
            ' Toggles at each slot-width change: the first change records where a group starts,
            ' the next measures its length.
            Dim bolSlotWidth As Boolean
            Dim nSlotByR As Integer
            ' Rows per slot-width group. The code steps back nLByH rows to reach the row with the
            ' same length in the next-narrower group, so every group must hold the same lengths in
            ' the same order.
            Dim nLByH As Integer
            ' Upper and lower slot widths that bracket the requested width, taken from the current
            ' group and the group nLByH rows earlier.
            Dim nIsLarW As Integer
            Dim nIsSmallW As Integer
            Dim dIsL As Double
            Dim dIsW As Double
            Dim dIsSmallW As Double
            Dim dLenFactor As Double
            Dim dL1 As Double
            Dim dW1 As Double
            Dim dL2 As Double
            Dim dW2 As Double
            Dim dL3 As Double
            Dim dW3 As Double
            Dim dL4 As Double
            Dim dW4 As Double
            Dim dL1Next As Double
            Dim dW1Next As Double
            Dim dL2Next As Double
            Dim dW2Next As Double
            Dim dL3Next As Double
            Dim dW3Next As Double
            Dim dL4Next As Double
            Dim dW4Next As Double

            ' Stays Nothing for the formula branches, so the table walk is skipped and their
            ' values are returned as computed.
            Dim aMsrVal() As SIL_MeasuredValuesLegacy = Nothing

            'R200
            Select Case sProductTypeSearch
                Case "R200F"
                    ' Only the first four bands come from a formula linear in length / (10 ×
                    ' slot). RKA200-A with length 1500 and slot 100 gives 4.9 × 1500 / 1000 = 7.35
                    ' in band 0. Any other eighth character leaves bands 0–3 at zero.
                    Select Case sProductType.Substring(0, 8)
                        Case "RKA200-A"
                            dRetDe(0) = CDbl(4.9 * nLength / (10 * nSlotWidth))
                            dRetDe(1) = CDbl(12.8 * nLength / (10 * nSlotWidth))
                            dRetDe(2) = CDbl(4.6 * nLength / (10 * nSlotWidth))
                            dRetDe(3) = CDbl(4.2 * nLength / (10 * nSlotWidth))
                        Case "RKA200-B"
                            dRetDe(0) = CDbl(6 * nLength / (10 * nSlotWidth))
                            dRetDe(1) = CDbl(9.6 * nLength / (10 * nSlotWidth))
                            dRetDe(2) = CDbl(2.8 * nLength / (10 * nSlotWidth))
                            dRetDe(3) = 0.0
                        Case "RKA200-C"
                            dRetDe(0) = CDbl(7 * nLength / (10 * nSlotWidth))
                            dRetDe(1) = CDbl(7.6 * nLength / (10 * nSlotWidth))
                            dRetDe(2) = CDbl(2 * nLength / (10 * nSlotWidth))
                            dRetDe(3) = 0.0
                        Case "RKA200-D"
                            dRetDe(0) = CDbl(8.3 * nLength / (10 * nSlotWidth))
                            dRetDe(1) = CDbl(6.3 * nLength / (10 * nSlotWidth))
                            dRetDe(2) = CDbl(1.8 * nLength / (10 * nSlotWidth))
                            dRetDe(3) = 0.0
                    End Select
                    dRetDe(4) = 0.0
                    dRetDe(5) = 0.0
                    dRetDe(6) = 0.0
                    dRetDe(7) = 0.0

                Case "M230F", "M230L"
                    ' Each band is linear in length (metres) and in the natural log of the slot
                    ' width, with a length-dependent log slope. Slot 100 and length 1 give band 0:
                    ' −4.639 + (0.81 − 5.006)·4.605 + 28.798 ≈ 4.84.
                    dRetDe(0) = CDbl((-4.639 + ((0.81 + (-5.006 * dLength)) * Math.Log(nSlotWidth1)) + (28.798 * dLength)))
                    dRetDe(1) = CDbl((2.165 + ((-0.387 + (-4.096 * dLength)) * Math.Log(nSlotWidth1)) + (28.723 * dLength)))
                    dRetDe(2) = CDbl((17.544 + ((-3.15 + (-8.15 * dLength)) * Math.Log(nSlotWidth1)) + (55.898 * dLength)))
                    dRetDe(3) = CDbl((30.702 + ((-5.633 + (-9.265 * dLength)) * Math.Log(nSlotWidth1)) + (60.033 * dLength)))
                    dRetDe(4) = CDbl((24.294 + ((-4.082 + (-16.496 * dLength)) * Math.Log(nSlotWidth1)) + (95.119 * dLength)))
                    dRetDe(5) = CDbl((34.551 + ((-6.339 + (-9.135 * dLength)) * Math.Log(nSlotWidth1)) + (53.871 * dLength)))
                    dRetDe(6) = CDbl((36.51 + ((-6.398 + (-2.084 * dLength)) * Math.Log(nSlotWidth1)) + (15.873 * dLength)))
                    dRetDe(7) = CDbl((28.263 + ((-4.317 + (-3.189 * dLength)) * Math.Log(nSlotWidth1)) + (20.068 * dLength)))

                Case Else
                    ' The walk below expects rows grouped by slot width in ascending order, each
                    ' group sorted by ascending length; it returns the first bracket it reaches.
                    aMsrVal = SilencersDataProvider.GetMeasuredAttenuationValues(sDesc1, sDesc2, sDesc4).ToArray()
            End Select

            If aMsrVal IsNot Nothing Then
                nR = aMsrVal.Count
            End If


            While nSlot < nR

                ' Group detection example with three lengths per width: rows 0–2 are 100, rows 3–5
                ' are 150. Row 0 opens a group (nSlotByR = 0), row 3 closes it and sets nLByH = 3,
                ' and row 6 opens the next group.
                If aMsrVal(nSlot).SlotWidth <> nL Then

                    nL = aMsrVal(nSlot).SlotWidth

                    If Not bolSlotWidth Then


                        '*****Anfang Erster Durchlauf*****'
                        bolSlotWidth = True
                        nSlotByR = nSlot
                    Else


                        '*****Anfang Zweiter Durchlauf*****'
                        nLByH = nSlot - nSlotByR

                        bolSlotWidth = False

                    End If
                End If

                ' A bracket can only be chosen once the group size is known, so the earliest upper
                ' bracket is the second group; its partner is nLByH rows back. Upper and lower
                ' widths are reset on every row at or above the requested width.
                If nLByH > 0 Then
                    If aMsrVal(nSlot).SlotWidth >= nSlotWidth1 Then


                        '********************************************
                        '*****1. Berechnung der Nachbarschlitzweite*** 
                        '********************************************
                        '*****Anfang zweiter Prüfdurchlauf*****'
                        '******************************************************************
                        '*****Ermitteln der Schlitzbreite des nächsten Schalldämpfers*****'
                        '******************************************************************
                        nIsLarW = aMsrVal(nSlot).SlotWidth
                        nIsSmallW = aMsrVal(nSlot - nLByH).SlotWidth
                    End If
                End If

                If nIsLarW > 0 Then
                    ' An exact length match needs no length interpolation, only width
                    ' interpolation or a direct copy.
                    If aMsrVal(nSlot).Length = nLength Then


                        '*****Anfang bestimmende Schlitzweite zur gewünschte Schlitzweite = Nachbarschalldämpfer*****'
                        If nIsLarW = nSlotWidth1 Then


                            '*****Anfang Wert für die letzten vier Frequenzbänder*****'
                            '*****Ende Wert für die letzen vier Frequenzbänder*****'
                            dRetDe(0) = CDbl(aMsrVal(nSlot).De63Hz)
                            dRetDe(1) = CDbl(aMsrVal(nSlot).De125Hz)
                            dRetDe(2) = CDbl(aMsrVal(nSlot).De250Hz)
                            dRetDe(3) = CDbl(aMsrVal(nSlot).De500Hz)
                            dRetDe(4) = CDbl(aMsrVal(nSlot).De1kHz)
                            dRetDe(5) = CDbl(aMsrVal(nSlot).De2kHz)
                            dRetDe(6) = CDbl(aMsrVal(nSlot).De4kHz)
                            dRetDe(7) = CDbl(aMsrVal(nSlot).De8kHz)
                        Else
                            ' Interpolation is linear in 1/slot width. Upper 150, lower 100 and
                            ' requested 120 give (1/150 − 1/120) / (1/150 − 1/100) = 0.5, halfway
                            ' toward the narrower group's values. A requested width equal to the
                            ' lower width gives 1, reproducing that row.
                            dIsW = (1 / nIsLarW)
                            dIsSmallW = (dIsW - (1 / nIsSmallW))
                            dIsL = ((dIsW - (1 / nSlotWidth1)) / dIsSmallW)

                            '*****Anfang Wert für letzte vier Frequenzbänder*****'
                            dRetDe(0) = CDbl(aMsrVal(nSlot).De63Hz) + (CDbl(aMsrVal(nSlot - nLByH).De63Hz) - CDbl(aMsrVal(nSlot).De63Hz)) * dIsL
                            dRetDe(1) = CDbl(aMsrVal(nSlot).De125Hz) + (CDbl(aMsrVal(nSlot - nLByH).De125Hz) - CDbl(aMsrVal(nSlot).De125Hz)) * dIsL
                            dRetDe(2) = CDbl(aMsrVal(nSlot).De250Hz) + (CDbl(aMsrVal(nSlot - nLByH).De250Hz) - CDbl(aMsrVal(nSlot).De250Hz)) * dIsL
                            dRetDe(3) = CDbl(aMsrVal(nSlot).De500Hz) + (CDbl(aMsrVal(nSlot - nLByH).De500Hz) - CDbl(aMsrVal(nSlot).De500Hz)) * dIsL
                            dRetDe(4) = CDbl(aMsrVal(nSlot).De1kHz) + (CDbl(aMsrVal(nSlot - nLByH).De1kHz) - CDbl(aMsrVal(nSlot).De1kHz)) * dIsL
                            dRetDe(5) = CDbl(aMsrVal(nSlot).De2kHz) + (CDbl(aMsrVal(nSlot - nLByH).De2kHz) - CDbl(aMsrVal(nSlot).De2kHz)) * dIsL
                            dRetDe(6) = CDbl(aMsrVal(nSlot).De4kHz) + (CDbl(aMsrVal(nSlot - nLByH).De4kHz) - CDbl(aMsrVal(nSlot).De4kHz)) * dIsL
                            dRetDe(7) = CDbl(aMsrVal(nSlot).De8kHz) + (CDbl(aMsrVal(nSlot - nLByH).De8kHz) - CDbl(aMsrVal(nSlot).De8kHz)) * dIsL

                        End If
                        ' Stops at the first exact length in the bracket group, so later rows
                        ' cannot overwrite the result.
                        Exit While
                    Else


                        '*****Anfang bestimmende Schlitzweite zur gewünschte Schlitzweite =/= Nachbarschalldämpfer*****'
                        If aMsrVal(nSlot).Length > nLength Then

                            ' A length below the shortest measured one has no shorter row in
                            ' this group to bracket it, so all bands stay zero.
                            If aMsrVal(nSlot - 1).SlotWidth <> aMsrVal(nSlot).SlotWidth Then
                                Exit While
                            End If


                            '********************************************
                            '*****Anfang 1. Interpolation der Stützstellen Dämpfungswerte 63 Hz bis 2 kHz*****'
                            '******************************************************************
                            '*****Ermitteln der Länge des nächsten Schalldämpfers*****'
                            Dim nL1 As Integer
                            Dim nL2 As Integer
                            Dim nDiv As Integer
                            ' Lengths 1500 (this row) and 1000 (previous row) with 1250 requested
                            ' give dLenFactor = 250 / 500 = 0.5, so each band becomes v1500 −
                            ' (v1500 − v1000) × 0.5. Integer division with / still yields a Double
                            ' in VB.
                            nL1 = aMsrVal(nSlot).Length
                            nL2 = aMsrVal(nSlot - 1).Length
                            nDiv = nL1 - nL2


                            '***************************************************************************
                            '*****Berechnung des Interpolation Prozentfaktor des Schalldämpfers*****'
                            '***********************************************************************
                            dLenFactor = (nL1 - nLength) / nDiv


                            ' When the bracket width matches exactly, length interpolation alone
                            ' decides the result.
                            If nIsLarW = nSlotWidth1 Then
                                dRetDe(0) = CDbl(aMsrVal(nSlot).De63Hz) - (CDbl(aMsrVal(nSlot).De63Hz) - CDbl(aMsrVal(nSlot - 1).De63Hz)) * dLenFactor
                                dRetDe(1) = CDbl(aMsrVal(nSlot).De125Hz) - (CDbl(aMsrVal(nSlot).De125Hz) - CDbl(aMsrVal(nSlot - 1).De125Hz)) * dLenFactor
                                dRetDe(2) = CDbl(aMsrVal(nSlot).De250Hz) - (CDbl(aMsrVal(nSlot).De250Hz) - CDbl(aMsrVal(nSlot - 1).De250Hz)) * dLenFactor
                                dRetDe(3) = CDbl(aMsrVal(nSlot).De500Hz) - (CDbl(aMsrVal(nSlot).De500Hz) - CDbl(aMsrVal(nSlot - 1).De500Hz)) * dLenFactor
                                dRetDe(4) = CDbl(aMsrVal(nSlot).De1kHz) - (CDbl(aMsrVal(nSlot).De1kHz) - CDbl(aMsrVal(nSlot - 1).De1kHz)) * dLenFactor
                                dRetDe(5) = CDbl(aMsrVal(nSlot).De2kHz) - (CDbl(aMsrVal(nSlot).De2kHz) - CDbl(aMsrVal(nSlot - 1).De2kHz)) * dLenFactor
                                dRetDe(6) = CDbl(aMsrVal(nSlot).De4kHz) - (CDbl(aMsrVal(nSlot).De4kHz) - CDbl(aMsrVal(nSlot - 1).De4kHz)) * dLenFactor
                                dRetDe(7) = CDbl(aMsrVal(nSlot).De8kHz) - (CDbl(aMsrVal(nSlot).De8kHz) - CDbl(aMsrVal(nSlot - 1).De8kHz)) * dLenFactor

                            Else
                                ' Length-interpolated bands at the upper width; the dL/dW names
                                ' alternate through the bands 63 Hz, 125 Hz, 250 Hz and so on.
                                dL1 = CDbl(aMsrVal(nSlot).De63Hz) - (CDbl(aMsrVal(nSlot).De63Hz) - CDbl(aMsrVal(nSlot - 1).De63Hz)) * dLenFactor
                                dW1 = CDbl(aMsrVal(nSlot).De125Hz) - (CDbl(aMsrVal(nSlot).De125Hz) - CDbl(aMsrVal(nSlot - 1).De125Hz)) * dLenFactor
                                dL2 = CDbl(aMsrVal(nSlot).De250Hz) - (CDbl(aMsrVal(nSlot).De250Hz) - CDbl(aMsrVal(nSlot - 1).De250Hz)) * dLenFactor
                                dW2 = CDbl(aMsrVal(nSlot).De500Hz) - (CDbl(aMsrVal(nSlot).De500Hz) - CDbl(aMsrVal(nSlot - 1).De500Hz)) * dLenFactor
                                dL3 = CDbl(aMsrVal(nSlot).De1kHz) - (CDbl(aMsrVal(nSlot).De1kHz) - CDbl(aMsrVal(nSlot - 1).De1kHz)) * dLenFactor
                                dW3 = CDbl(aMsrVal(nSlot).De2kHz) - (CDbl(aMsrVal(nSlot).De2kHz) - CDbl(aMsrVal(nSlot - 1).De2kHz)) * dLenFactor
                                dL4 = CDbl(aMsrVal(nSlot).De4kHz) - (CDbl(aMsrVal(nSlot).De4kHz) - CDbl(aMsrVal(nSlot - 1).De4kHz)) * dLenFactor
                                dW4 = CDbl(aMsrVal(nSlot).De8kHz) - (CDbl(aMsrVal(nSlot).De8kHz) - CDbl(aMsrVal(nSlot - 1).De8kHz)) * dLenFactor


                                '********************************************************************

                                '****************************************
                                '*****Berechnung der nächsten Vierfrequenzen*****
                                '************************************************
                                dL1Next = CDbl(aMsrVal(nSlot - nLByH).De63Hz) - (CDbl(aMsrVal(nSlot - nLByH).De63Hz) - CDbl(aMsrVal(nSlot - nLByH - 1).De63Hz)) * dLenFactor
                                ' The same length factor is applied to the matching pair nLByH
                                ' rows earlier in the narrower group, which relies on both groups
                                ' holding the same lengths at the same offsets.
                                dW1Next = CDbl(aMsrVal(nSlot - nLByH).De125Hz) - (CDbl(aMsrVal(nSlot - nLByH).De125Hz) - CDbl(aMsrVal(nSlot - nLByH - 1).De125Hz)) * dLenFactor
                                dL2Next = CDbl(aMsrVal(nSlot - nLByH).De250Hz) - (CDbl(aMsrVal(nSlot - nLByH).De250Hz) - CDbl(aMsrVal(nSlot - nLByH - 1).De250Hz)) * dLenFactor
                                dW2Next = CDbl(aMsrVal(nSlot - nLByH).De500Hz) - (CDbl(aMsrVal(nSlot - nLByH).De500Hz) - CDbl(aMsrVal(nSlot - nLByH - 1).De500Hz)) * dLenFactor
                                dL3Next = CDbl(aMsrVal(nSlot - nLByH).De1kHz) - (CDbl(aMsrVal(nSlot - nLByH).De1kHz) - CDbl(aMsrVal(nSlot - nLByH - 1).De1kHz)) * dLenFactor
                                dW3Next = CDbl(aMsrVal(nSlot - nLByH).De2kHz) - (CDbl(aMsrVal(nSlot - nLByH).De2kHz) - CDbl(aMsrVal(nSlot - nLByH - 1).De2kHz)) * dLenFactor
                                dL4Next = CDbl(aMsrVal(nSlot - nLByH).De4kHz) - (CDbl(aMsrVal(nSlot - nLByH).De4kHz) - CDbl(aMsrVal(nSlot - nLByH - 1).De4kHz)) * dLenFactor
                                dW4Next = CDbl(aMsrVal(nSlot - nLByH).De8kHz) - (CDbl(aMsrVal(nSlot - nLByH).De8kHz) - CDbl(aMsrVal(nSlot - nLByH - 1).De8kHz)) * dLenFactor

                                ' Same 1/width weighting as the exact-length branch with both
                                ' signs flipped, so 150/100/120 again gives 0.5.
                                dIsW = (1 / nIsLarW)
                                dIsSmallW = ((1 / nIsSmallW) - dIsW)
                                dIsL = (((1 / nSlotWidth1) - dIsW) / dIsSmallW)

                                ' Each band blends the two length-interpolated widths by the
                                ' reciprocal-width weight.
                                dRetDe(0) = CDbl(dL1 + (dL1Next - dL1) * dIsL)
                                dRetDe(1) = CDbl(dW1 + (dW1Next - dW1) * dIsL)
                                dRetDe(2) = CDbl(dL2 + (dL2Next - dL2) * dIsL)
                                dRetDe(3) = CDbl(dW2 + (dW2Next - dW2) * dIsL)
                                dRetDe(4) = CDbl(dL3 + (dL3Next - dL3) * dIsL)
                                dRetDe(5) = CDbl(dW3 + (dW3Next - dW3) * dIsL)
                                dRetDe(6) = CDbl(dL4 + (dL4Next - dL4) * dIsL)
                                dRetDe(7) = CDbl(dW4 + (dW4Next - dW4) * dIsL)

                            End If
                            Exit While
                        End If
                    End If
                End If
                ' If the walk ends without an Exit While (length or width beyond every bracket),
                ' all bands stay zero, because bands are only written right before an exit.
                nSlot += 1
            End While


            Return dRetDe

        End Get
    End Property

    ''' <summary>
    ''' Caps each of the first eight entries at 50 in place and returns the same array; lower
    ''' values, including negatives, pass unchanged. The array needs at least eight elements.
    ''' </summary>
    Public Function InsertionLossPractical(ByVal dRetDe() As Double) As Double()

        If dRetDe(0) > 50 Then dRetDe(0) = 50
        If dRetDe(1) > 50 Then dRetDe(1) = 50
        If dRetDe(2) > 50 Then dRetDe(2) = 50
        If dRetDe(3) > 50 Then dRetDe(3) = 50
        If dRetDe(4) > 50 Then dRetDe(4) = 50
        If dRetDe(5) > 50 Then dRetDe(5) = 50
        If dRetDe(6) > 50 Then dRetDe(6) = 50
        If dRetDe(7) > 50 Then dRetDe(7) = 50

        Return dRetDe

    End Function

    ''' <summary>
    ''' Standard Berechnungsroutine für Lw 
    ''' </summary>
    ''' <param name="sSerie"></param>
    ''' <param name="dVelocity"></param>
    ''' <param name="dDeltaP"></param>
    ''' <param name="dSplThickness"></param>
    ''' <param name="dSlotWidth"></param>
    ''' <param name="dWidth"></param>
    ''' <param name="dHeight"></param>
    ''' <returns></returns>
    Public ReadOnly Property SoundPowerLevel(ByVal sSerie As String,
                                             ByVal dVelocity As Double,
                                             ByVal dDeltaP As Double,
                                             ByVal dSplThickness As Double,
                                             ByVal dSlotWidth As Double,
                                             ByVal dWidth As Double,
                                             ByVal dHeight As Double
                                             ) As Double()
        Get

            Dim dRetLw(8) As Double '' Rückgabearray für die Frequenzbänder  0.Gesamtwert 1=63Hz 2=125Hz .... 8=8kHz

            ' Rückgabearray mit Ergebniswert füllen - Start Berechnung alle Serien !
            CalculateAcoustics(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight, dRetLw)

            ' CalculateAcoustics only writes when the velocity is positive and the series is
            ' known, so otherwise all nine entries stay 0.
            Return dRetLw


        End Get
    End Property

    ''' <summary>
    ''' [Calc Unit] Ermittlung des Gewichts
    ''' </summary>
    ''' <param name="sProductType"></param>
    ''' <param name="dSplThickness"></param>
    ''' <param name="dSlotWidth"></param>
    ''' <param name="nSplitters"></param>
    ''' <param name="dWidth"></param>
    ''' <param name="dHeight"></param>
    ''' <param name="dLength"></param>
    ''' <param name="bHasPerfPlate"></param>
    ''' <param name="bHasCounterFrame"></param>
    ''' <param name="bHasFlange"></param>
    ''' <returns></returns>
    Public ReadOnly Property Weight(ByVal sProductType As String, ByVal dSplThickness As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer, ByVal dWidth As Double, ByVal dHeight As Double, ByVal dLength As Double, ByVal bHasPerfPlate As Boolean, ByVal bHasCounterFrame As Boolean, ByVal bHasFlange As Boolean) As Double
        Get
            ' Returns 0 for a C type with no matching table row.
            Dim dRet As Double = 0

            'Wert für Breite, Höhe und Länge in Meter, wenn in mm angegeben umrechnen
            If dWidth > 10 Then dWidth /= 1000
            If dHeight > 10 Then dHeight /= 1000
            If dLength > 10 Then dLength /= 1000

            If dSlotWidth > 10 Then dSlotWidth /= 1000
            If dSplThickness > 10 Then dSplThickness /= 1000

            ' C types read a measured weight; every other type is built up from module counts and
            ' per-module part weights.
            If sProductType(0) = "C"c Then

                Dim sDesc1 As String = CStr(sProductType(0))
                Dim sDesc4 As String
                ' Thickness in millimetres as the text key, not rounded here, so 0.1 m gives
                ' "100".
                Dim sDesc2 As String = CStr(dSplThickness * 1000)
                Dim sDesc3 As String
                If sDesc1 = "C" Then
                    ' CAK is tested first because it also starts with "CA".
                    If sProductType.StartsWith("CAK") Then
                        sDesc3 = "CAK"
                    Else
                        sDesc3 = sProductType.Substring(0, 2)
                    End If
                    Select Case sDesc3
                        Case "CF"
                            sDesc4 = "F"
                        Case "CS"
                            sDesc4 = "S"
                        Case "CB"
                            sDesc4 = "B"
                        Case "CA"
                            sDesc4 = "A"
                        Case "CAK"
                            sDesc4 = "AK"
                        Case Else
                            sDesc4 = ""
                    End Select
                Else
                    sDesc4 = "F"
                End If

                ' The first row whose SlotWidth equals the overall width in whole millimetres and
                ' whose Length equals the length in millimetres wins; without a match the weight
                ' stays 0.
                Dim aMsrVal() As SIL_MeasuredValuesLegacy = SilencersDataProvider.GetMeasuredWeightValues(sDesc1, sDesc2, sDesc4).ToArray()
                For Each aMsrVal1 As SIL_MeasuredValuesLegacy In aMsrVal
                    If aMsrVal1.SlotWidth = CInt(dWidth * 1000) AndAlso aMsrVal1.Length = CInt(dLength * 1000) Then
                        dRet = CDbl(aMsrVal1.Weight)
                        Exit For
                    End If
                Next
            Else
                '#######Hyperschalldämpfer#######
                Dim bMGE As Boolean = False
                '********************************************
                ' Anzahl MGE in Breite
                '********************************************
                Dim nMAGBreit As Integer
                ' Module count across the width: floor(W / 2.401) + 1, so no module is wider than
                ' 2.401. W = 3.0 gives 2 modules of 1.5; W = 2.4 gives 1.
                nMAGBreit = CInt(Math.Floor(dWidth / 2.401)) + 1
                Dim dMGE_B As Double
                dMGE_B = dWidth / nMAGBreit
                '********************************************
                ' Anzahl MGE in Höhe
                '********************************************

                Dim nMAGHoch As Integer
                ' Same rule in height with 1.801: H = 2.0 gives 2 modules of 1.0.
                nMAGHoch = CInt(Math.Floor(dHeight / 1.801)) + 1
                Dim dMGE_H As Double
                dMGE_H = dHeight / nMAGHoch

                '********************************************
                ' Anzahl MGE in Länge
                '********************************************

                Dim nMAGLang As Integer
                ' Same rule in length with 1.501: L = 3.0 gives 2 modules of 1.5.
                nMAGLang = CInt(Math.Floor(dLength / 1.501)) + 1
                Dim dMGE_L As Double
                dMGE_L = dLength / nMAGLang

                '********************************************

                '********************************************
                ' Länge Lamelle
                '********************************************
                Dim nMAGLam As Integer
                Dim dMAGLam As Double
                ' Each module height is split the same way into lamella pieces of at most 1.501,
                ' and dMAGLam is one piece's length.
                nMAGLam = CInt(Math.Floor(dMGE_H / 1.501)) + 1
                dMAGLam = dMGE_H / nMAGLam

                Dim dGewDm As Double
                dGewDm = (dMAGLam * dMGE_L * dSplThickness * 36)   ' Gewicht = Umfang x Länge x Dicke x Dichte(Stahl)

                '#######################################################
                '   Gewichte - Mediumgröße
                '#######################################################
                Dim dGewGle As Double
                ' Part weight per lamella, combining a perimeter-style term over lamella and
                ' module length with a term proportional to lamella length alone.
                dGewGle = ((dMAGLam + dMGE_L + 0.025) * 2 * (dSplThickness + 0.061)) * 0.5 * 7.85 + (dMAGLam * 2 * 0.086 * 0.8 * 7.85) 'Medium

                Dim dGewMod As Double
                dGewMod = (dMAGLam * dMGE_L * 0.4 * 7.85)     ' Mod
                Dim dGewPer As Double
                dGewPer = (dMAGLam * dMGE_L * 0.7 * 7.85 * 0.666)     ' Perf

                Dim dGewModF As Double
                ' The first letter selects the part mix. "R" sets the module weight from the
                ' eighth character, so "RKA200-B" uses factor 1, and drops the perforated part.
                ' "X" drops the module part and doubles the perforated part. Other letters keep
                ' the defaults computed above.
                Select Case sProductType.Substring(0, 1)
                    Case "R"
                        dGewModF = dGewDm
                        Select Case sProductType(7)
                            Case "A"c
                                dGewMod = (dMAGLam * dMGE_L * 0.5 * 8 * 2)
                            Case "B"c
                                dGewMod = (dMAGLam * dMGE_L * 1 * 8 * 2)
                            Case "C"c
                                dGewMod = (dMAGLam * dMGE_L * 1.5 * 8 * 2)
                            Case "D"c
                                dGewMod = (dMAGLam * dMGE_L * 2 * 8 * 2)
                        End Select
                        dGewPer = 0
                    Case "X"
                        dGewMod = 0
                        dGewModF = dGewDm
                        dGewPer = dGewPer * 2
                    Case Else
                        dGewModF = dGewDm
                End Select

                ' Without a perforated plate that part is removed for every series, after the
                ' series rules above.
                If Not bHasPerfPlate Then
                    dGewPer = 0
                End If

                'Gewicht pro Convolute = (Gewichte + Counterframe)
                '                            R200                           Gehäuse                      MOD                 PERF   
                Dim dGewGleMg As Double
                ' Part weights summed and multiplied by the number of lamella pieces per module
                ' height.
                dGewGleMg = ((dGewModF + dGewGle + dGewMod + dGewPer) * nMAGLam)

                ' A second letter "S" adds profile and cover weights per module and scales the
                ' lamella weight by splitters per module across the width. That sum is rounded
                ' with CInt before it is multiplied by the three module counts.
                If sProductType.Substring(1, 1) = "S" Then
                    '    Gewicht, Profil                                 Deckel
                    Dim dGewWwGeh As Double
                    dGewWwGeh = ((dMGE_B + dMGE_H + 0.006) * 2 * dMGE_L * 7.85 * 0.88)
                    Dim dGewDeck As Double
                    dGewDeck = ((dMGE_B + dMGE_H + 0.082) * 2 * 1.6 * 2)

                    If nMAGBreit > 1 Then
                        bMGE = True
                    Else
                        bMGE = False
                    End If
                    If nMAGHoch > 1 And bMGE = False Then
                        bMGE = True
                    End If

                    ' Deckel x2
                    If bHasCounterFrame Then
                        ' A counter frame doubles the cover weight.
                        dGewDeck = 2 * dGewDeck
                    End If

                    '##########################################################################################
                    ' Gehäuse - Profil + Deckel + Gewicht(Lamelle) / nMAGBreit * nMG =
                    '##########################################################################################
                    '                       Profil                               DeckelX2                       

                    dRet = CInt(dGewWwGeh + dGewDeck + (dGewGleMg * nSplitters / nMAGBreit)) * nMAGBreit * nMAGHoch * nMAGLang
                Else
                    ' Without the casing terms, the weight is lamella weight × height and length
                    ' module counts × splitters, rounded to a whole number by CInt.
                    dRet = CInt(dGewGleMg * nMAGHoch * nMAGLang * nSplitters)
                End If

            End If

            Return dRet

        End Get
    End Property


    ' 
    ' CalculateAcoustics-Routine
    ' 
    Private Sub CalculateAcoustics(
                                            ByVal sSerie As String,
                                            ByVal dVelocity As Double,
                                            ByVal dDeltaP As Double,
                                            ByVal dSplThickness As Double,
                                            ByVal dSlotWidth As Double,
                                            ByVal dWidth As Double,
                                            ByVal dHeight As Double,
                                            ByRef dRetLw() As Double
                                            )

        ' Fills dRetLw with band levels at indexes 1–8 and their energetic total at index 0, using
        ' one of three formula sets chosen by series. Nothing is written for non-positive velocity
        ' or an unknown series.
        Dim f As Integer
        ' Per-band tables indexed 1–8, with index 0 unused. dA is subtracted from each band for
        ' the total. In dMw10 and dMw11, column 1 is an offset and column 2 a divisor.
        Dim dA(8) As Double
        Dim dMw10(8, 2) As Double
        Dim dMw11(8, 2) As Double
        Dim dTLm As Double
        Dim ddbAkt As Double
        Dim dZap As Double
        Dim doZap As Double
        Dim duZap As Double
        Dim dZapMax As Double
        Dim duZapMax As Double
        Dim dLwBand As Double

        ' Werte für Breite, Höhe und Länge in Meter, wenn in mm angegeben umrechnen
        If dVelocity > 0 Then

            ' The outer velocity test also keeps the Log10 calls below away from zero and negative
            ' velocities.
            If dWidth > 10 Then dWidth /= 1000
            If dHeight > 10 Then dHeight /= 1000
            If dSlotWidth > 10 Then dSlotWidth /= 1000
            If dSplThickness > 10 Then dSplThickness /= 1000

            'Frequenz 
            'Konstante Hz = f(8)

            'Dämpfungsmaß (Tab 1 in Merkblatt)
            f = 1
            ' One table row per band, filled in band order 1 (lowest) to 8.
            dA(f) = 26.2 : dMw10(f, 1) = 35.5 : dMw10(f, 2) = 0.79 : dMw11(f, 1) = 37.509 : dMw11(f, 2) = 0.657
            f = 2
            dA(f) = 16.1 : dMw10(f, 1) = 22 : dMw10(f, 2) = 0.87 : dMw11(f, 1) = 25.195 : dMw11(f, 2) = 0.77
            f = 3
            dA(f) = 8.6 : dMw10(f, 1) = 12 : dMw10(f, 2) = 0.93 : dMw11(f, 1) = 16.544 : dMw11(f, 2) = 0.844
            f = 4
            dA(f) = 3.2 : dMw10(f, 1) = 4.8 : dMw10(f, 2) = 0.974 : dMw11(f, 1) = 7.89 : dMw11(f, 2) = 0.918
            f = 5
            dA(f) = 0 : dMw10(f, 1) = 0 : dMw10(f, 2) = 1 : dMw11(f, 1) = 2.052 : dMw11(f, 2) = 0.981
            f = 6
            dA(f) = -1.2 : dMw10(f, 1) = -3.5 : dMw10(f, 2) = 1.015 : dMw11(f, 1) = -0.622 : dMw11(f, 2) = 1.004
            f = 7
            dA(f) = -1 : dMw10(f, 1) = -6.1 : dMw10(f, 2) = 1.025 : dMw11(f, 1) = -3.296 : dMw11(f, 2) = 1.027
            f = 8
            dA(f) = 1.1 : dMw10(f, 1) = -8 : dMw10(f, 2) = 1.03 : dMw11(f, 1) = -4.296 : dMw11(f, 2) = 1.027
            '**************************************************************************************

            Dim dr As Double
            Dim duLw As Double
            Dim sProdTyp As Integer

            ' Ermitteln welche Berechnung durchzuführen ist !
            Select Case sSerie

                Case "MSA", "MKA", "XSA", "XKA", "RKA" ' Alte Messblatt Berechnung
                    ' Alte Berechnung 
                    ' M/XKA - Velocity = Strömungsgeschwindigkeit
                    ' Strömungsgeschwindigkeit = dVelocity
                    dTLm = (dSplThickness / dVelocity)
                    ' At velocity 10, ddbAkt = −13 + 13.5 = 0.5. With ΔP 100 and W·H 0.72, duLw =
                    ' 56.6 − 0.5·log10(130) + 10·log10(0.72) − 12.7 ≈ 41.4.
                    ddbAkt = ((-13 * Math.Log10(dVelocity)) + 13.5)                      'Data 13.5er Formel
                    duLw = (56.6 * Math.Log10(dVelocity)) - (0.5 * Math.Log10(dDeltaP * 1.3)) + (10 * Math.Log10(dWidth * dHeight)) - 12.7    'Data 5.6er Formel
                    sProdTyp = 1
                Case "CB", "CK"                                           '1.1
                    ' Removes ConstVFaktor from the passed velocity, as AirPressureDrop does for
                    ' the same series.
                    dVelocity /= SilencersDataProvider.ConstVFaktor(sSerie)
                    dTLm = dWidth / dVelocity                         'Data1
                    ddbAkt = ((15.5 * Math.Log10(dWidth)) - (16.2 * Math.Log10(dVelocity))) + 21.9 'Data 4.1er Formel
                    duLw = (96.5 * Math.Log10(dVelocity / 0.6)) - (20.4 * Math.Log10(dDeltaP)) - 19.7 'Data 7.1er Formel
                    sProdTyp = 2
                Case "CA", "CF", "CS", "CAK"
                    ' This group sets only duLw. dTLm and ddbAkt keep their default 0, so ddbAkt
                    ' adds nothing and the band term depends on dS / velocity.
                    duLw = 7 + (50 * Math.Log10(dVelocity)) + (10 * Math.Log10((dWidth ^ 2) * 0.785))          'Data 3.1er Formel
                    sProdTyp = 3
                ' Returns before touching dRetLw, so the caller's zeros remain.
                Case Else
                    'alle anderen
                    Exit Sub
            End Select


            'Berechnungsschleife
            dRetLw(0) = 0
            ' dS doubles before first use, giving 62.5, 125, 250 … 8000 for f = 1 to 8.
            Dim dS As Double = 31.25
            For f = 1 To 8
                dS *= 2
                Select Case sProdTyp
                    Case 1
                        ' Fourth-order polynomial in log10(dS × dTLm), recomputed per band.
                        dr = (11.4 - (14.9 * Math.Log10(dS * dTLm))) - (1.4 * (Math.Log10(dS * dTLm) ^ 2)) + (2.2 * (Math.Log10(dS * dTLm) ^ 3)) - (0.5 * (Math.Log10(dS * dTLm) ^ 4))
                    Case 2
                        dr = (30.6 - (71.4 * Math.Log10(dS * dTLm))) + (64.7 * (Math.Log10(dS * dTLm) ^ 2)) - (26.7 * (Math.Log10(dS * dTLm) ^ 3)) + (3.4 * (Math.Log10(dS * dTLm) ^ 4))
                    Case 3
                        ' Depends only on the band value and velocity: at 62.5 and velocity 10 the
                        ' term is −2 − 26·log10(1.265) ≈ −4.65.
                        dr = -2 - (26 * Math.Log10(1.14 + (0.02 * dS / dVelocity)))
                End Select

                ' Band level before correction. Values under 1 are stored as 0, while the total
                ' below uses the uncorrected level minus dA.
                doZap = duLw + dr + ddbAkt
                dZap = (doZap - dMw10(f, 1)) / dMw10(f, 2)
                If dZap > dZapMax Then dZapMax = dZap
                duZap = (doZap - dMw11(f, 1)) / dMw11(f, 2)
                If duZap > duZapMax Then duZapMax = duZap

                'Abschneiden der Werte
                If doZap < 1 Then
                    dRetLw(f) = 0
                Else
                    dRetLw(f) = doZap
                End If

                If f = 1 Then
                    ' The first band starts the total and each later band is added energetically
                    ' as 10·log10(1 + 10^((band − total)/10)). Two equal levels of 80 give about
                    ' 83.01.
                    dRetLw(0) = duLw + dr + ddbAkt - dA(f)
                Else
                    dLwBand = duLw + dr + ddbAkt - dA(f)
                    dRetLw(0) = dRetLw(0) + (10 * Math.Log10(1 + (10 ^ ((dLwBand - dRetLw(0)) / 10))))
                End If
                ' The total is clamped to 0 after each band, so later bands add onto 0 rather than
                ' onto a negative running value.
                If dRetLw(0) < 1 Then dRetLw(0) = 0
            Next

        End If


    End Sub

    Public Function CheckResults(ByVal dActual As Double, ByVal dMinValue As Double, ByVal dMaxValue As Double, ByVal dMaxVolFlow As Double, ByVal nAlert As SilencersAlerts.eAlerts) As Boolean

        ' True only when Between reports dActual inside dMinValue…dMaxValue; whether the bounds
        ' count as inside is decided by that extension.
        If dActual.Between(dMinValue, dMaxValue) = False Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function SlotWidth(ByVal nThickness As Integer, ByVal nSplitters As Integer, ByVal nWidth As Integer) As Integer

        ' Width per splitter minus the splitter thickness: 1200 / 4 − 200 = 100. CInt rounds the
        ' Double quotient. Zero splitters make the quotient infinite, and CInt then throws
        ' OverflowException.
        Dim nRet = CInt((nWidth / nSplitters) - nThickness)

        ' Splitters thicker than their share of the width give 0 instead of a negative slot, for
        ' example 600 / 4 − 200 → 0.
        If nRet < 0 Then nRet = 0

        Return nRet

    End Function
End Module
