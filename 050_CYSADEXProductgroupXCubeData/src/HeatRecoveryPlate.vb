' Rates a plate heat exchanger by running the external plate calculation several times on variants
' of one HeatRecoveryIn and assembling a HeatRecoveryOut from the results. The variants cover
' summer, winter, a normalized winter case at 5 °C supply and 25 °C extract, humidity-free summer
' and winter cases, and a balanced normalized case that is recomputed only when supply and extract
' flows differ. The H class and the energy-efficiency value come from the balanced case, and the
' type key comes from the XCubeType passed to Calculate.
Imports CYSADEX.Core.Extensions

Public Class HeatRecoveryPlate
    Inherits HeatRecovery

    ''' <summary>
    ''' Both values are passed into every plate input that Calculate builds.
    ''' </summary>
    Public Property GSType As Double
    Public Property Paketwidth As Double

    Sub New(xcubetype As XCubeType, gstype As Double, paketwidth As Double)
        MyBase.New(xcubetype)
        Me.GSType = gstype
        Me.Paketwidth = paketwidth
    End Sub

    Public Overrides Function Calculate(heatrecoveryinput As HeatRecoveryIn, preHeaterData As XCubePreHeaterData, Optional xcubeType As XCubeType = XCubeType.None) As HeatRecoveryOut

        ' A Nothing input returns Nothing before any plate input is built or any calculation is
        ' run.
        If heatrecoveryinput Is Nothing Then
            Return Nothing
        End If

        If heatrecoveryinput Is Nothing Then
            Return Nothing
        End If

        ' Four variants are built up front from the same input, and the normalized and balanced
        ' ones both start from Season.Normed.
        Dim plateinputsummer = New KlingenburgPlateIn(heatrecoveryinput, Season.Summer, Me.GSType, Me.Paketwidth)
        Dim plateinputwinter = New KlingenburgPlateIn(heatrecoveryinput, Season.Winter, Me.GSType, Me.Paketwidth)
        Dim plateinputnormed = New KlingenburgPlateIn(heatrecoveryinput, Season.Normed, Me.GSType, Me.Paketwidth)
        Dim plateinputbalanced = New KlingenburgPlateIn(heatrecoveryinput, Season.Normed, Me.GSType, Me.Paketwidth)
        Dim plateinputsummerdry As KlingenburgPlateIn
        Dim plateinputwinterdry As KlingenburgPlateIn

        'Hygrostatischer Vorerhitzer kommt zum Einsatz-d.h. die resultierende Luftfeuchtigkeit am Ende des Erhitzers berechnen-für Übergabe an KL-WRG
        'aus Momentanbestückung Winter entnehmen
        If preHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister Then
            ' Only with a preheat register is the winter supply humidity replaced by the humidity
            ' behind the preheater, computed from its inlet and outlet temperatures and the
            ' entered winter humidity. Without one, the winter run keeps the entered value.
            Dim supplyairdata = heatrecoveryinput.SupplyAirData
            Dim airhumidityhopper = ElectroCoil.GetAirOutHumidity(preHeaterData.TemperatureIn, preHeaterData.TemperatureOut, supplyairdata.RelativeHumidityWinter)
            plateinputwinter.SupplyAirData.RelativeHumidityWinter = airhumidityhopper
            Trace.WriteLine($"   Luftfeuchtigkeit Ausgang Vorerhitzer: {plateinputwinter.SupplyAirData.RelativeHumidityWinter}")
            supplyairdata = Nothing
        End If

        'Rekuplatte hygrostatisch XCube R1300, immer Sommer-Einstellungen
        plateinputsummerdry = New KlingenburgPlateIn(heatrecoveryinput, Season.Summer, Me.GSType, Me.Paketwidth)
        ' In the dry summer variant all four humidity values are 0. Its run later supplies all
        ' three summer back-radiated heat figures.
        plateinputsummerdry.SupplyAirData.RelativeHumiditySummer = 0
        plateinputsummerdry.SupplyAirData.RelativeHumidityWinter = 0
        plateinputsummerdry.ExtractAirData.RelativeHumiditySummer = 0
        plateinputsummerdry.ExtractAirData.RelativeHumidityWinter = 0

        'Rekuplatte hygrostatisch XCube R1300, immer Winter-Einstellungen
        plateinputwinterdry = New KlingenburgPlateIn(heatrecoveryinput, Season.Winter, Me.GSType, Me.Paketwidth)
        ' The dry winter variant has the same four humidity values zeroed, on the winter season.
        plateinputwinterdry.SupplyAirData.RelativeHumiditySummer = 0
        plateinputwinterdry.SupplyAirData.RelativeHumidityWinter = 0
        plateinputwinterdry.ExtractAirData.RelativeHumiditySummer = 0
        plateinputwinterdry.ExtractAirData.RelativeHumidityWinter = 0

        'Rekuplatte normiert für Winter (5°C/25°C)
        plateinputnormed.SupplyAirData.RelativeHumiditySummer = 0
        ' The normalized case ignores the entered climate: humidities and summer temperatures are
        ' 0, and the winter temperatures are fixed at 5 °C supply and 25 °C extract.
        plateinputnormed.SupplyAirData.TemperatureSummer = 0
        plateinputnormed.SupplyAirData.RelativeHumidityWinter = 0
        plateinputnormed.SupplyAirData.TemperatureWinter = 5
        plateinputnormed.ExtractAirData.RelativeHumiditySummer = 0
        plateinputnormed.ExtractAirData.TemperatureSummer = 0
        plateinputnormed.ExtractAirData.RelativeHumidityWinter = 0
        plateinputnormed.ExtractAirData.TemperatureWinter = 25

        '----Klingenburg-Berechnung Plate------------------------------------------------------------------------------
        Dim recutechimporter = New KlingenburgImporter()
        'Berechnung Platte 3 Werte, Winter-Normfall
        Trace.WriteLine($"  Berechne Recutech-Platte Winter -------")
        ' Five runs follow in a fixed order (winter, summer, normalized, dry winter, dry summer),
        ' and each result is written to the trace.
        Dim resultfromrecutechimportwinter = recutechimporter.CalculatePlateExtended(plateinputwinter)
        Trace.WriteLine($"   Recutech-DLL-Platte Winter Ausgabe: {resultfromrecutechimportwinter}")
        'Berechnung Platte 3 Werte, Sommer-Normfall
        Trace.WriteLine($"  Berechne Recutech-Platte Sommer -------")
        Dim resultfromrecutechimportsummer = recutechimporter.CalculatePlateExtended(plateinputsummer)
        Trace.WriteLine($"   Recutech-DLL-Platte Sommer Ausgabe: {resultfromrecutechimportsummer}")
        'Berechnung Platte 3 Werte, Norm-Fall
        Trace.WriteLine($"  Berechne Recutech-Platte Normiert -------")
        Dim resultfromRecutechimportNormed = recutechimporter.CalculatePlateExtended(plateinputnormed)
        Trace.WriteLine($"   Recutech-DLL-Platte Normiert Ausgabe: {resultfromRecutechimportNormed}")

        'Berechnung Platte 3 Werte, Winter-Hygrostat
        Trace.WriteLine($"  Berechne Recutech-Platte Winter Trocken -------")
        Dim resulfromrecutechimportwinterdry = recutechimporter.CalculatePlateExtended(plateinputwinterdry)
        Trace.WriteLine($"   Recutech-DLL-Platte Winter Trocken Ausgabe: {resulfromrecutechimportwinterdry}")
        'Berechnung Platte 3 Werte, Sommer-Hygrostat
        Trace.WriteLine($"  Berechne Recutech-Platte Sommer Trocken -------")
        Dim resultfromrecutechimportsummerdry = recutechimporter.CalculatePlateExtended(plateinputsummerdry)
        Trace.WriteLine($"   Recutech-DLL-Platte Sommer Trocken Ausgabe: {resultfromrecutechimportsummerdry}")

        ' The flows are read from the dry summer input, on which only humidities were changed
        ' above.
        Dim volumeflowinsupply = plateinputsummerdry.SupplyAirData.Volumeflow
        Dim volumeflowinextract = plateinputsummerdry.ExtractAirData.Volumeflow

        ' This defaults to the normalized result and is replaced only when the two flows differ.
        Dim resultfromRecutechimportnormedbalanced = resultfromRecutechimportNormed

        ' When IsEqual(…, 3) reports the flows unequal, the balanced input takes the supply flow
        ' as its extract flow and is run again. For example, 1000 l/s supply with 800 l/s extract
        ' is recalculated with 1000 l/s on both sides.
        If Not volumeflowinsupply.IsEqual(volumeflowinextract, 3) Then
            'BugFix-Recutech-Balanced-Fehler-09.08.2022
            'Wenn ein Luftvolumenstrom geringer ist, als der jeweilig andere, muss dieser AHU angepasst werden und die Werte herangezogen werden
            plateinputbalanced.ExtractAirData.Volumeflow = plateinputsummerdry.SupplyAirData.Volumeflow
            Trace.WriteLine($"   Klingenburg-DLL-Platte IN normed balanced: {plateinputbalanced}")
            resultfromRecutechimportnormedbalanced = recutechimporter.CalculatePlateExtended(plateinputbalanced)
            Trace.WriteLine($"   Klingenburg-DLL-Platte OUT normed balanced: {resultfromRecutechimportnormedbalanced}")
        End If

        'Berechnung des Klassen
        Dim heatrecoveryseasonwinter = New HeatRecoveryOutSeason(resultfromrecutechimportwinter)
        Dim heatrecoveryseasonsummer = New HeatRecoveryOutSeason(resultfromrecutechimportsummer)
        Dim heatrecoveryseasonnormed = New HeatRecoveryOutSeason(resultfromRecutechimportNormed)
        Dim HeatRecoveryBalancedSeason = New HeatRecoveryOutSeason(resultfromRecutechimportnormedbalanced)

        Dim heatRecoveryResult = New HeatRecoveryOut()
        heatRecoveryResult.Winter = heatrecoveryseasonwinter
        ' This overwrites the winter back-radiated heat with the figure from the normalized run,
        ' not from the winter run the season object was built from.
        heatRecoveryResult.Winter.BackRadiatedHeat = resultfromRecutechimportNormed.AustauschgradKondensationZuluft
        ' Unit sizes that GetRecutechType does not list leave the key empty.
        heatRecoveryResult.Winter.TypeKey = GetRecutechType(xcubeType)
        heatRecoveryResult.Summer = heatrecoveryseasonsummer
        ' The summer figures come from the dry summer run rather than from the summer run behind
        ' the season object.
        heatRecoveryResult.Summer.BackRadiatedHeat = resultfromrecutechimportsummerdry.AustauschgradKondensationZuluft
        heatRecoveryResult.Summer.BackRadiatedHeatSupply = resultfromrecutechimportsummerdry.AustauschgradTrockenZuluft
        heatRecoveryResult.Summer.BackRadiatedHeatExtract = resultfromrecutechimportsummerdry.AustauschgradTrockenAbluft
        heatRecoveryResult.Summer.TypeKey = GetRecutechType(xcubeType)
        heatRecoveryResult.Normed = heatrecoveryseasonnormed
        heatRecoveryResult.PressureDropNormedSupply = resultfromRecutechimportNormed.DruckverlustZuluftStandardDichte
        heatRecoveryResult.PressureDropNormedExtract = resultfromRecutechimportNormed.DruckverlustAbluftStandardDichte
        ' The H class and the efficiency value below both use the supply flow, the balanced
        ' season's back-radiated heat and supply total power, and the sum of the supply and
        ' extract operating-state drops of the balanced run.
        heatRecoveryResult.NormedBalanced = HeatRecoveryBalancedSeason

        'H-Klasse berechnen
        heatRecoveryResult.HClass = GetDIN13053_H(heatrecoveryinput.SupplyAirData.Volumeflow, HeatRecoveryBalancedSeason.BackRadiatedHeat, HeatRecoveryBalancedSeason.SupplyAirTotalPower, resultfromRecutechimportnormedbalanced.DruckverlustZuluftBetriebszustand + resultfromRecutechimportnormedbalanced.DruckverlustAbluftBetriebszustand)
        'Energy Efficiency Value ermitteln
        heatRecoveryResult.EnergyEfficiencyValue = GetEnergyEfficiencyValue(heatrecoveryinput.SupplyAirData.Volumeflow, HeatRecoveryBalancedSeason.BackRadiatedHeat, HeatRecoveryBalancedSeason.SupplyAirTotalPower, resultfromRecutechimportnormedbalanced.DruckverlustZuluftBetriebszustand + resultfromRecutechimportnormedbalanced.DruckverlustAbluftBetriebszustand)

        Return heatRecoveryResult

    End Function

    ''' <summary>
    ''' Same formula and bands as the base version. It calls GetPE, which this class does not
    ''' override.
    ''' </summary>
    Protected Overrides Function GetDIN13053_H(volumeflow As Double, backradiatedheat As Double, powerOfHeatRecovery As Double, pressuredrop As Double) As HClass

        'umrechnen auf m3h
        Dim volumeflowm3h = volumeflow * 3.6

        Trace.WriteLine($"   H-Klassen-Berechnung mit: V= {volumeflowm3h} m3/h; R-W-Z= {backradiatedheat}%; Q(WRG)= {powerOfHeatRecovery} kW; DeltaP(WRG)= {pressuredrop} Pa ")

        Dim pwelectrical = GetPE(volumeflow, pressuredrop)

        Trace.WriteLine($"    P(el)= {pwelectrical}")

        Dim Epsilon = powerOfHeatRecovery / pwelectrical

        Trace.WriteLine($"    Epsilon= {Epsilon}")

        Dim nue = backradiatedheat * ((Epsilon - 1) / Epsilon)

        Trace.WriteLine($"    Nue= {nue}")

        If nue >= 71 Then
            Return HClass.H1
        ElseIf nue >= 64 Then
            Return HClass.H2
        ElseIf nue >= 55 Then
            Return HClass.H3
        ElseIf nue >= 45 Then
            Return HClass.H4
        ElseIf nue >= 36 Then
            Return HClass.H5
        Else
            Return HClass.H6
        End If
    End Function

    ''' <summary>
    ''' Maps the unit size to a type key: P1230 gets one fixed key and P1800, P2400 and P3600 share
    ''' another. Any other size, including the R sizes and None, leaves the key empty.
    ''' </summary>
    Private Function GetRecutechType(xcubeType As XCubeType) As String

        Dim doplexkey = String.Empty
        Select Case xcubeType
            Case XCubeType.P1230
                doplexkey = "REK+67"
            Case XCubeType.P1800,
            XCubeType.P2400,
            XCubeType.P3600
                doplexkey = "REK+95"
        End Select

        Return doplexkey

    End Function

End Class
