' Sizes one supply or extract fan of a unit. Calculate adds up the pressure the air path needs,
' passes it with the flow to an external fan importer, and turns the returned operating point into
' a FanOut. The constructor fixes the fan product, its air direction, the filter used for the
' internal loss and the unit size, and the private helpers read these fields rather than taking
' them as arguments. The shaft power from the importer is scaled by a size-dependent factor and
' written back before the P class and the SFP value are derived from it. Flows arrive in l/s and
' are multiplied by 3.6 wherever m³/h is needed.
Imports CYSADEX.Core.Extensions
Imports DorsaTor
Imports Tools

''' <summary>
''' Klasse mit den Daten für die XCube-Kalkulation
''' </summary>
Public Class Fan

    ''' <summary>
    ''' Set once through InitData and exposed read-only; Calculate and its helpers branch on these
    ''' values rather than on anything in FanIn.
    ''' </summary>
    Private _product As FanProduct
    Private _volumeFlowDirection As VolumeflowDirection
    Private _filterForPressureLost As FilterProduct
    Private _buildInXCube As XCubeType

    Public ReadOnly Property Product As FanProduct
        Get
            Return _product
        End Get
    End Property

    Public ReadOnly Property VolumeFlowDirection As VolumeflowDirection
        Get
            Return _volumeFlowDirection
        End Get
    End Property

    Public ReadOnly Property FilterForPressureLost As FilterProduct
        Get
            Return _filterForPressureLost
        End Get
    End Property

    'hier wird die Einbaugröße gespeichert
    Public ReadOnly Property BuildInXCube As XCubeType
        Get
            Return _buildInXCube
        End Get
    End Property

    Property DefaultPower As Integer
    Property DefaultVoltage As String
    Property DefaultAmpere As Double

    Public Sub New(fanproduct As FanProduct, volumeflowdirection As VolumeflowDirection, filterforpressurelost As FilterProduct, buildinxcube As XCubeType)
        InitData(fanproduct, volumeflowdirection, filterforpressurelost, buildinxcube)
    End Sub

    Private Sub InitData(fanproduct As FanProduct, volumeflowdirection As VolumeflowDirection, filterforpressurelost As FilterProduct, buildinxcube As XCubeType)
        _product = fanproduct
        _volumeFlowDirection = volumeflowdirection
        _filterForPressureLost = filterforpressurelost
        _buildInXCube = buildinxcube
    End Sub

    ''' <summary>
    ''' Sums the pressure this fan's air stream needs, gets the operating point from the Cybetec
    ''' library, corrects the shaft power by unit size, and derives the P class and SFP value
    ''' from the corrected power.
    ''' </summary>
    Public Function Calculate(faninput As FanIn) As FanOut
        ' Only the Supply and Extract branches below assign the pressure and flow locals, so for
        ' any other direction they stay 0 when passed on.
        Dim GlobalPressureLost As Double
        Dim HygienicPressureLost As Double
        Dim RequestVolumeflow = 0.0
        Dim pressureLostKind = faninput.KindOfPressureLost
        Dim InternalPressureLost = 0.0
        'Input-Parameter für Calc erstellen
        Dim inputParams = New FanInput
        inputParams.AirDensity = XCubeConstants.AirDensity
        inputParams.ArticleNumber = CInt(Product)
        'Fan-Criteria-Calculation Parameter zusammenstellen
        Dim calcParam = New CriteriaCalculation()
        calcParam.Density = XCubeConstants.AirDensity
        calcParam.IdFans = CInt(Product) '-- Cybetec-Ventilatornummer
        'Diese Fans-Collection wird durch Cybetec-Dll aufgefüllt
        Dim cybetecFans = New CybetecFanImporter()
        Dim resultsFromCybetec As ResultFan
        Dim fanReply As FanResult
        Dim shaftPower As Double
        Dim fanPClass As PClass
        Dim fanSFPValue As Double
        Dim fanOutput As FanOut

        If VolumeFlowDirection = VolumeflowDirection.Supply Then
            'Berechnung des voraussichtlich benötigten Druckaufbaus des Lüfters:
            Dim XCubeSupplyExternalPressureDrop = faninput.XCubeData.SupplyAirData.ExternalPressureDrop
            RequestVolumeflow = faninput.XCubeData.SupplyAirData.Volumeflow
            ' The internal loss depends on the requested flow and on whether FanIn asks for the
            ' starting-point or the working-point value; the same value is reported back later as
            ' PressureLossStartOrWorkingPoint.
            InternalPressureLost = GetInternalPressureLost(RequestVolumeflow, pressureLostKind)
            HygienicPressureLost = InternalPressureLost + faninput.HeatRecoveryPressureDrop

            'Erhitzer-kann es zukünftig auch Kühler sein

            Dim ErhitzerPressureLostValue = 0.0
            'Erhitzer-Druckverlust nur bei Lufterhitzer-Auswahl kalkulieren
            If (faninput.XCubeData.PreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister) Then
                ErhitzerPressureLostValue = faninput.XCubeData.PreHeaterData.PressureDrop
            End If

            ' Supply pressure is external drop, internal loss plus heat recovery drop, preheater
            ' drop only when a preheat register is selected, heater/cooler drop and a fixed 5. For
            ' example, external 200 Pa, internal 90, heat recovery 60, no preheat register and
            ' heater/cooler 30 give 200 + 150 + 0 + 30 + 5 = 385 Pa.
            GlobalPressureLost = XCubeSupplyExternalPressureDrop + HygienicPressureLost + ErhitzerPressureLostValue + faninput.XCubeData.AirPressureDropDropHeaterCooler + 5

            'Ausgabe-Parameter bestimmen
            inputParams.TotalPressureDrop = GlobalPressureLost
            inputParams.Temperature = XCubeConstants.NormedTemperatureSupply
            inputParams.Volumeflow = faninput.XCubeData.SupplyAirData.Volumeflow

            calcParam.RequestPressure = GlobalPressureLost
            ' The importer gets the flow in m³/h (l/s × 3.6, so 1000 l/s becomes 3600 m³/h) and is
            ' asked for a static-pressure match at the summed pressure.
            calcParam.AirFlow = faninput.XCubeData.SupplyAirData.Volumeflow * 3.6
            calcParam.Frequency = "50-60"
            calcParam.StaticPressure = True
            calcParam.TotalPressure = False
            calcParam.IdFans = CInt(Product)
        End If

        If VolumeFlowDirection = VolumeflowDirection.Extract Then
            'Berechnung des voraussichtlich benötigten Druckaufbaus des Lüfters:
            Dim XCubeExtractExternalPressureDrop = faninput.XCubeData.ExtractAirData.ExternalPressureDrop
            RequestVolumeflow = faninput.XCubeData.ExtractAirData.Volumeflow
            InternalPressureLost = GetInternalPressureLost(RequestVolumeflow, pressureLostKind)
            HygienicPressureLost = InternalPressureLost + faninput.HeatRecoveryPressureDrop

            ' Extract pressure has no preheater or heater/cooler share. With external 200 Pa and
            ' the same 150 Pa of internal plus heat recovery loss, it comes to 355 Pa.
            GlobalPressureLost = XCubeExtractExternalPressureDrop + HygienicPressureLost + 5

            'Ausgabe-Parameter bestimmen
            inputParams.TotalPressureDrop = GlobalPressureLost
            inputParams.Temperature = XCubeConstants.NormedTemperatureExtract
            inputParams.Volumeflow = faninput.XCubeData.ExtractAirData.Volumeflow

            calcParam.RequestPressure = GlobalPressureLost
            calcParam.AirFlow = faninput.XCubeData.ExtractAirData.Volumeflow * 3.6
            calcParam.Frequency = "50-60"
            calcParam.StaticPressure = True
            calcParam.TotalPressure = False
            calcParam.IdFans = CInt(Product)

        End If

        ' The importer is called once, with whichever direction branch filled calcParam.
        resultsFromCybetec = cybetecFans.calculateFan(calcParam)

        'Zurückgegebene Fans-Result setzen
        fanReply = New FanResult()
        ' The FanResult created on the previous line is replaced by the one GetFanReply returns
        ' for this fan number and importer result.
        fanReply = FanResult.GetFanReply(calcParam.IdFans, resultsFromCybetec)

        'Berechnung Shaft-Power. Abweichung bei der Shaft-Power wird durch Faktor heraus-multipliziert
        shaftPower = CalculateShaftPower(fanReply.shaftPower, RequestVolumeflow)
        ' The value is written back before GetDIN13053_P reads fanReply.shaftPower and before
        ' FanOut is built from fanReply, so the class and the output see the corrected power
        ' rather than the raw importer value.
        fanReply.shaftPower = shaftPower

        'P-Klasse ermitteln
        fanPClass = GetDIN13053_P(GlobalPressureLost, RequestVolumeflow, fanReply.shaftPower)

        fanOutput = New FanOut(fanReply)
        fanOutput.PClass = fanPClass

        'SFP-Value ermitteln
        fanSFPValue = CalculateSFPValue(RequestVolumeflow, fanOutput.ShaftPower)

        fanOutput.SFPValue = fanSFPValue
        fanOutput.TotalPressureLost = GlobalPressureLost
        ' Holds only the internal filter loss from GetInternalPressureLost, not the total
        ' pressure.
        fanOutput.PressureLossStartOrWorkingPoint = InternalPressureLost
        fanOutput.FanSpeed = fanReply.fanSpeed
        fanOutput.PressureIncrease = fanReply.totalPressureIncrease
        fanOutput.TotalEfficiency = fanReply.totalEfficiency

        'Ausgabe-Parameter bestimmen
        Return fanOutput

    End Function

    ''' <summary>
    ''' Turns the requested flow into a filter pressure loss with a power law. The flow is rescaled
    ''' by 4250 divided by the factor of the configured filter, converted to m³/h, raised to
    ''' 1.48874317 and multiplied by 0.00044019.
    ''' </summary>
    Private Function GetInternalPressureLost(volumeflow As Double, kindofpressurelost As KindOfPressureLost) As Double

        'mit Volumenwert 4250 l/s berechnet, da ist der fakeVal y=1 auch für alle Filter abgesprochen
        Dim fakeVal = 0.0

        Select Case FilterForPressureLost
            Case FilterProduct.F16
                fakeVal = 2925
            Case FilterProduct.F17
                fakeVal = 2125
            Case FilterProduct.F18
                fakeVal = 3540
            Case FilterProduct.F19
                fakeVal = 8500
            Case FilterProduct.F23
                fakeVal = 4250
            Case FilterProduct.F24
                fakeVal = 7080
            Case FilterProduct.F19MinusF17
                fakeVal = 6375
        End Select

        Trace.WriteLine($"  Interner Druckverlust mit Eingabe: V= {volumeflow} l/s; Faktor= {fakeVal}")

        Dim volumeInLiterSeconds As Double = 0

        ' With F23 (factor 4250) at 1000 l/s: 1 × 1000 × 3.6 = 3600, 3600^1.48874317 ≈ 196980, and
        ' × 0.00044019 ≈ 86.7 Pa starting loss. A smaller factor such as F16 (2925) scales the
        ' flow up by about 1.45 and so raises the loss.
        volumeInLiterSeconds = 4250 / fakeVal * volumeflow * 3.6
        volumeInLiterSeconds = volumeInLiterSeconds ^ 1.48874317
        volumeInLiterSeconds = 0.00044019 * (volumeInLiterSeconds)


        ' The working-point loss is the mean of the computed starting loss and
        ' XCubeConstants.PressureLostAtEndpoint.
        Dim pressurelostatworkingpoint = (volumeInLiterSeconds + XCubeConstants.PressureLostAtEndpoint) / 2

        Trace.WriteLine($"  Anfangsdruckverlust= {volumeInLiterSeconds}; Betriebspunkt= {pressurelostatworkingpoint};")

        ' Only StartingPoint returns the raw loss; every other KindOfPressureLost value gets the
        ' working-point mean.
        If kindofpressurelost = KindOfPressureLost.StartingPoint Then
            Return volumeInLiterSeconds
        Else
            Return pressurelostatworkingpoint
        End If

    End Function

    ''' <summary>
    ''' Gibt den SFP-Wert für die ÜH-Klasse und den, ggf um Additiv-Zusatzerweiterten Watt-Wert der Luftfördereinheit zurück
    ''' </summary>
    ''' <param name="h"></param>
    ''' <param name="fanpower"></param>
    ''' <returns></returns>
    Public Shared Function GetSFP(h As HClass, fanpower As Double) As SFPClass
        'Lang-Formel nach Parameterliste: SFP1 -> J; SFP2 -> K; SFP3 -> L; SFP4 -> M; SFP5 -> N; SFP6 -> O; SFP7 -> P

        Dim sfpval = 0.0
        ' These are the upper limits of SFP1 to SFP6, and each lower limit is inclusive. Exactly
        ' 750 therefore falls into SFP3, and anything at or above the last limit falls into SFP7.
        Dim sfpArray = New Double() {500, 750, 1250, 2000, 3000, 4500}

        ' Zusatz-Aufschlag bei H-Klasse H1-H2
        If h = HClass.H1 OrElse h = HClass.H2 Then
            sfpval = XCubeConstants.SfpAddOnValue
        End If

        Trace.WriteLine($"  SFP-Klasse mit Eingabe: FanPower= {fanpower} ; Aufschlag= {sfpval}")

        ' The same add-on raises every limit, so for H1 and H2 the whole scale shifts up by
        ' XCubeConstants.SfpAddOnValue. Other H classes keep the plain limits, where a fan power
        ' of 1000 gives SFP3.
        For i = 0 To sfpArray.Count - 1
            sfpArray(i) += sfpval
        Next

        If fanpower < sfpArray(0) Then
            Return SFPClass.SFP1
        ElseIf sfpArray(0) <= fanpower AndAlso fanpower < sfpArray(1) Then
            Return SFPClass.SFP2
        ElseIf sfpArray(1) <= fanpower AndAlso fanpower < sfpArray(2) Then
            Return SFPClass.SFP3
        ElseIf sfpArray(2) <= fanpower AndAlso fanpower < sfpArray(3) Then
            Return SFPClass.SFP4
        ElseIf sfpArray(3) <= fanpower AndAlso fanpower < sfpArray(4) Then
            Return SFPClass.SFP5
        ElseIf sfpArray(4) <= fanpower AndAlso fanpower < sfpArray(5) Then
            Return SFPClass.SFP6
        Else
            Return SFPClass.SFP7
        End If
    End Function
    ''' <summary>
    ''' Gibt die P-Klasse für die Luftfördereinheit zurück
    ''' </summary>
    ''' <param name="pressureLoss"></param>
    ''' <param name="volumeflow"></param>
    ''' <returns></returns>
    Private Function GetDIN13053_P(pressureLoss As Double, volumeflow As Double, fanpower As Double) As PClass
        Dim volumeflowm3h = volumeflow * 3.6
        Dim pmrefvalue = GetPmRefValue(pressureLoss, volumeflowm3h)

        Trace.WriteLine($"  P-Klasse mit Eingabe: V= {volumeflowm3h} m3/h ; Ref-Wert= {pmrefvalue}")

        ' The fan power is compared with fractions of the reference: up to 85 % is P1, then 90,
        ' 95, 100, 106 and 112 % bound P2 to P6, each bound inclusive, and anything above is P7.
        ' For example, 450 Pa at 920 l/s gives a reference of 1.0, so a power of 0.88 lands in P2.
        If fanpower <= pmrefvalue * 0.85 Then
            Return PClass.P1
        ElseIf fanpower <= pmrefvalue * 0.9 Then
            Return PClass.P2
        ElseIf fanpower <= pmrefvalue * 0.95 Then
            Return PClass.P3
        ElseIf fanpower <= pmrefvalue Then
            Return PClass.P4
        ElseIf fanpower <= pmrefvalue * 1.06 Then
            Return PClass.P5
        ElseIf fanpower <= pmrefvalue * 1.12 Then
            Return PClass.P6
        Else
            Return PClass.P7
        End If

    End Function

    ''' <summary>
    ''' The caller's m³/h value is divided by 3600 to get m³/s: 920 l/s becomes 3312 m³/h and then
    ''' 0.92 m³/s, and (450/450)^0.925 × (0.92 + 0.08)^0.95 = 1.0.
    ''' </summary>
    Private Function GetPmRefValue(pressureLoss As Double, volumeflowm3h As Double) As Double
        'Ref-Value siehe Para-Liste Zeile 44
        'Berechnung (x) mit Volumenstrom "m3/h" (y)
        'Formel: = (pressureLoss/450)^0,925 * (y/3600 + 0,08)^0,95

        Dim volumeFlowm3sec = volumeflowm3h / 3600

        ' DIN 13053
        Dim pmRefValue As Double = (pressureLoss / 450) ^ 0.925 * (volumeFlowm3sec + 0.08) ^ 0.95

        Trace.WriteLine($"  P-Klasse Ref-Wert mit Eingabe: V= {volumeFlowm3sec} m3/s ; Druckverlust= {pressureLoss}")

        Return pmRefValue
    End Function

    ''' <summary>
    ''' Berechnung Shaft-Power. Abweichung bei der Shaft-Power wird durch Faktor heraus-multipliziert
    ''' </summary>
    ''' <param name="shaftPower"></param>
    ''' <param name="volumeflow"></param>
    ''' <returns></returns>
    Private Function CalculateShaftPower(shaftPower As Double, volumeflow As Double) As Double
        'y=3600x --> Volumeflow in m3h
        'a*sqrt(y)+y hoch a
        'umrechnen auf y nach shaftpower(2xBerechnung)
        Dim correctedfactor As Double
        ' The factor grows with the square root of the flow in m³/h, with slope and offset chosen
        ' per unit size. For P1230 at 1000 l/s, √3600 = 60 and 0.009415 × 60 + 0.798628 ≈ 1.3635,
        ' so an importer power of 2.0 becomes about 2.73.
        Dim volumeflowm3h = volumeflow * 3.6

        'Bestimmung Korrekturfaktor
        Select Case BuildInXCube
            Case XCubeType.P1230
                correctedfactor = 0.009415 * System.Math.Sqrt(volumeflowm3h) + 0.798628
            Case XCubeType.R1300
                correctedfactor = 0.01344 * System.Math.Sqrt(volumeflowm3h) + 0.625164
            Case XCubeType.P1800
                correctedfactor = 0.007 * System.Math.Sqrt(volumeflowm3h) + 0.73695
            Case XCubeType.R2000
                correctedfactor = 0.006001 * System.Math.Sqrt(volumeflowm3h) + 0.813776
            Case XCubeType.P2400
                correctedfactor = 0.002941 * System.Math.Sqrt(volumeflowm3h) + 0.913873
            Case XCubeType.R3000
                correctedfactor = 0.002574 * System.Math.Sqrt(volumeflowm3h) + 0.844675
            Case XCubeType.P3600
                correctedfactor = 0.003698 * System.Math.Sqrt(volumeflowm3h) + 0.905
            Case XCubeType.R4200
                correctedfactor = 0.006001 * System.Math.Sqrt(volumeflowm3h) + 0.717301
            Case XCubeType.R5250
                correctedfactor = 0.006001 * System.Math.Sqrt(volumeflowm3h) + 0.634312
        End Select
        'Ausgabe-Parameter bestimmen
        Trace.WriteLine($"  Korrigiere Fan-Power mit Eingabe: V= {volumeflowm3h} m3/h ; FanPower= {shaftPower};Faktor= {correctedfactor}")

        Return correctedfactor * shaftPower
    End Function


    ''' <summary>
    ''' Berechnung des SFP-Value des Lüfters
    ''' </summary>
    ''' <param name="volumeflow"></param>
    ''' <param name="shaftpower"></param>
    ''' <returns></returns>
    Private Function CalculateSFPValue(volumeflow As Double, shaftpower As Double) As Double
        Dim sfpvalue As Double
        ' A zero flow yields 0 instead of dividing by zero. Otherwise the result is power ×
        ' 1,000,000 / flow in l/s, so 0.88 at 920 l/s gives about 956.5.
        If IsNothing(volumeflow) Or volumeflow.Equals(0) Then
            sfpvalue = 0
        Else
            sfpvalue = shaftpower * 1000 * 1000 / volumeflow
        End If

        Return sfpvalue

    End Function
End Class
