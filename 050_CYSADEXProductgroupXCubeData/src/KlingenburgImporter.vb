' Runs heat-recovery calculations for a rotary wheel and for a plate recuperator, and converts the
' results into the application's output objects. Both public functions pick the supply and extract
' air conditions for the requested season: winter by default, summer values, or the normed
' constants. The rotor path packs the inputs into a Double array, calls
' RotTrx.ROTOR_CALCULATION_EX and reads results back by fixed array index. The plate path fills a
' RekPlus.Recuperator, runs RekCalculator.process on it and reads the results from that same
' object. In both paths, error codes from the calculation either raise an
' XCubeCalculatorException, or are traced and may be attached to the result as a Message.
Imports System.Runtime.InteropServices
Imports RekPlus

''' <summary>
''' Has no fields. Each call allocates its own buffers, so calls share no state with each other.
''' </summary>
Public Class KlingenburgImporter

    ''' <summary>
    ''' Forwards to RotTrx. Arrays are reference types, so the callee can fill outputData in place,
    ''' and key is passed ByRef so the callee can write text back into the caller's string.
    ''' </summary>
    Private Shared Sub ROTOR_CALCULATION_EX(ByVal inputData As Double(), ByVal outputData As Double(), <MarshalAs(UnmanagedType.VBByRefStr)> ByRef key As String)
        RotTrx.ROTOR_CALCULATION_EX(inputData, outputData, key)
    End Sub

    <DllImport("rekPlus.dll", EntryPoint:="process", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Sub process(ByVal Input As Recuperator)
    End Sub

    ''' <summary>
    ''' Builds a 12-slot input array, runs the rotor calculation and inspects the status code in
    ''' output slot 0. It either throws or maps output slots 12 to 43 into a KlingenburgRotorOut.
    ''' Input slot 11 is never assigned and stays 0.
    ''' </summary>
    Public Function CalculateRotorExtended(ByVal klingenburgin As KlingenburgRotorIn) As KlingenburgRotorOut

        Dim klingenburgout As KlingenburgRotorOut = Nothing
        ' Holds 44 slots (0 to 43). Slot 0 carries the status code and slots 12 to 43 carry the
        ' calculated values mapped below.
        Dim recRotorOut(43) As Double
        ' Starts as an 11-character buffer so the native side has room to write into it. Whatever
        ' text is left in it after the call becomes TypeKey.
        Dim recRotorMessage As String = Space(11)
        Dim typeKey As String = String.Empty

        'Array von Input-Werten ( Übergabe von Einheikten!!)
        Dim recRotorIn(11) As Double

        ' Winter values are the defaults. They stay in use for any Season that is neither Summer
        ' nor Normed.
        Dim reltHFlolwinter As Double = klingenburgin.SupplyAirData.RelativeHumidityWinter
        Dim reltHAluftWinter As Double = klingenburgin.ExtractAirData.RelativeHumidityWinter
        Dim tempZuluftWinter As Double = klingenburgin.SupplyAirData.TemperatureWinter
        Dim tempAbluftWinter As Double = klingenburgin.ExtractAirData.TemperatureWinter

        If klingenburgin.Season = Season.Summer Then

            reltHFlolwinter = klingenburgin.SupplyAirData.RelativeHumiditySummer
            reltHAluftWinter = klingenburgin.ExtractAirData.RelativeHumiditySummer
            tempZuluftWinter = klingenburgin.SupplyAirData.TemperatureSummer
            tempAbluftWinter = klingenburgin.ExtractAirData.TemperatureSummer

        End If

        ' Normed replaces all four air conditions with fixed constants and ignores both air data
        ' objects.
        If klingenburgin.Season = Season.Normed Then

            reltHFlolwinter = XCubeConstants.NormedRelativeHumiditySupply
            reltHAluftWinter = XCubeConstants.NormedRelativeHumidityExtract
            tempZuluftWinter = XCubeConstants.NormedTemperatureSupply
            tempAbluftWinter = XCubeConstants.NormedTemperatureExtract

        End If


        Trace.WriteLine($"    Klingenburg-DLL-Rotor mit Eingabe: {klingenburgin}")

        recRotorIn(0) = klingenburgin.AirPressure                             ' Luftdruck [mbar]
        recRotorIn(10) = klingenburgin.WheelDiameter                          ' Rotor Durchmesser [mm]

        recRotorIn(6) = reltHAluftWinter                           ' Abluft rel. Feuchte [%]
        recRotorIn(3) = reltHFlolwinter                           ' Zuluft rel. Feuchte [%]
        ' The volume flow is scaled by 3.6 before the call. For example, a Volumeflow of 1000 is
        ' passed as 3600, and the Betriebsvolumen outputs are divided by 3.6 to undo this.
        recRotorIn(4) = klingenburgin.ExtractAirData.Volumeflow * 3.6        ' Abluft Luftmenge [kg/s] => [m³/h]
        recRotorIn(1) = klingenburgin.SupplyAirData.Volumeflow * 3.6          ' Zuluft Luftmenge [kg/s] => [m³/h]
        recRotorIn(5) = tempAbluftWinter                          ' Abluft Temp. [°C]
        recRotorIn(2) = tempZuluftWinter                           ' Zuluft Temp. [°C]

        recRotorIn(8) = klingenburgin.FoilThickness                           ' Folienstärke
        recRotorIn(7) = klingenburgin.StorageType                             ' Lagerung 
        recRotorIn(9) = klingenburgin.ShaftHeight                             ' Verlängert Welle

        ' Must run after every input slot is set. The results arrive in recRotorOut and
        ' recRotorMessage.
        ROTOR_CALCULATION_EX(recRotorIn, recRotorOut, recRotorMessage)

        typeKey = recRotorMessage

        ' Ausgabe des Sollen Luftzustand
        If recRotorOut.GetLength(0) <> 0 Then

            Dim errorFormat As String = "Klingenburg-Kalkulation konnte nicht durchgeführt werden. Grund: {0}"

            Dim exceptionMessage As String = String.Empty
            Dim errorMessageFromDll As String = String.Empty
            Dim mustThrowException As Boolean = False
            Dim isProctected As Boolean = False


            ' The status is a Double compared against whole-number cases. Any value not listed,
            ' including a fractional one, falls to Case Else and throws.
            Select Case recRotorOut(0)
                Case 0
                ' Invalid input codes do not throw. The calculation continues, and the hint text
                ' is attached to the result as Message.
                Case 1, 2, 3, 4, 8
                    errorMessageFromDll = String.Format("{0}; Code:{1}", "Luftdruck(1) oder Luftvolumen(2) oder Temperatur(3) oder rel. Feuchte(4) oder Anströmgeschwindigkeit(8) ist ungültig", recRotorOut(0))
                    isProctected = True
                    exceptionMessage = "Bitte prüfen Sie Ihre Eingabewerte!"

                ' License and configuration codes always abort the calculation.
                Case -2, -1, 5, 6, 7, 15
                    errorMessageFromDll = String.Format("{0}; Code:{1}", "Lizenzdauer überschritten(-1;-2) oder Rotortyp(5) oder Rotorducrchmesser(6) oder Luftmengenverhältnis(7) oder auf Anfrage(15) ist ungültig", recRotorOut(0))
                    mustThrowException = True

                Case 12
                    exceptionMessage = "Druckverlust ist zu hoch"
                    errorMessageFromDll = exceptionMessage

                    ' Slot 27 is the supply-side pressure drop at density 1.2, mapped further
                    ' down. For example, 360 aborts, while 300 continues with only a trace entry
                    ' and no Message, because isProctected stays False.
                    If recRotorOut(27) > 350 Then
                        mustThrowException = True
                    End If

                ' Freezing risk is traced but never attached to the result, since isProctected is
                ' False.
                Case 50
                    exceptionMessage = "Einfriergefahr"
                    errorMessageFromDll = exceptionMessage


                    isProctected = False


                Case 100
                    exceptionMessage = "unbekannter Fehler"
                    errorMessageFromDll = exceptionMessage
                    mustThrowException = True

                Case Else
                    exceptionMessage = "unbekannt"
                    errorMessageFromDll = exceptionMessage
                    mustThrowException = True

            End Select


            ' Throwing here skips building any output object. Non-fatal messages are traced, and
            ' the results are still mapped.
            If mustThrowException Then
                Throw New XCubeCalculatorException(XCubeExceptionType.KlingenburgRotorException, String.Format(errorFormat, errorMessageFromDll))

            ElseIf Not String.IsNullOrEmpty(errorMessageFromDll) Then
                Trace.WriteLine($"    Fehler aus DLL: {Environment.NewLine}     {errorMessageFromDll}")

            End If


            klingenburgout = New KlingenburgRotorOut()

            ' Only the invalid-input codes set isProctected, so they are the only codes that leave
            ' Message on the result.
            If isProctected Then
                klingenburgout.Message = exceptionMessage
            End If

            klingenburgout.AbsoluteFeuchteAbluftAustritt = recRotorOut(33)
            klingenburgout.AbsoluteFeuchteAbluftEintritt = recRotorOut(29)
            klingenburgout.AbsoluteFeuchteZuluftAustritt = recRotorOut(17)
            klingenburgout.AbsoluteFeuchteZuluftEintritt = recRotorOut(13)


            klingenburgout.AnstroemgeschwindigkeitAbluft = recRotorOut(41)
            klingenburgout.AnstroemgeschwindigkeitZuluft = recRotorOut(25)
            klingenburgout.BeEntfeuchtungAbluft = recRotorOut(39)
            klingenburgout.BeEntfeuchtungZuluft = recRotorOut(23)

            ' Divides by 3.6 to reverse the input scaling. For example, 3600 from the calculation
            ' becomes 1000.
            klingenburgout.BetriebsvolumenAbluftAustritt = recRotorOut(30) / 3.6
            klingenburgout.BetriebsvolumenAbluftEintritt = recRotorOut(28) / 3.6
            klingenburgout.BetriebsvolumenZuluftAustritt = recRotorOut(14) / 3.6
            klingenburgout.BetriebsvolumenZuluftEintritt = recRotorOut(12) / 3.6


            klingenburgout.DruckverlustAbluftBetriebszustand = recRotorOut(42)
            klingenburgout.DruckverlustAbluftDichte1Komma2 = recRotorOut(43)

            klingenburgout.DruckverlustZuluftBetriebszustand = recRotorOut(26)
            klingenburgout.DruckverlustZuluftDichte1Komma2 = recRotorOut(27)

            klingenburgout.KondensatmengeAufDerAbluftseite = recRotorOut(40)
            klingenburgout.KondensatmengeAufDerZuluftseite = recRotorOut(24)

            klingenburgout.RelativeFeuchteAbluftAustritt = recRotorOut(32)
            klingenburgout.RelativeFeuchteZuluftAustritt = recRotorOut(16)

            klingenburgout.RueckfeuchtezahlAbluft = recRotorOut(35)
            klingenburgout.RueckfeuchtezahlZuluft = recRotorOut(19)

            klingenburgout.RueckwaermzahlAbluft = recRotorOut(34)
            klingenburgout.RueckwaermzahlZuluft = recRotorOut(18)

            klingenburgout.TemperaturAbluftAustritt = recRotorOut(31)
            klingenburgout.TemperaturZuluftAustritt = recRotorOut(15)

            klingenburgout.WaermeleistungGesamtAbluft = recRotorOut(38)
            klingenburgout.WaermeleistungGesamtZuluft = recRotorOut(22)

            klingenburgout.WaermeleistungLatentAbluft = recRotorOut(37)
            klingenburgout.WaermeleistungLatentZuluft = recRotorOut(21)

            klingenburgout.WaermeleistungSensibelAbluft = recRotorOut(36)
            klingenburgout.WaermeleistungSensibelZuluft = recRotorOut(20)


            ' Stores the text that the calculation left in the ByRef message buffer.
            klingenburgout.TypeKey = typeKey

        End If
        Return klingenburgout

    End Function

    ''' <summary>
    ''' Fills a RekPlus.Recuperator, lets RekCalculator process it, and walks its errors list. It
    ''' may throw on the first fatal error, then copies the results into a KlingenburgPlateOut. Two
    ''' dry heat outputs are computed here rather than read from the library.
    ''' </summary>
    Public Function CalculatePlateExtended(ByVal klingenburgin As KlingenburgPlateIn) As KlingenburgPlateOut

        Dim klingenburgout As KlingenburgPlateOut = Nothing
        Dim recPlateOut(39) As Double

        'Array von Input-Werten ( Übergabe von Einheiten!!)
        Dim recPlateIn(11) As Double

        Dim relHZuluftWinter As Double = klingenburgin.SupplyAirData.RelativeHumidityWinter
        Dim relHAbluftWinter As Double = klingenburgin.ExtractAirData.RelativeHumidityWinter
        Dim tempZuluftWinter As Double = klingenburgin.SupplyAirData.TemperatureWinter
        Dim tempAbluftWinter As Double = klingenburgin.ExtractAirData.TemperatureWinter

        If klingenburgin.Season = Season.Summer Then

            relHZuluftWinter = klingenburgin.SupplyAirData.RelativeHumiditySummer
            relHAbluftWinter = klingenburgin.ExtractAirData.RelativeHumiditySummer
            tempZuluftWinter = klingenburgin.SupplyAirData.TemperatureSummer
            tempAbluftWinter = klingenburgin.ExtractAirData.TemperatureSummer

        End If

        If klingenburgin.Season = Season.Normed Then

            relHZuluftWinter = XCubeConstants.NormedRelativeHumiditySupply
            relHAbluftWinter = XCubeConstants.NormedRelativeHumidityExtract
            tempZuluftWinter = XCubeConstants.NormedTemperatureSupply
            tempAbluftWinter = XCubeConstants.NormedTemperatureExtract

        End If

        Trace.WriteLine($"   Klingenburg-DLL-Platte mit Eingabe: {klingenburgin}")

        recPlateIn(0) = klingenburgin.AirPressure                             ' Luftdruck [mbar]
        recPlateIn(6) = relHAbluftWinter                           ' Abluft rel. Feuchte [%]
        recPlateIn(3) = relHZuluftWinter                          ' Zuluft rel. Feuchte [%]
        recPlateIn(4) = klingenburgin.ExtractAirData.Volumeflow * 3.6        ' Abluft Luftmenge [kg/s] => [m³/h]
        recPlateIn(1) = klingenburgin.SupplyAirData.Volumeflow * 3.6          ' Zuluft Luftmenge [kg/s] => [m³/h]
        recPlateIn(5) = tempAbluftWinter                          ' Abluft Temp. [°C]
        recPlateIn(2) = tempZuluftWinter                          ' Zuluft Temp. [°C]
        recPlateIn(7) = klingenburgin.GSType                      ' Gehäuse Size Typ (1)
        recPlateIn(8) = klingenburgin.Paketwidth                  ' Paket Breite (2100mm)

        ' machine for calculation
        Dim recuperatorType As Integer

        ' A GSType of 80 selects recuperator type 7. Every other GSType value, including 0,
        ' selects type 8.
        If klingenburgin.GSType = 80 Then
            recuperatorType = 7
        Else
            recuperatorType = 8
        End If


        ' The same object serves as input and output. After process runs, its result fields and
        ' its errors list are read back.
        Dim recPlateIn_new As New RekPlus.Recuperator

        recPlateIn_new.type = recuperatorType
        recPlateIn_new.stdAirVolume_supplyIn = klingenburgin.SupplyAirData.Volumeflow * 3.6        ' Zuluft Luftmenge [kg/s] => [m³/h]
        recPlateIn_new.packageWidth = klingenburgin.Paketwidth                    '   Paket Breite 
        recPlateIn_new.temperature_supplyIn = tempZuluftWinter
        recPlateIn_new.relHumidity_supplyIn = relHZuluftWinter                          ' Zuluft rel. Feuchte [%]
        recPlateIn_new.stdAirVolume_exhaustIn = klingenburgin.ExtractAirData.Volumeflow * 3.6        ' Abluft Luftmenge [kg/s] => [m³/h]
        recPlateIn_new.temperature_exhaustIn = tempAbluftWinter                          ' Abluft Temp. [°C]
        recPlateIn_new.relHumidity_exhaustIn = relHAbluftWinter                          ' Abluft rel. Feuchte [%]
        ' Altitude is fixed at 0, whatever AirPressure holds.
        recPlateIn_new.altitude = 0

        ' Single New RekuperatorCalculation
        Dim calc As New RekCalculator

        ' The calculation must run before the errors loop and the result mapping below, because
        ' both read fields that this call populates.
        calc.process(recPlateIn_new)

        ' Ausgabe des Sollen Luftzustand
        Dim errorFormat As String = "Recutech-Berechnung konnte nicht durchgeführt werden. Grund: {0}"

        Dim exceptionMessage As String = String.Empty
        Dim errorMessageFromDll As String = String.Empty
        Dim mustThrowException As Boolean = False
        Dim isProctected As Boolean = False

        Dim messageCollection As New Dictionary(Of Integer, String)

        For Each currentError As RekPlus.Message In recPlateIn_new.errors
            ' Dictionary.Add throws an ArgumentException if two errors share the same id.
            messageCollection.Add(CInt(currentError.id), currentError.content)

            ' The message state is overwritten per error, so the last matching error decides
            ' Message. For example, id 1 followed by id 2 leaves isProctected False, and no
            ' Message is set.
            Select Case currentError.id
                Case 1
                    exceptionMessage = String.Format("Please be aware: {0}", currentError.content)
                    errorMessageFromDll = String.Format("Please be aware: {0}", currentError.content)
                    isProctected = True

                Case 2
                    exceptionMessage = String.Format("Please check: {0}", currentError.content)
                    errorMessageFromDll = String.Format("Please check: {0}", currentError.content)
                    isProctected = False

                Case 20, 21

                    ' Abluft oder Zuluft Eingabewerten
                    '    Luftmenge
                    '    Temperatur
                    '    relative Luftfeuchte < 5% WS
                    '    Gehäusebreite
                    '    Hersteller KLa oder RT
                    exceptionMessage = String.Format("Please check: {0}", currentError.content)

                    isProctected = True

                ' Result-range warnings. The calculation continues, and the "check input value"
                ' text becomes Message.
                Case 4, 5, 6, 12, 14, 17, 19
                    ' 4. Error: (Inputdata error)		
                    ' Beim berechnungsErgebniss Abluft oder Zuluft 
                    '           rel. Luftfeuchte > 100% 
                    '           Druckverlust > 400Pa 
                    '           Anströmgeschwindigkeit > 4.50 m/s
                    '           Rückwärmzahl > 1.10   
                    ' 12. Error: (Input error)			
                    ' Beim berechnungsErgebniss Abluft oder Zuluft die Drallzahl > 4987 
                    ' 14. Error: (Inputdata error)		
                    ' Beim berechnungsErgebniss Abluft oder Zuluft die Wärmeleistung > 250kW  
                    ' 17. Error: (Inputdata error)		
                    ' Aussentemperatur unterschritt untere Temperaturgrenze (40 °C) 
                    ' 19. Error: (Inputdata error)		
                    ' Minimale Kondensationsmenge > 25g/kg oder Wärmeleistung > 250kW

                    errorMessageFromDll = String.Format("ID:{0}; {1}", currentError.id, currentError.content)
                    exceptionMessage = String.Format("Please check input value: {0}", currentError.content)
                    isProctected = True


                ' These ids are fatal. The throw inside the loop stops processing of any later
                ' errors.
                Case 3, 8, 9, 11
                    errorMessageFromDll = String.Format("ID:{0}; {1}", currentError.id, currentError.content)
                    mustThrowException = True

                ' Id 7 is only traced. It does not change Message or isProctected.
                Case 7
                    errorMessageFromDll = String.Format("ID:{0}; {1}", currentError.id, currentError.content)


            End Select

            ' Checked after each error rather than after the whole loop, so the first fatal id
            ' aborts immediately.
            If mustThrowException Then
                Throw New XCubeCalculatorException(XCubeExceptionType.KlingenburgPlateException, String.Format(errorFormat, errorMessageFromDll))

            ElseIf Not String.IsNullOrEmpty(errorMessageFromDll) Then
                Trace.WriteLine($"    Fehler aus DLL: {Environment.NewLine}     {errorMessageFromDll}")

            End If

        Next

        klingenburgout = New KlingenburgPlateOut()

        ' Reflects the last error that set isProctected. If no error set it, Message keeps
        ' whatever KlingenburgPlateOut sets by default.
        If isProctected Then
            klingenburgout.Message = exceptionMessage
        End If


        klingenburgout.BetriebsvolumenZuluftEintritt = recPlateIn_new.airVolume_supplyIn                         ' #1
        klingenburgout.AbsoluteFeuchteZuluftEintritt = recPlateIn_new.absHumidity_supplyIn                       ' #5

        klingenburgout.BetriebsvolumenZuluftAustritt = recPlateIn_new.airVolume_supplyOut
        klingenburgout.TemperaturZuluftAustritt = recPlateIn_new.temperature_supplyOut                           ' #6
        klingenburgout.RelativeFeuchteZuluftAustritt = recPlateIn_new.relHumidity_supplyOut                      ' #8

        klingenburgout.AbsoluteFeuchteZuluftAustritt = recPlateIn_new.absHumidity_supplyOut
        klingenburgout.AustauschgradTrockenZuluft = recPlateIn_new.exchangeEfficiencyDry_supply
        klingenburgout.AustauschgradKondensationZuluft = recPlateIn_new.exchangeEfficiencyWet_supply

        ' Computed locally from the supply volume and temperature change. For example,
        ' airVolume_supplyIn 3600 with a rise from 0 to 10 gives 1.2 × 1 × 1.004 × 10 = 12.048.
        klingenburgout.WaermeleistungTrockenZuluft = 1.2 * recPlateIn_new.airVolume_supplyIn / 3600 * 1.004 * (recPlateIn_new.temperature_supplyOut - recPlateIn_new.temperature_supplyIn)
        klingenburgout.WaermeleistungKondensationZuluft = recPlateIn_new.heatRecoveryWet_supply

        klingenburgout.KondensatmengeZuluftseite = recPlateIn_new.condensation_supplyOut_gkg
        klingenburgout.AnstroemgeschwindigkeitZuluft = recPlateIn_new.faceAirVelocity_supplyOut
        klingenburgout.DruckverlustZuluftBetriebszustand = recPlateIn_new.pressureDrop_supplyOut
        klingenburgout.DruckverlustZuluftStandardDichte = recPlateIn_new.st_pressureDrop_supplyOut

        klingenburgout.BetriebsvolumenAbluftEintritt = recPlateIn_new.airVolume_exhaustIn
        klingenburgout.AbsoluteFeuchteAbluftEintritt = recPlateIn_new.absHumidity_exhaustIn


        klingenburgout.BetriebsvolumenAbluftAustritt = recPlateIn_new.airVolume_exhaustOut
        klingenburgout.TemperaturAbluftAustritt = recPlateIn_new.temperature_exhaustOut
        klingenburgout.RelativeFeuchteAbluftAustritt = recPlateIn_new.relHumidity_exhaustOut

        klingenburgout.AbsoluteFeuchteAbluftAustritt = recPlateIn_new.absHumidity_exhaustOut
        klingenburgout.AustauschgradTrockenAbluft = recPlateIn_new.exchangeEfficiencyDry_exhaust
        klingenburgout.AustauschgradKondensationAbluft = recPlateIn_new.exchangeEfficiencyWet_exhaust

        ' Uses outlet minus inlet, so cooling the extract air gives a negative value. For example,
        ' 7200 cooled from 20 to 5 gives 1.2 × 2 × 1.004 × (−15) = −36.144.
        klingenburgout.WaermeleistungTrockenAbluft = 1.2 * recPlateIn_new.airVolume_exhaustIn / 3600 * 1.004 * (recPlateIn_new.temperature_exhaustOut - recPlateIn_new.temperature_exhaustIn)
        klingenburgout.WaermeleistungKondensationAbluft = recPlateIn_new.heatRecoveryWet_exhaust

        klingenburgout.KondensatmengeAbluftseite = recPlateIn_new.condensation_exhaustOut_gkg
        klingenburgout.AnstroemgeschwindigkeitAbluft = recPlateIn_new.faceAirVelocity_exhaustOut
        klingenburgout.DruckverlustAbluftBetriebszustand = recPlateIn_new.pressureDrop_exhaustOut
        klingenburgout.DruckverlustAbluftStandardDichte = recPlateIn_new.st_pressureDrop_exhaustOut

        ' The weight is copied straight from the recuperator result, with no unit scaling.
        klingenburgout.Gewicht = recPlateIn_new.weight                                       ' #17


        Return klingenburgout

    End Function

End Class
