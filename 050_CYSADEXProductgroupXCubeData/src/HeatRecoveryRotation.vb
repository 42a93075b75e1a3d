' Rates a rotary heat exchanger with the same sequence as the plate version: five runs of the
' external rotor calculation on summer, winter, normalized and humidity-free variants, plus a
' balanced normalized run when supply and extract flows differ. Storage type, foil thickness and
' shaft height come from XCubeConstants, and only the wheel diameter comes from the caller.
' Pressure drops are taken from the DruckverlustZuluftDichte1Komma2 and
' DruckverlustAbluftDichte1Komma2 fields, and no type key is set. GetPE adds a fixed 0.045 to the
' base electrical power, which lowers both the H-class figure and the efficiency value.
Imports CYSADEX.Core.Extensions
Public Class HeatRecoveryRotation
    Inherits HeatRecovery

    Public Property WheelDiameter As Integer
    Public Property StorageType As Integer
    Public Property FoilThickness As Integer
    Public Property ShaftHeight As Integer


    Sub New(xcubetype As XCubeType, wheeldiameter As Integer)
        MyBase.New(xcubetype)
        Me.WheelDiameter = wheeldiameter
        ' These three rotor parameters are fixed by constants and cannot be set through the
        ' constructor.
        Me.StorageType = XCubeConstants.KlingenburgStorageType
        Me.ShaftHeight = XCubeConstants.KlingenburgShaftHeight
        Me.FoilThickness = XCubeConstants.KlingenburgFoilThickness
    End Sub

    Public Overrides Function Calculate(heatrecoveryinput As HeatRecoveryIn, preHeaterData As XCubePreHeaterData, Optional xcubeType As XCubeType = XCubeType.None) As HeatRecoveryOut

        ' A Nothing input returns Nothing before any rotor input is built.
        If heatrecoveryinput Is Nothing Then
            Return Nothing
        End If

        Dim plateinputsummer = New KlingenburgRotorIn(heatrecoveryinput, Season.Summer, Me.StorageType, Me.FoilThickness, Me.ShaftHeight, Me.WheelDiameter)
        Dim plateinputwinter = New KlingenburgRotorIn(heatrecoveryinput, Season.Winter, Me.StorageType, Me.FoilThickness, Me.ShaftHeight, Me.WheelDiameter)
        Dim plateinputnormed = New KlingenburgRotorIn(heatrecoveryinput, Season.Normed, Me.StorageType, Me.FoilThickness, Me.ShaftHeight, Me.WheelDiameter)
        Dim plateinputbalanced = New KlingenburgRotorIn(heatrecoveryinput, Season.Normed, Me.StorageType, Me.FoilThickness, Me.ShaftHeight, Me.WheelDiameter)
        Dim plateinputsummerdry As KlingenburgRotorIn
        Dim plateinputwinterdry As KlingenburgRotorIn

        'Hygrostatischer Vorerhitzer kommt zum Einsatz-d.h. die resultierende Luftfeuchtigkeit am Ende des Erhitzers berechnen-für Übergabe an KL-WRG
        'aus Momentanbestückung Winter entnehmen
        If preHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.PreheatRegister Then
            ' With a preheat register, the winter run uses the humidity behind the preheater
            ' instead of the entered winter supply humidity.
            Dim supplyairdata = heatrecoveryinput.SupplyAirData
            Dim airhumidityhopper = ElectroCoil.GetAirOutHumidity(preHeaterData.TemperatureIn, preHeaterData.TemperatureOut, supplyairdata.RelativeHumidityWinter)
            plateinputwinter.SupplyAirData.RelativeHumidityWinter = airhumidityhopper
            Trace.WriteLine($"   Luftfeuchtigkeit Ausgang Vorerhitzer: {plateinputwinter.SupplyAirData.RelativeHumidityWinter}")
            supplyairdata = Nothing
        End If

        'Rekuplatte hygrostatisch XCube R1300, immer Sommer-Einstellungen
        plateinputsummerdry = New KlingenburgRotorIn(heatrecoveryinput, Season.Summer, Me.StorageType, Me.FoilThickness, Me.ShaftHeight, Me.WheelDiameter)
        ' In the dry summer variant all four humidities are 0. Its run fills the summer
        ' back-radiated heat values below.
        plateinputsummerdry.SupplyAirData.RelativeHumiditySummer = 0
        plateinputsummerdry.SupplyAirData.RelativeHumidityWinter = 0
        plateinputsummerdry.ExtractAirData.RelativeHumiditySummer = 0
        plateinputsummerdry.ExtractAirData.RelativeHumidityWinter = 0

        'Rekuplatte hygrostatisch XCube R1300, immer Winter-Einstellungen
        plateinputwinterdry = New KlingenburgRotorIn(heatrecoveryinput, Season.Winter, Me.StorageType, Me.FoilThickness, Me.ShaftHeight, Me.WheelDiameter)
        ' The dry winter variant has the same humidities zeroed, on the winter season.
        plateinputwinterdry.SupplyAirData.RelativeHumiditySummer = 0
        plateinputwinterdry.SupplyAirData.RelativeHumidityWinter = 0
        plateinputwinterdry.ExtractAirData.RelativeHumiditySummer = 0
        plateinputwinterdry.ExtractAirData.RelativeHumidityWinter = 0

        'Rekuplatte normiert für Winter (5°C/25°C)
        plateinputnormed.SupplyAirData.RelativeHumiditySummer = 0
        ' The normalized case ignores the entered climate: humidities and summer temperatures are
        ' 0, and the winter temperatures are 5 °C supply and 25 °C extract.
        plateinputnormed.SupplyAirData.TemperatureSummer = 0
        plateinputnormed.SupplyAirData.RelativeHumidityWinter = 0
        plateinputnormed.SupplyAirData.TemperatureWinter = 5
        plateinputnormed.ExtractAirData.RelativeHumiditySummer = 0
        plateinputnormed.ExtractAirData.TemperatureSummer = 0
        plateinputnormed.ExtractAirData.RelativeHumidityWinter = 0
        plateinputnormed.ExtractAirData.TemperatureWinter = 25

        '----Klingenburg-Berechnung Rotor-------------------------
        Dim klingenburgimporter = New KlingenburgImporter()
        'Berechnung Rotor 3 Werte, Winter-Normfall
        Trace.WriteLine($"  Berechne Klingenburg-Rotor Winter -------")
        ' The runs follow in the same order as in the plate version (winter, summer, normalized,
        ' dry winter, dry summer), and each is traced.
        Dim resultfromklingenburgimportwinter = klingenburgimporter.CalculateRotorExtended(plateinputwinter)
        Trace.WriteLine($"    Klingenburg-DLL-Rotor Winter Ausgabe: {resultfromklingenburgimportwinter}")
        'Berechnung Rotor 3 Werte, Sommer-Normfall
        Trace.WriteLine($"  Berechne Klingenburg-Rotor Sommer -------")
        Dim resultfromklingenburgimportsummer = klingenburgimporter.CalculateRotorExtended(plateinputsummer)
        Trace.WriteLine($"    Klingenburg-DLL-Rotor Sommer Ausgabe: {resultfromklingenburgimportsummer}")
        'Berechnung Rotor 3 Werte, Norm-Fall
        Trace.WriteLine($"  Berechne Klingenburg-Rotor Normiert -------")
        Dim resultfromklingenburgimportNormed = klingenburgimporter.CalculateRotorExtended(plateinputnormed)
        Trace.WriteLine($"    Klingenburg-DLL-Rotor Normiert Ausgabe: {resultfromklingenburgimportNormed}")

        'Berechnung Rotor 3 Werte, Winter-Hygrostat
        Trace.WriteLine($"  Berechne Klingenburg-Rotor Winter Trocken -------")
        Dim resultfromklingenburgimportwinderyterdry1 = klingenburgimporter.CalculateRotorExtended(plateinputwinterdry)
        Trace.WriteLine($"    Klingenburg-DLL-Rotor Winter Trocken Ausgabe: {resultfromklingenburgimportwinderyterdry1}")
        'Berechnung Rotor 3 Werte, Sommer-Hygrostat
        Trace.WriteLine($"  Berechne Klingenburg-Rotor Sommer Trocken -------")
        Dim resultfromklingenburgimportsummerdry = klingenburgimporter.CalculateRotorExtended(plateinputsummerdry)
        Trace.WriteLine($"   Klingenburg-DLL-Rotor Sommer Trocken Ausgabe: {resultfromklingenburgimportsummerdry}")

        ' Supply and extract flows are compared on the dry summer input, on which only humidities
        ' were changed.
        Dim volumeflowinsupply = plateinputsummerdry.SupplyAirData.Volumeflow
        Dim volumeflowinextract = plateinputsummerdry.ExtractAirData.Volumeflow

        ' This reuses the normalized result unless the flows differ.
        Dim resultfromklingenburgimportnormedbalanced = resultfromklingenburgimportNormed

        ' When IsEqual(…, 3) reports the flows unequal, the extract flow of the balanced input is
        ' set to the supply flow and the rotor is recalculated, so 1000/800 l/s becomes 1000/1000
        ' l/s.
        If Not volumeflowinsupply.IsEqual(volumeflowinextract, 3) Then
            'BugFix-Rotor-Balanced-Fehler-09.08.2022
            'Wenn ein Luftvolumenstrom geringer ist, als der jeweilig andere, muss dieser AHU angepasst werden und die Werte herangezogen werden
            plateinputbalanced.ExtractAirData.Volumeflow = plateinputsummerdry.SupplyAirData.Volumeflow
            Trace.WriteLine($"   Klingenburg-DLL-Rotor IN normed balanced: {plateinputbalanced}")
            resultfromklingenburgimportnormedbalanced = klingenburgimporter.CalculateRotorExtended(plateinputbalanced)
            Trace.WriteLine($"   Klingenburg-DLL-Rotor OUT normed balanced: {resultfromklingenburgimportnormedbalanced}")
        End If

        'Berechnung des Klassen
        Dim heatrecoveryseasonwinter = New HeatRecoveryOutSeason(resultfromklingenburgimportwinter)
        Dim heatrecoveryseasonsummer = New HeatRecoveryOutSeason(resultfromklingenburgimportsummer)
        Dim heatrecoveryseasonnormed = New HeatRecoveryOutSeason(resultfromklingenburgimportNormed)
        Dim heatrecoveryseasonbalanced = New HeatRecoveryOutSeason(resultfromklingenburgimportnormedbalanced)

        Dim heatRecoveryResult = New HeatRecoveryOut()
        heatRecoveryResult.Winter = heatrecoveryseasonwinter
        ' The winter back-radiated heat is taken from the normalized run and replaces the season
        ' object's value.
        heatRecoveryResult.Winter.BackRadiatedHeat = resultfromklingenburgimportNormed.RueckwaermzahlZuluft
        heatRecoveryResult.Summer = heatrecoveryseasonsummer
        heatRecoveryResult.Summer.BackRadiatedHeat = resultfromklingenburgimportsummerdry.RueckwaermzahlZuluft
        ' The supply figure repeats the dry summer back-radiated heat, and the extract figure
        ' takes the extract value of the same run.
        heatRecoveryResult.Summer.BackRadiatedHeatSupply = resultfromklingenburgimportsummerdry.RueckwaermzahlZuluft
        heatRecoveryResult.Summer.BackRadiatedHeatExtract = resultfromklingenburgimportsummerdry.RueckwaermzahlAbluft
        heatRecoveryResult.Normed = heatrecoveryseasonnormed
        heatRecoveryResult.PressureDropNormedSupply = resultfromklingenburgimportNormed.DruckverlustZuluftDichte1Komma2
        heatRecoveryResult.PressureDropNormedExtract = resultfromklingenburgimportNormed.DruckverlustAbluftDichte1Komma2
        heatRecoveryResult.NormedBalanced = heatrecoveryseasonbalanced

        ' The pressure drop is the sum of the two Dichte1Komma2 drops of the balanced run, whereas
        ' the plate version uses its operating-state drops.
        heatRecoveryResult.HClass = GetDIN13053_H(heatrecoveryinput.SupplyAirData.Volumeflow, heatrecoveryseasonbalanced.BackRadiatedHeat, heatrecoveryseasonbalanced.SupplyAirTotalPower, resultfromklingenburgimportnormedbalanced.DruckverlustZuluftDichte1Komma2 + resultfromklingenburgimportnormedbalanced.DruckverlustAbluftDichte1Komma2)
        heatRecoveryResult.EnergyEfficiencyValue = GetEnergyEfficiencyValue(heatrecoveryinput.SupplyAirData.Volumeflow, heatrecoveryseasonbalanced.BackRadiatedHeat, heatrecoveryseasonbalanced.SupplyAirTotalPower, resultfromklingenburgimportnormedbalanced.DruckverlustZuluftDichte1Komma2 + resultfromklingenburgimportnormedbalanced.DruckverlustAbluftDichte1Komma2)

        Return heatRecoveryResult

    End Function

    ''' <summary>
    ''' Because the base H-class and efficiency methods call GetPE, this offset reaches both. At
    ''' 1000 l/s and 200 Pa with Q = 10 and R = 75, P(el) becomes 0.378, Epsilon ≈ 26.4 and nue ≈
    ''' 72.2 instead of 72.5, which is still H1.
    ''' </summary>
    Protected Overrides Function GetPE(volumeflow As Double, pressuredrop As Double) As Double
        Return MyBase.GetPE(volumeflow, pressuredrop) + 0.045
    End Function

End Class
