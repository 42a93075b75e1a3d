' Computes octave-band sound power levels, and single-number sound pressure levels and
' attenuations, for a unit in sizes 125 to 315, with or without a silencer. Lw_Ab and Lw_Str
' return eight band levels from coefficient sets. The Lp_Ab and Lp_Str overloads either compute
' those levels themselves or take them as arrays, then adjust each band and energy-sum the result.
' Daempfung_Ab compares a weighted sum with a given level. Each band level is a log-linear formula
' whose pressure term comes from a delegate chosen for that noise source.
Imports System.Math
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.Models.Interfaces
Imports System.Linq
Imports CYSADEX.Core
Imports Tools

Namespace Formulars.VolumeFlowFormulas

    ''' <summary>
    ''' Module members are shared. Sub New runs once before first use and fills every lookup table,
    ''' including the attenuation sums read through Zalnero.
    ''' </summary>
    <CYSADEX.Core.Extensions.HideModuleName>
    Public Module VolumeflowSilenzio
#Region "Konstanten"

        Const luftdichte As Double = 1.2
        Const raumwinkel As Double = 2 * PI
        Const schallgeschwindigkeit As Double = 340
        Const deckendaemmung As Double = 4
        Const raumdaemmung As Double = 5

        Const TBL_ATTENUATION = "VFC_SystemAttenuation"
        Const COL_SPECTRAL_F63Hz = "F63Hz"

#End Region

#Region "Variables"
        ''' <summary>
        ''' Sub New replaces this with eight per-band corrections. Daempfung_Ab adds them by
        ''' position, so listLwAb may hold at most eight levels.
        ''' </summary>
        Dim korrekturAverage(7) As Double
        ''' <summary>
        ''' Keyed by octave centre frequency, 63 to 8000 Hz. Lp_Str looks up CInt(param.Frequenz),
        ''' so any other frequency throws KeyNotFoundException.
        ''' </summary>
        Dim AttenuationOctave As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
        ''' <summary>
        ''' Size-keyed tables. CheckGroesse tests only RList, so SList and GList must carry the same
        ''' keys, or Item throws after the check passes.
        ''' </summary>
        Private SList As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
        Private RList As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)  ' Koeffizient R
        Private GList As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double) 'Koeffizient G
        Private ZetaList As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)

#End Region

#Region "Constructor"
        ''' <summary>
        ''' SetAttenuation reads data before any table is filled. If it throws, type initialization
        ''' fails and every later use of the module throws TypeInitializationException.
        ''' </summary>
        Sub New()
            SetAttenuation()
            korrekturAverage = {-26.2, -16.1, -8.6, -3.2, 0, luftdichte, 1, -1.1}

            SList(125) = 1.11
            SList(160) = 1.34
            SList(200) = 2.22
            SList(250) = 2.91
            SList(315) = 3.63

            RList(125) = 0.152
            RList(160) = 0.152
            RList(200) = 0.21
            RList(250) = 0.201
            RList(315) = 0.25

            GList(125) = 0.2
            GList(160) = 0.308
            GList(200) = 0.455
            GList(250) = 0.598
            GList(315) = 0.8

            ZetaList(125) = 3.02
            ZetaList(160) = 2.5
            ZetaList(200) = 5.67
            ZetaList(250) = 5.86
            ZetaList(315) = 6.12
        End Sub
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Each set's band power comes from Lw_Ab_Of_F, loses 9 dB and gains the set's correction
        ''' before the energy sum. Unlike Lw_Ab, the count is not checked here, and an empty list
        ''' returns negative infinity.
        ''' </summary>
        Public Function Lp_Ab(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal groesse As Integer, ByVal listKoeffRadiation As IEnumerable(Of AcousticVFCParamLegacy)) As Double
            CheckGroesse(groesse)
            Dim R As Double = RList.Item(groesse)
            Dim G As Double = GList.Item(groesse)
            Dim S As Double = SList.Item(groesse)
            Dim result As Double = 0
            For Each param In listKoeffRadiation
                result += 10 ^ ((Lw_Ab_Of_F(volumeFlow, statDruckDiff, R, G, S, param.C_ValueOrNaN, param.K_vol_ValueOrNaN, param.K_dp_ValueOrNaN, param.K_a_s_ValueOrNaN) - deckendaemmung - raumdaemmung + param.Korrektur_ValueOrNaN) / 10)
            Next

            result = 10 * Log10(result)
            Return result
        End Function
        ''' <summary>
        ''' Gives the same sum as the first overload, but over supplied levels such as Lw_Ab's
        ''' output. listLw_Ab is read by position and needs at least as many entries as
        ''' listKoeffRadiation.
        ''' </summary>
        Public Function Lp_Ab(listKoeffRadiation As IEnumerable(Of AcousticVFCParamLegacy), listLw_Ab() As Double) As Double
            Dim result As Double
            Dim index As Integer = 0
            For Each param In listKoeffRadiation
                result += 10 ^ ((listLw_Ab(index) - deckendaemmung - raumdaemmung + param.Korrektur_ValueOrNaN) / 10)
                index += 1
            Next

            result = 10 * Log10(result)
            Return result
        End Function

        ''' <summary>
        ''' Energy sum of the levels plus korrekturAverage, minus lp_Ab; this is the same arithmetic
        ''' as Daempfung_Str in AcousticFormulars.
        ''' </summary>
        Public Function Daempfung_Ab(ByVal lp_Ab As Double, ByVal listLwAb() As Double) As Double
            Dim result As Double
            Dim index As Integer = 0
            For Each Lw As Double In listLwAb
                result += 10 ^ ((Lw + korrekturAverage(index)) / 10)
                index += 1
            Next

            result = 10 * Log10(result)
            Return result - lp_Ab
        End Function

        ''' <summary>
        ''' Each band loses the summed system attenuation for its frequency and KorrekturStroemung,
        ''' then gains its correction before the energy sum. Silencer sets are paired by position.
        ''' Where listKoeffSilencer is shorter, ElementAtOrDefault supplies the default value.
        ''' </summary>
        Public Function Lp_Str(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal groesse As Integer, ByVal listKoeffStroemung As IEnumerable(Of AcousticVFCParamLegacy), ByVal listKoeffSilencer As IEnumerable(Of AcousticVFCParamLegacy), ByVal withSilencer As Boolean) As Double
            CheckGroesse(groesse)
            Dim R As Double = RList.Item(groesse)
            Dim G As Double = GList.Item(groesse)
            Dim result As Double
            ' Depends only on volumeFlow, so it is computed once and subtracted from every band.
            Dim Lw_bewertetUmkehrstr As Double = KorrekturStroemung(volumeFlow)
            Dim index As Integer = 0
            If withSilencer Then
                For Each param In listKoeffStroemung
                    result += 10 ^ ((LwStr_KanalSchalldaempfer(volumeFlow, statDruckDiff, CInt(param.Frequenz), R, G, param, listKoeffSilencer.ElementAtOrDefault(index)) - AttenuationOctave(CInt(param.Frequenz)) - Lw_bewertetUmkehrstr _
                            + param.Korrektur_ValueOrNaN) / 10)
                    index += 1
                Next
            Else
                For Each param In listKoeffStroemung
                    result += 10 ^ ((LwStr_Kanal(volumeFlow, statDruckDiff, CInt(param.Frequenz), R, G, param.C.Value, param.K_vol_ValueOrNaN, param.K_dp.Value, param.K_a_s_ValueOrNaN) _
                            - AttenuationOctave(CInt(param.Frequenz)) - Lw_bewertetUmkehrstr + param.Korrektur_ValueOrNaN) / 10)
                Next
            End If
            result = 10 * Log10(result)
            Return result

        End Function
        ''' <summary>
        ''' Applies the same per-band adjustment over precomputed levels such as Lw_Str's output;
        ''' listLw_Str is read by position.
        ''' </summary>
        Public Function Lp_Str(ByVal volumeFlow As Double, ByVal listKoeffStroemung As IEnumerable(Of AcousticVFCParamLegacy), ByVal listLw_Str() As Double) As Double
            Dim result As Double
            Dim Lw_bewertetUmkehrstr As Double = KorrekturStroemung(volumeFlow)
            Dim index As Integer = 0
            For Each param In listKoeffStroemung
                result += 10 ^ ((listLw_Str(index) - AttenuationOctave(CInt(param.Frequenz)) - Lw_bewertetUmkehrstr + param.Korrektur_ValueOrNaN) / 10)
                index += 1
            Next
            result = 10 * Log10(result)
            Return result
        End Function


        ''' <summary>
        ''' Exactly eight sets are required. The result keeps their order, so callers pairing it
        ''' with Lp_Ab or Daempfung_Ab must pass sets in that same order.
        ''' </summary>
        Public Function Lw_Ab(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal groesse As Integer, ByVal listKoeffRadiation As IEnumerable(Of AcousticVFCParamLegacy)) As Double()
            CheckGroesse(groesse)
            If listKoeffRadiation.Count <> 8 Then
                Throw New ArgumentOutOfRangeException("Anzahl Parametersaetze nicht korrekt: " & listKoeffRadiation.Count.ToString)
            End If
            Dim R As Double = RList.Item(groesse)
            Dim G As Double = GList.Item(groesse)
            Dim S As Double = SList.Item(groesse)
            Dim listLws(7) As Double
            Dim index As Integer = 0
            For Each param In listKoeffRadiation
                listLws(index) = Lw_Ab_Of_F(volumeFlow, statDruckDiff, R, G, S, param.C_ValueOrNaN, param.K_vol_ValueOrNaN, param.K_dp_ValueOrNaN, param.K_a_s_ValueOrNaN)
                index += 1
            Next

            Return listLws
        End Function

        ''' <summary>
        ''' Uses the same eight-set check as Lw_Ab. Each band is the duct level alone, or, with a
        ''' silencer, the combined level from LwStr_KanalSchalldaempfer.
        ''' </summary>
        Public Function Lw_Str(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal groesse As Integer, ByVal listKoeffStroemung As IEnumerable(Of AcousticVFCParamLegacy), ByVal listKoeffSilencer As IEnumerable(Of AcousticVFCParamLegacy), ByVal withSilencer As Boolean) As Double()
            CheckGroesse(groesse)
            If listKoeffStroemung.Count <> 8 Then
                Throw New ArgumentOutOfRangeException("Anzahl Parametersaetze nicht korrekt: " & listKoeffStroemung.Count.ToString)
            End If
            Dim R As Double = RList.Item(groesse)
            Dim G As Double = GList.Item(groesse)
            Dim listLws(7) As Double
            Dim index As Integer = 0
            If withSilencer Then
                For Each param In listKoeffStroemung
                    listLws(index) = LwStr_KanalSchalldaempfer(volumeFlow, statDruckDiff, CInt(param.Frequenz), R, G, param, listKoeffSilencer.ElementAtOrDefault(index))
                    index += 1
                Next
            Else
                For Each param In listKoeffStroemung
                    listLws(index) = LwStr_Kanal(volumeFlow, statDruckDiff, CInt(param.Frequenz), R, G, param.C.Value, param.K_vol_ValueOrNaN, param.K_dp.Value, param.K_a_s_ValueOrNaN)
                    index += 1
                Next
            End If
            Return listLws
        End Function

        ''' <summary>
        ''' Returns each silencer set's De value in list order; LwStr_KanalSchalldaempfer subtracts
        ''' these same values from the duct level.
        ''' </summary>
        Public Function De_f(listKoefSilencer As IEnumerable(Of AcousticVFCParamLegacy)) As Double()
            Return listKoefSilencer.Select(Function(param) param.De_ValueOrNaN).ToArray
        End Function

#End Region


#Region "Private Methods"

        ''' <summary>
        ''' The pressure term is the static difference plus one dynamic pressure, via
        ''' TotalDruckDiff.
        ''' </summary>
        Private Function Lw_Ab_Of_F(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal R As Double, ByVal G As Double, ByVal S As Double, ByVal C As Double, ByVal koeff_Vol As Double, ByVal koeff_Dp As Double, ByVal koeff_S As Double) As Double
            Return LwAbFunc(volumeFlow, statDruckDiff, R, G, S, C, koeff_Vol, koeff_Dp, koeff_S, AddressOf TotalDruckDiff)
        End Function

        ''' <summary>
        ''' Duct level without a silencer: TotalDruckDiff as the pressure, the area term on R·G,
        ''' plus the band's reflection term.
        ''' </summary>
        Private Function LwStr_Kanal(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal frequenz As Double, ByVal R As Double, ByVal G As Double, ByVal C As Double, ByVal koeff_Vol As Double, ByVal koeff_Dp As Double, ByVal koeff_A As Double) As Double
            Return SchallleistungspegelFunc(volumeFlow, statDruckDiff, R, G, C, koeff_Vol, koeff_Dp, koeff_A, 1, AddressOf TotalDruckDiff) + Lw_Reflexion(frequenz, R, G)
        End Function
        ''' <summary>
        ''' Two sources per band. The duct level uses the total pressure minus the silencer loss,
        ''' less De; the silencer's own noise uses that loss alone. Both get the same reflection
        ''' term and are then energy-added, so 50 dB and 50 dB give about 53.01 dB.
        ''' </summary>
        Private Function LwStr_KanalSchalldaempfer(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal frequenz As Double, ByVal R As Double, ByVal G As Double, ByVal paramLegacyStr As AcousticVFCParamLegacy, ByVal paramLegacySilencer As AcousticVFCParamLegacy) As Double
            Dim reflexion As Double = Lw_Reflexion(frequenz, R, G)
            Dim LwKanal As Double = LwKanalDiffDruckOhneReflexion(volumeFlow, statDruckDiff, frequenz, R, G, paramLegacyStr.C_ValueOrNaN, paramLegacyStr.K_vol_ValueOrNaN, paramLegacyStr.K_dp_ValueOrNaN, paramLegacyStr.K_a_s_ValueOrNaN, _
                                                paramLegacySilencer.Zeta_ValueOrNaN) + reflexion - paramLegacySilencer.De_ValueOrNaN
            Dim LwTS As Double = Lw_TS_OhneReflexion(volumeFlow, statDruckDiff, frequenz, R, G, paramLegacySilencer.C_ValueOrNaN, paramLegacySilencer.K_vol_ValueOrNaN, paramLegacySilencer.K_dp_ValueOrNaN, 0, paramLegacySilencer.Zeta_ValueOrNaN) + reflexion

            Return 10 * Log10((10 ^ (LwKanal / 10) + 10 ^ (LwTS / 10)))
        End Function


        Private Function LwKanalDiffDruckOhneReflexion(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal frequenz As Double, ByVal R As Double, ByVal G As Double, ByVal C As Double, ByVal koeff_Vol As Double, ByVal koeff_Dp As Double, _
                                        ByVal koeff_A As Double, zeta As Double) As Double
            Return SchallleistungspegelFunc(volumeFlow, statDruckDiff, R, G, C, koeff_Vol, koeff_Dp, koeff_A, zeta, AddressOf TotalMinusSchalldaempferDruck)
        End Function

        ''' <summary>
        ''' Lw = koeff_Vol·log10(Q) + koeff_Dp·log10(p) + koeff_A·log10(R·G) + C, with p from
        ''' druckFunc. A p of 0 gives negative infinity and a negative p gives NaN, which then
        ''' carries through every energy sum.
        ''' </summary>
        Private Function SchallleistungspegelFunc(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal R As Double, ByVal G As Double, ByVal C As Double, ByVal koeff_Vol As Double, ByVal koeff_Dp As Double, _
                                       ByVal koeff_A As Double, ByVal zetha As Double, ByVal druckFunc As Func(Of Double, Double, Double, Double, Double, Double)) As Double
            Dim anschlussQuerschnitt As Double = GetAnschlussQuerschnitt(R, G)

            Dim Lw As Double = koeff_Vol * Log10(volumeFlow) + _
                               koeff_Dp * Log10(druckFunc(statDruckDiff, volumeFlow, R, G, zetha)) + _
                               koeff_A * Log10(anschlussQuerschnitt) + C
            Return Lw
        End Function
        ''' <summary>
        ''' Like SchallleistungspegelFunc, but the area term uses S from SList and druckFunc always
        ''' gets zeta 1.
        ''' </summary>
        Private Function LwAbFunc(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal R As Double, ByVal G As Double, ByVal S As Double, ByVal C As Double, ByVal koeff_Vol As Double, ByVal koeff_Dp As Double, _
                                       ByVal koeff_S As Double, ByVal druckFunc As Func(Of Double, Double, Double, Double, Double, Double)) As Double

            Dim result As Double
            ' bei Lw_Ab_f ist der Koeffizient vom Anschlussquerschnitt die Fläche S
            result = koeff_Vol * Log10(volumeFlow) + koeff_Dp * Log10(druckFunc(statDruckDiff, volumeFlow, R, G, 1)) + koeff_S * Log10(S) + C

            Return result

        End Function
        ''' <summary>
        ''' Unlike AcousticFormulars.Lw_Reflexion, the second term is scaled by G/R. For size 125 at
        ''' 63 Hz: area 0.0304 m², (340/(4π·63))² ≈ 0.1845, m ≈ 38.1, so 10·log10(39.1) ≈ 15.9 dB,
        ''' plus about 0.019 dB. Because m falls with f², the term shrinks at higher bands.
        ''' </summary>
        Private Function Lw_Reflexion(ByVal frequenz As Double, ByVal R As Double, ByVal G As Double) As Double
            Dim m As Double
            Dim anschlussQuerschnitt As Double = GetAnschlussQuerschnitt(R, G)
            m = raumwinkel / anschlussQuerschnitt * (schallgeschwindigkeit / (4 * PI * frequenz)) ^ 2
            Return 10 * Log10((1 + m)) + GetM(G, R) * (0.04283 * Log10(frequenz * Sqrt(anschlussQuerschnitt)) - 0.0303)
        End Function

        Private Function GetAnschlussQuerschnitt(R As Double, G As Double) As Double
            Return R * G
        End Function

        Private Function GetM(G As Double, R As Double) As Double
            Return G / R
        End Function

        Private Function Lw_TS_OhneReflexion(ByVal volumeFlow As Double, ByVal statDruckDiff As Double, ByVal frequenz As Double, ByVal R As Double, ByVal G As Double, ByVal C As Double, ByVal koeff_Vol As Double, ByVal koeff_Dp As Double, _
                                        ByVal koeff_A As Double, ByVal zeta As Double) As Double
            ' Lw für Schalldämpfer ohne Berücksichtigung der Reflexion
            Dim Lw As Double
            Lw = SchallleistungspegelFunc(volumeFlow, statDruckDiff, R, G, C, koeff_Vol, koeff_Dp, 0, zeta, AddressOf DruckverlustSchalldaempfer)

            Return Lw

        End Function


        ''' <summary>
        ''' zetha times the dynamic pressure of the flow through R·G.
        ''' </summary>
        Private Function VarDruckDiff(VolumeFlow As Double, R As Double, G As Double, zetha As Double) As Double
            Return zetha * DynDruckDiff(VolumeFlow, R, G)
        End Function

        Private Function DynDruckDiff(volume As Double, R As Double, G As Double) As Double

            Dim v As Double = Luftgeschwindigkeit(volume, R, G)
            Return 0.6 * v ^ 2

        End Function
        Private Function Luftgeschwindigkeit(ByVal volume As Double, ByVal R As Double, ByVal G As Double) As Double
            Dim v_str As Double
            ' Converts m³/h to m³/s, then divides by the area: 360 m³/h at size 125 gives
            ' 0.1/0.0304 ≈ 3.29 m/s.
            v_str = volume / 3600 / GetAnschlussQuerschnitt(R, G) ' v_str in m/s
            Return v_str

        End Function
        ''' <summary>
        ''' The zetha argument is not used; the dynamic term always has zeta 1.
        ''' </summary>
        Private Function TotalDruckDiff(StatDruckDiff As Double, VolumeFlow As Double, R As Double, G As Double, zetha As Double) As Double
            'Verlust durch Schalldämpfer + Verluste vom Durchfluss (im Zutrittsquerschnitt z=1)
            Dim result As Double
            result = StatDruckDiff + VarDruckDiff(VolumeFlow, R, G, 1)
            Return result
        End Function


        ''' <summary>
        ''' StatDruckDiff is not used; only zeta times the dynamic pressure counts.
        ''' </summary>
        Private Function DruckverlustSchalldaempfer(StatDruckDiff As Double, VolumeFlow As Double, R As Double, G As Double, ByVal zeta As Double) As Double
            'Verlust Schalldämpfer + Verlust Umkehrstrom
            Dim result As Double
            result = VarDruckDiff(VolumeFlow, R, G, zeta)
            Return result
        End Function


        ''' <summary>
        ''' Works out to StatDruckDiff + (1 − zeta)·dynamic pressure. For example, 50 static, 6.49
        ''' dynamic and zeta 3.02 give about 36.9. A non-positive result makes the caller's log10
        ''' negative infinity or NaN.
        ''' </summary>
        Private Function TotalMinusSchalldaempferDruck(StatDruckDiff As Double, VolumeFlow As Double, R As Double, G As Double, ByVal zeta As Double) As Double
            Dim druckZuluft As Double
            Dim druckVerlustSchalldaempfer As Double
            Dim result As Double
            druckZuluft = TotalDruckDiff(StatDruckDiff, VolumeFlow, R, G, 1)
            druckVerlustSchalldaempfer = VolumeflowSilenzio.DruckverlustSchalldaempfer(StatDruckDiff, VolumeFlow, R, G, zeta)
            result = druckZuluft - druckVerlustSchalldaempfer
            Return result
        End Function

        ''' <summary>
        ''' Floored at 0, and stays 0 until Q reaches about 1.6·10^6. For example, Q = 1000 gives
        ''' −14.05, so 0.
        ''' </summary>
        Private Function KorrekturStroemung(ByVal volume As Double) As Double
            Dim result As Double = 4.377 * Log10(volume) - 27.185

            Return CDbl(IIf(result > 0, result, 0))
        End Function


        ''' <summary>
        ''' Adds each octave column over all returned rows; with no rows, every sum stays 0.
        ''' Dictionary.Add throws on an existing key, so this can fill AttenuationOctave only once,
        ''' as Sub New does.
        ''' </summary>
        Private Sub SetAttenuation()

            Dim atts As IEnumerable(Of VFC_SystemAttenuationLegacy) = Zalnero.GetLegacy_VFC_SystemAttenuation()
            Dim sumAttenuation As Double() = New Double(7) {}

            For Each att As VFC_SystemAttenuationLegacy In atts
                sumAttenuation(0) += att.F63Hz
                sumAttenuation(1) += att.F125Hz
                sumAttenuation(2) += att.F250Hz
                sumAttenuation(3) += att.F500Hz
                sumAttenuation(4) += att.F1kHz
                sumAttenuation(5) += att.F2kHz
                sumAttenuation(6) += att.F4kHz
                sumAttenuation(7) += att.F8kHz
            Next

            AttenuationOctave.Add(63, sumAttenuation(0))
            AttenuationOctave.Add(125, sumAttenuation(1))
            AttenuationOctave.Add(250, sumAttenuation(2))
            AttenuationOctave.Add(500, sumAttenuation(3))
            AttenuationOctave.Add(1000, sumAttenuation(4))
            AttenuationOctave.Add(2000, sumAttenuation(5))
            AttenuationOctave.Add(4000, sumAttenuation(6))
            AttenuationOctave.Add(8000, sumAttenuation(7))

        End Sub
        ''' <summary>
        ''' Only RList membership is tested; the other size tables must share its keys.
        ''' </summary>
        Private Sub CheckGroesse(ByVal groesse As Integer)
            If Not RList.ContainsKey(groesse) Then
                Throw New ArgumentOutOfRangeException("Falsche Groesse: " & groesse.ToString)
            End If
        End Sub

#End Region


    End Module

End Namespace
