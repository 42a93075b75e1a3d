' Computes a beam's specific cooling capacity, water-side pressure drop and water temperature
' rise. It also finds by bisection either the temperature rise or the water volume flow at which
' water-side heat and beam capacity agree. Coefficients come from an
' AWSExt_PKV2_TechnicalDataController loaded in the constructor by series and beam width, and the
' private F1–F4 factors read them. Fluid properties and the Reynolds and pressure-drop formulas
' come from AWSExt_PKV2_Formulas. The op-string and parameterless overloads read sizes and
' temperatures from _AWSData and then call the explicit-argument overloads. Only the first
' constructor sets _AWSData, so after the Serie/BeamWidth constructor only the explicit-argument
' qSpez and deltaP and deltaTWasser can be used.
Imports CYSADEX.Data.Models
Imports CYSADEX.Extensions
Imports CYSADEX.Data.Extensions


Public Class AWSExt_PKV2_Calculator

    Private _AWSData As AirWaterSystemsExtData

    Private awsTechData As New AWSExt_PKV2_TechnicalDataController

    Public Sub New(ByVal AWSData As AirWaterSystemsExtData)
        ' The option text is converted implicitly to Integer, so a non-numeric presentation throws
        ' here before any data is loaded.
        Dim beamWith As Integer = AWSData.OrderCode.GetPart(1).GetOption(1).CurrentPresentation
        _AWSData = AWSData
        awsTechData.InitTechnicalDataRepository(_AWSData.OrderCode.Serie, beamWith.ToString)
    End Sub

    Public Sub New(ByVal Serie As String, ByVal BeamWidth As String)
        awsTechData.InitTechnicalDataRepository(Serie, BeamWidth)
    End Sub

    ''' <summary>
    ''' Height factor f1a·(HBeam/h)^f1b; callers pass the housing height and a fixed 50.
    ''' </summary>
    Private Function F1(ByVal HBeam As Double, ByVal h As Double) As Double
        Dim _f1a As Double = awsTechData.PKVData.f1a
        Dim _f1b As Double = awsTechData.PKVData.f1b
        F1 = _f1a * (HBeam / h) ^ _f1b
    End Function

    ''' <summary>
    ''' Ceiling-distance factor f2c − f2d·f2e^(1000·Z/Ba): Z is scaled by 1000 before being divided
    ''' by the net beam width.
    ''' </summary>
    Private Function F2(ByVal Z As Double, ByVal Ba As Double) As Double
        Dim _f2c As Double = awsTechData.PKVData.f2c
        Dim _f2d As Double = awsTechData.PKVData.f2d
        Dim _f2e As Double = awsTechData.PKVData.f2e
        F2 = _f2c - _f2d * _f2e ^ ((Z * 1000) / Ba)
    End Function

    ''' <summary>
    ''' Raises room temperature minus mean water temperature (inlet plus half the rise) to f3m; e.g.
    ''' room 26, inlet 16 and rise 2 give 26 − 17 = 9, then 9^f3m.
    ''' </summary>
    Private Function F3(ByVal TRaum As Double, ByVal tWaterIn As Double, ByVal DeltatWater As Double) As Double
        Dim _f3M As Double = awsTechData.PKVData.f3m
        F3 = (TRaum - (2 * tWaterIn + DeltatWater) / 2) ^ _f3M
    End Function

    ''' <summary>
    ''' Flow factor from the Reynolds number: it equals f4A1 at Re = 0, reaches (f4A1 + f4A2)/2 at
    ''' Re = f4Re0, and moves toward f4A2 as (Re/f4Re0)^f4p grows.
    ''' </summary>
    Private Function F4(ByVal Re As Double) As Double
        Dim _f4A1 As Double = awsTechData.PKVData.f4A1
        Dim _f4A2 As Double = awsTechData.PKVData.f4A2
        Dim _f4Re0 As Double = awsTechData.PKVData.f4Re0
        Dim _f4p As Double = awsTechData.PKVData.f4p
        F4 = _f4A2 + (_f4A1 - _f4A2) / (1 + (Re / _f4Re0) ^ _f4p)
    End Function


    ''' <summary>
    ''' op "V" pairs the constant volume flow with DeltaTWater_V; any other value pairs
    ''' DeltaTWaterConst with WaterVolumeFlow_DT. Net width is the beam width option minus 15, and
    ''' beam height is fixed at 50.
    ''' </summary>
    Public Function qSpez(ByVal op As String) As Double
        Dim HousingHeight As Integer = _AWSData.OrderCode.GetPart(1).GetOption(2).CurrentPresentation
        Dim Distance2Ceiling As Double = _AWSData.Distance2Ceiling.Value
        Dim BeamHeight As Integer = 50
        Dim BeamWidthNettoPKV As Double = CInt(_AWSData.OrderCode.GetPart(1).GetOption(1).CurrentPresentation) - 15
        Dim Waterflow As Double
        Dim DeltaT_Water As Double
        Dim tWaterIn As Double
        Dim tRaum As Double

        If op = "V" Then
            DeltaT_Water = _AWSData.DeltaTWater_V ' const
            Waterflow = _AWSData.VWaterConst.Value
            tWaterIn = _AWSData.TemperatureWater.Value
            tRaum = _AWSData.TemperatureReference.Value + _AWSData.DiffIntakeTemp.Value
        Else
            DeltaT_Water = _AWSData.DeltaTWaterConst.Value
            Waterflow = _AWSData.WaterVolumeFlow_DT 'const
            tWaterIn = _AWSData.TemperatureWater.Value
            tRaum = _AWSData.TemperatureReference.Value + _AWSData.DiffIntakeTemp.Value
        End If

        ' Ai 0 makes ReW derive the flow area from the 0.0118 passed as Di.
        Dim Ai As Double = 0.0

        qSpez = qSpez(HousingHeight, BeamHeight, Distance2Ceiling, BeamWidthNettoPKV, Waterflow, tRaum, tWaterIn, DeltaT_Water, 0.0118, Ai)
    End Function
    Public Function qSpez(ByVal HousingHeight As Integer, ByVal BeamHeight As Integer, ByVal Distance2Ceiling As Double, ByVal BeamWidthNetto As Double, ByVal Waterflow As Double, ByVal tRaum As Double, ByVal tWaterIn As Double, ByVal DeltaTWater As Double, ByVal Di As Double, ByVal Ai As Double) As Double
        Dim tmpF1 As Double = F1(HousingHeight, BeamHeight)             'OK
        Dim tmpF2 As Double = F2(Distance2Ceiling, BeamWidthNetto)      'OK
        Dim tmpF3 As Double = F3(tRaum, tWaterIn, DeltaTWater)          'OK
        Dim tmpF4 As Double = F4(ReW(Waterflow, Di, tWaterIn, Ai))      'OK
        ' The product is negated, so positive factors give a negative result; deltaTWasser negates
        ' it back.
        qSpez = -tmpF1 * tmpF2 * tmpF3 * tmpF4 * BeamWidthNetto    'OK
    End Function
    ''' <summary>
    ''' op="V" => du/dp is const 
    ''' op=nix => dT is const
    ''' </summary>
    ''' <param name="op"></param>
    Public Function deltaP(ByVal op As String) As Double

        Dim awsSerie As String = _AWSData.OrderCode.Serie
        Dim BeamWidth_Serie As Integer = _AWSData.OrderCode.GetPart(1).GetOption(1).CurrentPresentation
        Dim BeamLength As Integer = _AWSData.OrderCode.GetPart(1).GetOption(0).CurrentPresentation
        Dim VolumeFlow As Double
        Dim waterInletTemperature As Double = _AWSData.TemperatureWater.Value

        If op = "V" Then
            VolumeFlow = _AWSData.VWaterConst.Value
        Else
            VolumeFlow = _AWSData.WaterVolumeFlow_DT
        End If

        deltaP = deltaP(awsSerie, BeamWidth_Serie, BeamLength, VolumeFlow, waterInletTemperature)
    End Function

    Public Function deltaP(ByVal OCVariant As String, ByVal BeamWidth As Integer, ByVal BeamLength As Integer, ByVal Waterflow As Double, ByVal WaterInletTemperatur As Double) As Double

        Dim A23_BNV As Integer

        Dim A25_SV1 As Double
        Dim A26_SW2 As Double
        Dim A27_SWL As Double
        Dim A28_SW As Double
        Dim A29_SWStrahl As Double
        Dim A30_SWAnsch_Kühlfile As Double = 0 'im Excelsheet im Summenausdruck auf 0 festgelegt; evtl. müssen die anderen ergänzt werden (Excelsheet 4.0)

        ' Only widths of 295, 455 or 575 (minus 15 giving 280, 440 or 560) are accepted; any other
        ' width throws. E.g. 455 gives 10, so 18 bends × 0.4 = 7.2 as summed loss coefficient, and
        ' length 1320 gives 10·1200/1000 + 0.28 = 12.28 as pipe length.
        Select Case BeamWidth - 15
            Case 280
                A23_BNV = 6
            Case 440
                A23_BNV = 10
            Case 560
                A23_BNV = 14
            Case Else
                Throw New Exception("AWSExt: BeamWidth not supported")
        End Select

        A25_SV1 = (A23_BNV - 1) * 2 'Anzahl der Kurven
        A26_SW2 = 0.4 'Widerstand 2W
        A27_SWL = (A23_BNV * (BeamLength - 120)) / 1000
        A28_SW = 0.28 'Widerstand W
        A29_SWStrahl = A27_SWL + A28_SW
        Dim A31_SW As Double = A25_SV1 * A26_SW2 'Summe Kurven geschätzt
        Dim A32_SW As Double = A30_SWAnsch_Kühlfile 'Summe Anschlusshahn
        Dim A33_SW As Double = A31_SW + A32_SW

        ' Reynolds above 2300 selects the friction term 0.3164/Re^0.25, otherwise 64/Re. Both
        ' calls get A33 as loss coefficient and Ai 0, so the area is computed from di, and the
        ' result is divided by 1000.
        If ReW(Waterflow, 0.0118, WaterInletTemperatur, 0.0001093588402714607) > 2300 Then  'a = turbulent anzunehmen
            deltaP = DPturbW(0.0118, A29_SWStrahl, Waterflow, WaterInletTemperatur, A33_SW, 0) / 1000
        Else
            deltaP = DPlamW(0.0118, A29_SWStrahl, Waterflow, WaterInletTemperatur, A33_SW, 0) / 1000
        End If

    End Function

    Public Function deltaTWasser(ByVal QSpez As Double, ByVal tWaterIn As Double, ByVal VWater As Double) As Double
        ' Temperature rise from a specific capacity, using water properties at the inlet
        ' temperature; the sign flip matches the negative qSpez result, and VWater 0 gives an
        ' infinite result.
        deltaTWasser = -QSpez / CW(tWaterIn) / RhoW(tWaterIn) * 3600 / VWater
    End Function

    'Zielwertsuche
    Public Function GoalSeekDeltaTWater() As Double
        GoalSeekDeltaTWater = GoalSeekDeltaTWater(_AWSData.VWaterConst.Value)
    End Function

    ''' <summary>
    ''' Run a DeltaT on User-VWater, GoalSeek and returns DeltaT
    ''' </summary>
    ''' <param name="VWater">User selection Water flow</param>
    Public Function GoalSeekDeltaTWater(ByVal VWater As Double) As Double
        Dim beamLength As Integer = _AWSData.OrderCode.GetPart(1).GetOption(0).CurrentPresentation
        Dim beamwidth As Integer = _AWSData.OrderCode.GetPart(1).GetOption(1).CurrentPresentation
        Dim housingHeight As Integer = _AWSData.OrderCode.GetPart(1).GetOption(2).CurrentPresentation

        Dim tWaterIn As Double = _AWSData.TemperatureWater.Value
        Dim tRaum As Double = _AWSData.TemperatureReference.Value + _AWSData.DiffIntakeTemp.Value

        Dim BeamWidthNettoPKV As Double = beamwidth - 15
        Dim BeamLength_nnn_mm As Double = beamLength - 120

        'Zielwertsuche
        Dim tmpRhoCpW As Double = CW(tWaterIn) * RhoW(tWaterIn)
        Dim m As Double = awsTechData.PKVData.f3m
        Dim F1Wert As Double = F1(housingHeight, 50)
        Dim F2Wert As Double = F2(_AWSData.Distance2Ceiling.Value, BeamWidthNettoPKV)

        ' Bisection on the rise: the start 2·(tRaum − tWaterIn) puts the mean water temperature at
        ' room temperature. The step starts at half that and halves each round, so ΔT stays
        ' between 0 and twice the start; e.g. room 26 and inlet 16 start at 20 with step 10 and
        ' can reach 0 to 40.
        Dim DeltaTw As Double = 2 * (tRaum - tWaterIn)
        Dim DeltaTwDx As Double = DeltaTw / 2

        Dim tmpPw As Double
        Dim tmpQL As Double
        Dim tmpRe As Double
        Dim tmpF4Wert As Double

        Do

            tmpRe = ReW(VWater, 0.0118, tWaterIn, 0)
            tmpF4Wert = F4(tmpRe)

            ' tmpQL is the heat the water carries per metre of active length (length − 120). tmpPw
            ' is the beam capacity from the same F1–F4 product as qSpez, without the sign flip.
            tmpQL = VWater / 3600 * (tmpRhoCpW * DeltaTw) / BeamLength_nnn_mm * 1000 'W/m
            tmpPw = F1Wert * F2Wert * (tRaum - (2 * tWaterIn + DeltaTw) / 2) ^ m * tmpF4Wert * BeamWidthNettoPKV 'W/m

            ' Water heat above capacity means the trial rise is too large, so it is lowered;
            ' otherwise it is raised.
            If tmpQL > tmpPw Then
                DeltaTw -= DeltaTwDx
                DeltaTwDx /= 2
            Else
                DeltaTw += DeltaTwDx
                DeltaTwDx /= 2
            End If
        Loop Until Math.Abs(tmpPw - tmpQL) < Math.Abs(tmpPw / 10000)

        GoalSeekDeltaTWater = DeltaTw

    End Function

    Public Function GoalSeekWaterVolumeFlow() As Double
        GoalSeekWaterVolumeFlow = GoalSeekWaterVolumeFlow(_AWSData.DeltaTWaterConst.Value)
    End Function

    Public Function GoalSeekWaterVolumeFlow(ByVal DeltatWater As Double) As Double
        Dim beamLength As Integer = _AWSData.OrderCode.GetPart(1).GetOption(0).CurrentPresentation
        Dim beamwidth As Integer = _AWSData.OrderCode.GetPart(1).GetOption(1).CurrentPresentation
        Dim housingHeight As Integer = _AWSData.OrderCode.GetPart(1).GetOption(2).CurrentPresentation

        Dim tWaterIn As Double = _AWSData.TemperatureWater.Value
        Dim tRaum As Double = _AWSData.TemperatureReference.Value + _AWSData.DiffIntakeTemp.Value

        Dim BeamWidthNettoPKV As Double = beamwidth - 15
        Dim BeamLength_nnn_mm As Double = beamLength - 120

        Dim VolumeFlow As Double
        'Zielwertsuche
        Dim tmpRhoCpW As Double = CW(tWaterIn) * RhoW(tWaterIn)
        Dim m As Double = awsTechData.PKVData.f3m
        Dim F1Wert As Double = F1(housingHeight, 50)
        Dim F2Wert As Double = F2(_AWSData.Distance2Ceiling.Value, BeamWidthNettoPKV)

        ' Same bisection on the flow with ΔT fixed: starting at 10000 with step 5000, the flow
        ' stays between 0 and 20000, and the loop also ends when the halved step reaches exactly
        ' 0.
        VolumeFlow = 10000
        Dim VolumeFlowDx As Double = VolumeFlow / 2

        Dim tmpPw As Double
        Dim tmpQL As Double
        Dim tmpRe As Double
        Dim tmpF4Wert As Double

        Do

            ' Only the Reynolds number and F4 change with the trial flow; the temperature term
            ' stays fixed because ΔT is given.
            tmpRe = ReW(VolumeFlow, 0.0118, tWaterIn, 0)
            tmpF4Wert = F4(tmpRe)

            tmpQL = VolumeFlow / 3600 * (tmpRhoCpW * DeltatWater) / BeamLength_nnn_mm * 1000 'W/m
            tmpPw = F1Wert * F2Wert * (tRaum - (2 * tWaterIn + DeltatWater) / 2) ^ m * tmpF4Wert * BeamWidthNettoPKV 'W/m
            If tmpQL > tmpPw Then
                VolumeFlow -= VolumeFlowDx
                VolumeFlowDx /= 2
            Else
                VolumeFlow += VolumeFlowDx
                VolumeFlowDx /= 2
            End If
        Loop Until Math.Abs(tmpPw - tmpQL) < Math.Abs(tmpPw / 10000) OrElse VolumeFlowDx = 0

        GoalSeekWaterVolumeFlow = VolumeFlow
    End Function


End Class
