' Computes octave-band and A-weighted sound power and sound pressure levels for one unit series,
' and insertion losses as the A-weighted power level minus the A-weighted pressure level. The
' array-returning members fetch parameter sets from the injected repository and pass them to the
' VolumeflowSilenzio formulas. The TZTA and TS members instead read a per-instance coefficient
' dictionary that Init_Alle_Koeffizenten_Silenzio fills once from a repository resolved through
' the service locator; every Public one of them calls that initializer first. From the nominal
' size they derive an effective area and a pressure that includes a dynamic term, build eight
' per-octave level dictionaries keyed by Frequenzen, and reduce them with
' OctaveValues2ARatedValue.
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Math.Formulars
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator

Public Class SilenzioAcousticCalculator
    Implements IAcousticCalculator

    ''' <summary>
    ''' Series passed to every repository query, with any "-Lab" text removed by the constructor.
    ''' </summary>
    Private _serie As String
    Private _service As IAcousticVFCParamRepository
    ''' <summary>
    ''' Octave band keys in ascending order. A key's position is the index into each eight-value
    ''' coefficient list built by GetDataFromRepositoy, and CInt turns a key such as "0063" into the
    ''' frequency 63 used in the Delta_Lad term.
    ''' </summary>
    Private Frequenzen As String() = {"0063", "0125", "0250", "0500", "1000", "2000", "4000", "8000"}

    Public Enum GenRad
        Generated
        Radiated
    End Enum
    ''' <summary>
    ''' Coefficient cache keyed by names such as "Silenzio_Alle_Zu_Kvol" or "Silenzio_TS_125_Zeta".
    ''' It is Nothing until the first successful Init_Alle_Koeffizenten_Silenzio, and it is reset to
    ''' Nothing if loading fails, so the next call reloads everything.
    ''' </summary>
    Private Alle_Koeffizenten As Dictionary(Of String, List(Of Double)) 'Koeffizenten Alle
    Private VFC_AcousticData As VFC_Acoustic_CoefficientsLegacy 'Objekt

    ''' <summary>
    ''' A Nothing serie fails in Replace, because the string is dereferenced before anything else
    ''' happens.
    ''' </summary>
    Public Sub New(serie As String, service As IAcousticVFCParamRepository)
        _service = service
        _serie = serie.Replace("-Lab", "")
    End Sub

    Public Function GetGeneratedOctaveSoundPowerLevel(size As Integer, deltaP As Double, Volumeflow As Double, WithSilencer As Boolean, Optional Volumeflow2 As Double = 0) As Double() Implements IAcousticCalculator.GetGeneratedOctaveSoundPowerLevel
        ' Repository query for the generated-noise parameter set of this series (selector 0,
        ' cladding flag False); GetAverageGeneratedSoundLevel uses the same query.
        Dim vfc As IEnumerable(Of AcousticVFCParamLegacy) = _service.GetParams(_serie, "", 0, False)
        Dim des As IEnumerable(Of AcousticVFCParamLegacy) = Nothing
        ' Silencer parameters are fetched only when requested; otherwise Lw_Str receives Nothing
        ' for them together with WithSilencer = False.
        If WithSilencer Then
            des = _service.GetSilencerParamsBySerie(_serie, "", size)
        End If

        'Hier wird  das LW [0063].....[8000] zurückgegeben 
        Return VolumeFlowFormulas.VolumeflowSilenzio.Lw_Str(Volumeflow, deltaP, size, vfc, des, WithSilencer)
    End Function

    Public Function GetRadiatedOctaveSoundPowerLevel(size As Integer, deltaP As Double, Volumeflow As Double, WithCladding As Boolean, Optional VolumeFlow2 As Double = Nothing) As Double() Implements IAcousticCalculator.GetRadiatedOctaveSoundPowerLevel
        ' Selector 1 with the cladding flag picks the radiated parameter set, the same query
        ' GetAverageRadiatedSoundLevel uses.
        Dim vfc = _service.GetParams(_serie, "", 1, WithCladding)

        Return VolumeFlowFormulas.VolumeflowSilenzio.Lw_Ab(Volumeflow, deltaP, size, vfc)
    End Function

    Public Function GetInsertionLossOctave(size As Integer) As Double() Implements IAcousticCalculator.GetInsertionLossOctave
        Dim silencerParams = _service.GetSilencerParamsBySerie(_serie, "", size)

        Return VolumeFlowFormulas.VolumeflowSilenzio.De_f(silencerParams)
    End Function

    Public Function GetAverageRadiatedSoundLevel(withCladding As Boolean, listRadiatedSoundLevel As Double()) As Double Implements IAcousticCalculator.GetAverageRadiatedSoundLevel
        ' Rejects a Nothing array or one without exactly eight octave values before any repository
        ' access.
        CheckList(listRadiatedSoundLevel)

        Return VolumeFlowFormulas.VolumeflowSilenzio.Lp_Ab(_service.GetParams(_serie, "", 1, withCladding), listRadiatedSoundLevel)
    End Function

    Public Function GetAverageGeneratedSoundLevel(size As Integer, VolumeFlow As Double, listGeneratedSoundLevel As Double(), Optional VolumeFlow2 As Double = Nothing) As Double Implements IAcousticCalculator.GetAverageGeneratedSoundLevel
        CheckList(listGeneratedSoundLevel)

        Dim vfc = _service.GetParams(_serie, "", 0, False)

        Return VolumeFlowFormulas.VolumeflowSilenzio.Lp_Str(VolumeFlow, vfc, listGeneratedSoundLevel)
    End Function

    Public Function GetAverageInsertionLossGenerated_TZTA(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.GetAverageInsertionLossGenerated_TZTA

        'Berechnung Einfügedämpfung generiert Silenzio--------------------------------

        Dim LW_Generated_TZTA As New Dictionary(Of String, Double) 'LW für Zuluft, Zu/-Abluft für TZTA
        Dim LP_Generated_TZTA As New Dictionary(Of String, Double) 'LP für Zuluft, Zu/-Abluft für TZTA

        ' Loads the coefficient cache on first use; the CalcLW/CalcLP helpers index it directly
        ' and would fail without it.
        Init_Alle_Koeffizenten_Silenzio()
        Dim Aeff As Double = CalcAeffSilenzio(NominalSize)
        ' Velocity from a volume flow per hour, hence the division by 3600. Example: Vol 360 at
        ' size "125" gives 0.1 / 0.0304 ≈ 3.29; 0.6 × 3.29² ≈ 6.49 is then added to dpStat, so
        ' dpStat 50 becomes about 56.49.
        Dim VRad As Double = Vol / 3600 / Aeff
        LW_Generated_TZTA = CalcLW_Generated_TZTA(serie, NominalSize, Vol, Aeff, dpStat + 0.6 * VRad ^ 2)
        LP_Generated_TZTA = CalcLP_Generated_TZTA(serie, Vol, Aeff, dpStat + 0.6 * VRad ^ 2)

        Dim LWA_Generated_TZTA As Double = OctaveValues2ARatedValue(LW_Generated_TZTA)
        Dim LPA_Generated_TZTA As Double = OctaveValues2ARatedValue(LP_Generated_TZTA)

        ' The per-octave gap between LW and LP is Delta_L plus the volume-flow term, so it varies
        ' by octave, and the A-weighted difference depends on the spectrum.
        Dim Delta_LWA_Generated_TZTA As Double = LWA_Generated_TZTA - LPA_Generated_TZTA 'Einfügedämpfung generiert TZTA
        Return Delta_LWA_Generated_TZTA

    End Function

    Public Function CalcLWA_Generated_TZTA(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.CalcLWA_Generated_TZTA

        'Berechnung Einfügedämpfung generiert Silenzio--------------------------------

        Dim LW_Generated_TZTA As New Dictionary(Of String, Double) 'LW für Zuluft, Zu/-Abluft für TZTA

        Init_Alle_Koeffizenten_Silenzio()
        Dim Aeff As Double = CalcAeffSilenzio(NominalSize)
        Dim VRad As Double = Vol / 3600 / Aeff
        LW_Generated_TZTA = CalcLW_Generated_TZTA(serie, NominalSize, Vol, Aeff, dpStat + 0.6 * VRad ^ 2)

        Return OctaveValues2ARatedValue(LW_Generated_TZTA)

    End Function

    Public Function CalcLWA_Generated_TS(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.CalcLWA_Generated_TS

        'Berechnung Einfügedämpfung generiert Silenzio--------------------------------

        Dim LW_Generated_TS As New Dictionary(Of String, Double) 'LW für Zuluft, Zu/-Abluft für TS

        Init_Alle_Koeffizenten_Silenzio()
        Dim Aeff As Double = CalcAeffSilenzio(NominalSize)
        Dim VRad As Double = Vol / 3600 / Aeff
        ' Same pressure preparation as CalcLWA_Generated_TZTA, but the spectrum also includes the
        ' TS share from CalcLW_Generated_TZTA_TS.
        LW_Generated_TS = CalcLW_Generated_TZTA_TS(serie, NominalSize, Vol, Aeff, dpStat + 0.6 * VRad ^ 2)

        Return OctaveValues2ARatedValue(LW_Generated_TS)

    End Function

    ''' <summary>
    ''' Effective area per nominal size string. Only "125" to "315" are known; any other text
    ''' returns NaN, which then turns VRad, the logarithms and every result derived from it into
    ''' NaN.
    ''' </summary>
    Private Function CalcAeffSilenzio(NominalSize As String) As Double
        'Berechnung Aeff für Silenzio

        Select Case NominalSize
            Case "125"
                CalcAeffSilenzio = 0.0304
            Case "160"
                CalcAeffSilenzio = 0.046815999999999997
            Case "200"
                CalcAeffSilenzio = 0.09555
            Case "250"
                CalcAeffSilenzio = 0.12019800000000001
            Case "315"
                CalcAeffSilenzio = 0.2
            Case Else
                CalcAeffSilenzio = Double.NaN
        End Select

    End Function

    Private Function CalcLW_Generated_TZTA(serie As String, NominalSize As String, vol As Double, AEff As Double, dPDyn As Double) As Dictionary(Of String, Double)
        'Berechnung LW generiert Silenzio für Zuluft und Zu-/Abluftgeräte für TZTA

        Dim lw_zu_zzb As New Dictionary(Of String, Double) 'LW für Zuluft, Zu/-Abluft für TZTA

        Dim K_vol, K_DP, K_A, C, Delta_Lad As Double
        Dim Index As Integer
        ' Any series starting with "TZ" uses the "Zu" coefficients and every other series uses
        ' "Ab". Passing "{0}" as an argument keeps a placeholder, so "TZ…" yields
        ' "Silenzio_Alle_Zu_{0}" and then "Silenzio_Alle_Zu_Kvol".
        Dim alleAorZus As String = If(serie.StartsWith("TZ"), "Zu", "Ab") 'Alle
        Dim Koeff_format As String = String.Format("Silenzio_Alle_{0}_{1}", alleAorZus, "{0}")
        Dim Koeff_name As String

        For Each Freq In Frequenzen
            Index = Array.IndexOf(Frequenzen, Freq)

            Koeff_name = String.Format(Koeff_format, "Kvol")
            ' A missing key throws KeyNotFoundException from Item.
            K_vol = Alle_Koeffizenten.Item(Koeff_name)(Index)
            Koeff_name = String.Format(Koeff_format, "KDp")
            K_DP = Alle_Koeffizenten.Item(Koeff_name)(Index)
            Koeff_name = String.Format(Koeff_format, "KA")
            K_A = Alle_Koeffizenten.Item(Koeff_name)(Index)
            Koeff_name = String.Format(Koeff_format, "C")
            C = Alle_Koeffizenten.Item(Koeff_name)(Index)
            ' Area-dependent correction, largest at low frequency and small area. Example: 63 Hz
            ' with AEff 0.0304 gives about 15.9 dB; 1000 Hz with AEff 0.2 gives about 0.18 dB.
            Delta_Lad = 10 * System.Math.Log10(1 + ((27.05634032562221 / CInt(Freq)) ^ 2) * ((2 * System.Math.PI) / AEff)) + 1 * ((0.04283 * System.Math.Log10(CInt(Freq) * AEff ^ 0.5)) - 0.0303)

            ' Level is linear in the log10 of volume flow, pressure and area. A pressure or flow
            ' of zero gives negative infinity from Log10, and a negative one gives NaN.
            lw_zu_zzb(Freq) = K_vol * System.Math.Log10(vol) + K_DP * System.Math.Log10(dPDyn) + K_A * System.Math.Log10(AEff) + C + Delta_Lad
        Next

        Return lw_zu_zzb

    End Function

    ''' <summary>
    ''' Reads the cache without initializing it, so callers must have run
    ''' Init_Alle_Koeffizenten_Silenzio first. Through the interface this is reached as
    ''' CalcLW_Generated_TS even though it is declared Private.
    ''' </summary>
    Private Function CalcLW_Generated_TZTA_TS(serie As String, NominalSize As String, Vol As Double, AEff As Double, dPDyn As Double) As Dictionary(Of String, Double) Implements IAcousticCalculator.CalcLW_Generated_TS
        'Berechnung LW generiert Silenzio für Zuluft und Zu-/Abluftgeräte für TS

        Dim lw_zu_zzb_ts As New Dictionary(Of String, Double) 'LW für Zuluft, Zu/-Abluft für TS
        Dim Key_Kvol, Key_KDp, Key_De, Key_C, Key_Zeta As String
        Dim Index As Integer
        Dim K_vol, K_DP, K_A, C, dP_Gesamt, VRad, VolStr, dP_TS, LW_TS, A_Eff, Delta_Lad, K_DP_TS, C_TS, De_TS, Zeta As Double
        Dim Koeff_format As String = String.Format("Silenzio_Alle_{0}_{1}", If(serie.StartsWith("TZ"), "Zu", "Ab"), "{0}")

        Key_Kvol = String.Format("Silenzio_TS_{0}_Kvol", NominalSize)
        Key_KDp = String.Format("Silenzio_TS_{0}_KDp", NominalSize)
        Key_C = String.Format("Silenzio_TS_{0}_C", NominalSize)
        Key_De = String.Format("Silenzio_TS_{0}_De", NominalSize)
        Key_Zeta = String.Format("Silenzio_TS_{0}_Zeta", NominalSize)

        CalcLW_Generated_TZTA(serie, NominalSize, Vol, AEff, dPDyn)

        A_Eff = AEff
        ' Zeta is stored as a single-element list, so only index 0 exists.
        Zeta = Alle_Koeffizenten.Item(Key_Zeta)(0)
        VolStr = Vol
        dP_Gesamt = dPDyn
        VRad = Vol / 3600 / AEff
        ' Pressure share assigned to the TS part. Example: Vol 360 at size "125" gives 0.6 × 3.29²
        ' × 2.539 ≈ 16.49, which leaves about 40.0 of a 56.49 dPDyn for the base part.
        dP_TS = 0.6 * VRad ^ 2 * Zeta

        Dim Koeff_name As String

        For Each Freq In Frequenzen
            Index = Array.IndexOf(Frequenzen, Freq)

            Dim K_vol_TS As Double = Alle_Koeffizenten.Item(Key_Kvol)(Index)
            K_DP_TS = Alle_Koeffizenten.Item(Key_KDp)(Index)
            C_TS = Alle_Koeffizenten.Item(Key_C)(Index)
            De_TS = Alle_Koeffizenten.Item(Key_De)(Index)

            Delta_Lad = 10 * System.Math.Log10(1 + ((27.05634032562221 / CInt(Freq)) ^ 2) * ((2 * System.Math.PI) / AEff)) + 1 * ((0.04283 * System.Math.Log10(CInt(Freq) * AEff ^ 0.5)) - 0.0303)

            ' TS level uses the TS pressure share and has no area coefficient; the TS lists are
            ' loaded without KA.
            LW_TS = K_vol_TS * System.Math.Log10(VolStr) + K_DP_TS * System.Math.Log10(dP_TS) + C_TS + Delta_Lad 'Lw TS

            Koeff_name = String.Format(Koeff_format, "Kvol")
            K_vol = Alle_Koeffizenten.Item(Koeff_name)(Index)
            Koeff_name = String.Format(Koeff_format, "KDp")
            K_DP = Alle_Koeffizenten.Item(Koeff_name)(Index)
            Koeff_name = String.Format(Koeff_format, "KA")
            K_A = Alle_Koeffizenten.Item(Koeff_name)(Index)
            Koeff_name = String.Format(Koeff_format, "C")
            C = Alle_Koeffizenten.Item(Koeff_name)(Index)

            ' Energetic sum of two sources: the base level, at the remaining pressure and reduced
            ' by De_TS, plus LW_TS. Example: 50 dB and 50 dB combine to about 53.0 dB. If dPDyn
            ' does not exceed dP_TS, Log10 of the remainder yields negative infinity or NaN, and
            ' that value propagates into the sum.
            lw_zu_zzb_ts(Freq) = 10 * System.Math.Log10(10 ^ ((K_vol * System.Math.Log10(VolStr) + K_DP * System.Math.Log10(dP_Gesamt - dP_TS) + K_A * System.Math.Log10(A_Eff) + C + Delta_Lad - De_TS) / 10) + 10 ^ (LW_TS / 10))
        Next

        Return lw_zu_zzb_ts

    End Function

    Private Function CalcLP_Generated_TZTA(serie As String, vol As Double, AEff As Double, dPDyn As Double) As Dictionary(Of String, Double)
        'Berechnung LP generiert Silenzio für Zuluft und Zu-/Abluftgeräte für TZTA

        Dim lp_ab_zu_zzb As New Dictionary(Of String, Double) 'LP für Zuluft und Zu-/Abluftgeräte für TZTA
        Dim K_vol, K_DP, K_A, C, Delta_Lad As Double
        Dim Index As Integer
        Dim Lw, Delta_L As Double

        Dim alleAorZus As String = If(serie.StartsWith("TZ"), "Zu", "Ab") 'Alle
        Dim Koeff_format As String = String.Format("Silenzio_Alle_{0}_{1}", alleAorZus, "{0}")
        Dim Koeff_name As String

        For Each Freq In Frequenzen

            Index = Array.IndexOf(Frequenzen, Freq)

            Koeff_name = String.Format(Koeff_format, "Kvol")
            K_vol = Alle_Koeffizenten.Item(Koeff_name)(Index)

            Koeff_name = String.Format(Koeff_format, "KDp")
            K_DP = Alle_Koeffizenten.Item(Koeff_name)(Index)

            Koeff_name = String.Format(Koeff_format, "KA")
            K_A = Alle_Koeffizenten.Item(Koeff_name)(Index)

            Koeff_name = String.Format(Koeff_format, "C")
            C = Alle_Koeffizenten.Item(Koeff_name)(Index)

            Delta_Lad = 10 * System.Math.Log10(1 + ((27.05634032562221 / CInt(Freq)) ^ 2) * ((2 * System.Math.PI) / AEff)) + 1 * ((0.04283 * System.Math.Log10(CInt(Freq) * AEff ^ 0.5)) - 0.0303)

            Lw = K_vol * System.Math.Log10(vol) + K_DP * System.Math.Log10(dPDyn) + K_A * System.Math.Log10(AEff) + C + Delta_Lad 'Lw Zuluft/Zuabluftgerät 
            Delta_L = Alle_Koeffizenten.Item("Silenzio_Umlenkung")(Index) + Alle_Koeffizenten.Item("Silenzio_Raumdaempfung")(Index) + Alle_Koeffizenten.Item("Silenzio_MR")(Index)
            ' Extra reduction is max(0, 4.377·ln(vol) − 27.185), which stays 0 up to about vol
            ' 498. Example: vol 1000 gives 4.377 × 6.908 − 27.185 ≈ 3.05 dB.
            lp_ab_zu_zzb(Freq) = Lw - Delta_L - If(4.377 * System.Math.Log(vol) - 27.185 > 0, 4.377 * System.Math.Log(vol) - 27.185, 0) 'Lp = Lw - Delta_L
        Next

        Return lp_ab_zu_zzb

    End Function

    Private Function CalcLP_Generated_TZTA_TS(serie As String, NominalSize As String, Vol As Double, AEff As Double, dPDyn As Double) As Dictionary(Of String, Double)
        'Berechnung LP generiert Silenzio für Zuluft und Zu-/Abluftgeräte für TZTA

        Dim lp_ab_zu_zzb_ts As New Dictionary(Of String, Double) 'LP für Zuluft und Zu-/Abluftgeräte für TZTA
        Dim Index As Integer
        Dim Delta_L As Double
        Dim lw_zu_zzb_ts As New Dictionary(Of String, Double)

        Dim e As Double = 2.718281828459045#
        Dim VolStr As Double = Vol

        ' The TS spectrum is recomputed here, so the TS insertion loss calculates it twice per
        ' call.
        lw_zu_zzb_ts = CalcLW_Generated_TZTA_TS(serie, NominalSize, Vol, AEff, dPDyn) 'LW für Zuluft/Zu-/Abluftgerät TS

        For Each Freq In Frequenzen

            Index = Array.IndexOf(Frequenzen, Freq)
            Delta_L = Alle_Koeffizenten.Item("Silenzio_Umlenkung")(Index) + Alle_Koeffizenten.Item("Silenzio_Raumdaempfung")(Index) + Alle_Koeffizenten.Item("Silenzio_MR")(Index)
            Dim LW As Double = lw_zu_zzb_ts.Item(Freq)
            ' Math.Log with base e is the natural logarithm, giving the same term as
            ' CalcLP_Generated_TZTA.
            lp_ab_zu_zzb_ts(Freq) = LW - Delta_L - If(4.377 * System.Math.Log(VolStr, e) - 27.185 > 0, 4.377 * System.Math.Log(VolStr, e) - 27.185, 0) 'Lp_generated = Lw - Delta_L
        Next

        Return lp_ab_zu_zzb_ts

    End Function

    Private Sub Init_Alle_Koeffizenten_Silenzio()
        Dim Zeta As Double
        ' Loads only when the cache is empty, so later calls reuse the same values for the
        ' lifetime of this instance.
        If IsNothing(Alle_Koeffizenten) Then
            Alle_Koeffizenten = New Dictionary(Of String, List(Of Double)) 'Koeffizienten Alle
            Try

            Dim Koeff_list() As String = {"Silenzio_Freq",
                                          "Silenzio_Umlenkung",
                                          "Silenzio_Raumdaempfung", "Silenzio_MR"} 'Koeffizientenliste
            Dim GenRadi, Koeff_name, Koeff_type As String
            Dim alleAorZus As String
            Dim NominalSize As String

            For Each Koeff_type In Koeff_list
                ' VFC_AcousticData keeps the record fetched for the current key; the dictionary
                ' entry comes from a second GetByKey call on the next line.
                VFC_AcousticData = ServiceLocator.Current.GetInstance(Of IVFC_Acoustic_CoefficientsRepository)().GetByKey(Koeff_type)
                ' String.Format with no arguments returns the key unchanged, because these names
                ' contain no placeholders.
                Alle_Koeffizenten(String.Format(Koeff_type)) = GetDataFromRepositoy(ServiceLocator.Current.GetInstance(Of IVFC_Acoustic_CoefficientsRepository)().GetByKey(String.Format(Koeff_type)))
            Next

            ''''''''''''''''''''''''''''''''Silenzio Alle''''''''''''''''''''''''''''''''

            For Each alleAorZus In {"With_D", "Without_D"}

                GenRadi = "Silenzio_{0}_{1}_{2}"
                GenRadi = String.Format(GenRadi, "Radiated", alleAorZus, "{0}") 'Silenzio_TS add Name

                For Each Koeff_type In {"Kvol", "KDp", "KA", "C"}
                    Alle_Koeffizenten(String.Format(GenRadi, Koeff_type)) = GetDataFromRepositoy(ServiceLocator.Current.GetInstance(Of IVFC_Acoustic_CoefficientsRepository)().GetByKey(String.Format(GenRadi, Koeff_type)))
                Next

            Next

            'Silenzio Radiated
            ''''''''''''''''''''''''''''''''Silenzio TS''''''''''''''''''''''''''''''''

            For Each NominalSize In {"125", "160", "200", "250", "315"}

                GenRadi = "Silenzio_{0}_{1}_{2}"
                GenRadi = String.Format(GenRadi, "TS", NominalSize, "{0}") 'Silenzio_TS add Name

                ' The TS tables hold Kvol, KDp, C and De per size, and CalcLW_Generated_TZTA_TS
                ' reads all four.
                For Each Koeff_type In {"Kvol", "KDp", "C", "De"} 'ohne KA
                    Alle_Koeffizenten(String.Format(GenRadi, Koeff_type)) = GetDataFromRepositoy(ServiceLocator.Current.GetInstance(Of IVFC_Acoustic_CoefficientsRepository)().GetByKey(String.Format(GenRadi, Koeff_type)))
                Next

                'Nur für TS, also für Zuluft, Zu/-Abluft für TZTA
                Koeff_type = String.Format(GenRadi, "Zeta")

                ' Zeta values are fixed in code per size rather than read from the repository;
                ' they scale dP_TS.
                Select Case NominalSize

                    Case "125"
                        Zeta = 2.539449245
                    Case "160"
                        Zeta = 2.445304796
                    Case "200"
                        Zeta = 6.914767202
                    Case "250"
                        Zeta = 5.446271731
                    Case "315"
                        Zeta = 3.44576112
                End Select

                Alle_Koeffizenten(Koeff_type) = New List(Of Double) From {Zeta}

            Next


            'Die anderen (_Zu/Abluft)

            For Each Koeff_name In {"Silenzio_Alle_Zu_{0}",
                                    "Silenzio_Alle_Ab_{0}"}

                For Each Koeff_type In {"Kvol", "KDp", "KA", "C"}

                    ' Removing the key before the indexer assignment means the entry is always
                    ' replaced with freshly loaded values.
                    Alle_Koeffizenten.Remove(String.Format(Koeff_name, Koeff_type))

                    Alle_Koeffizenten(String.Format(Koeff_name, Koeff_type)) = GetDataFromRepositoy(ServiceLocator.Current.GetInstance(Of IVFC_Acoustic_CoefficientsRepository)().GetByKey(String.Format(Koeff_name, Koeff_type)))

                Next

            Next
            Catch
                ' Discards the partially filled cache so the next caller reloads from scratch,
                ' then rethrows the original exception.
                Alle_Koeffizenten = Nothing
                Throw
            End Try

        End If
    End Sub

    ''' <summary>
    ''' A-weights each octave with the standard corrections (−26.2, −16.1, −8.6, −3.2, 0, +1.2,
    ''' +1.0, −1.1 dB) and sums energetically. Example: 60 dB in all eight octaves gives about 67.0
    ''' dB(A). All eight keys must be present, or Item throws.
    ''' </summary>
    Private Function OctaveValues2ARatedValue(LW As Dictionary(Of String, Double)) As Double

        OctaveValues2ARatedValue = 10 * System.Math.Log10(
                      10 ^ ((LW.Item("0063") - 26.2) / 10) + 10 ^ ((LW.Item("0125") - 16.1) / 10) + 10 ^ ((LW.Item("0250") - 8.6) / 10) + 10 ^ ((LW.Item("0500") - 3.2) / 10) + 10 ^ (LW.Item("1000") / 10) + 10 ^ ((LW.Item("2000") + 1.2) / 10) + 10 ^ ((LW.Item("4000") + 1) / 10) + 10 ^ ((LW.Item("8000") - 1.1) / 10))

    End Function

    Private Sub CheckList(list As Double())
        If list Is Nothing Then
            Throw New NullReferenceException("Liste ist nicht gesetzt.")
        End If

        ' Exactly eight values are expected, one per entry of Frequenzen.
        If list.Count <> 8 Then
            Throw New ArgumentOutOfRangeException("Liste muss 8 Werte enthalten: " & list.Count.ToString)
        End If
    End Sub

    Public Function GetAverageInsertionLossRadiated_TZTA(hasCladding As Boolean, NominalSize As String, Vol As Double, dpStat As Double, size As String) As Double Implements IAcousticCalculator.GetAverageInsertionLossRadiated_TZTA

        'Berechnung Einfügedämpfung abgestrahlt Silenzio

        Dim LW_Abgestrahlt_TZTA As New Dictionary(Of String, Double) 'LW abgestrahlt TZTA
        Dim LP_Abgestrahlt_TZTA As New Dictionary(Of String, Double) 'LP abgestrahlt TZTA

        Init_Alle_Koeffizenten_Silenzio()

        Dim Cladding_S, Cladding_B2_Pl, Cladding_B2_B As Integer
        Dim Cladding_Aab As Double

        ' Implicit string-to-Integer conversion: non-numeric text throws InvalidCastException, and
        ' numeric sizes outside the five cases fall to the zero defaults below.
        Dim size1 As Integer = NominalSize

        Select Case size1

            Case 315
                Cladding_S = 361 'Raumtiefe
            Case 250
                Cladding_S = 311
            Case 200
                Cladding_S = 281
            Case 160
                Cladding_S = 236
            Case 125
                Cladding_S = 236
            Case Else
                Cladding_S = 0

        End Select

        Select Case size1

            Case 315
                Cladding_B2_Pl = 900 'Außenlänge Wand 2
            Case 250
                Cladding_B2_Pl = 700
            Case 200
                Cladding_B2_Pl = 560
            Case 160
                Cladding_B2_Pl = 410
            Case 125
                Cladding_B2_Pl = 300
            Case Else
                Cladding_B2_Pl = 0

        End Select

        'projizierte Akustikinnenwandfläche

        Select Case size1

            Case 315
                Cladding_B2_B = 1440 'm
            Case 250
                Cladding_B2_B = 1440
            Case 200
                Cladding_B2_B = 1320
            Case 160
                Cladding_B2_B = 1035
            Case 125
                Cladding_B2_B = 1035
            Case Else
                Cladding_B2_B = 0

        End Select

        ' Equals 2·B2_B·(S + B2_Pl) / 10⁶. Example for 315: 2.88 × (0.361 + 0.9) ≈ 3.63. With the
        ' zero defaults the area is 0, and Log10 in CalcLW_Radiated_TZTA returns negative
        ' infinity.
        Cladding_Aab = (2 * Cladding_B2_B / 1000) * Cladding_S / 1000 + (2 * Cladding_B2_B / 1000) * Cladding_B2_Pl / 1000

        Dim Aeff As Double = CalcAeffSilenzio(NominalSize)
        Dim VRad As Double = Vol / 3600 / Aeff
        ' Unlike the generated path, the area term uses the cladding area, while Aeff only feeds
        ' the velocity for the dynamic pressure.
        LW_Abgestrahlt_TZTA = CalcLW_Radiated_TZTA(hasCladding, Vol, Cladding_Aab, dpStat + 0.6 * VRad ^ 2)
        LP_Abgestrahlt_TZTA = CalcLP_Radiated_TZTA(hasCladding, Vol, Cladding_Aab, dpStat + 0.6 * VRad ^ 2)
        Dim LWA_Abgestrahlt_TZTA As Double = OctaveValues2ARatedValue(LW_Abgestrahlt_TZTA)
        Dim LPA_Abgestrahlt_TZTA As Double = OctaveValues2ARatedValue(LP_Abgestrahlt_TZTA)

        ' CalcLP_Radiated_TZTA subtracts the same 9 dB from every octave, so this difference comes
        ' out as 9 whenever the levels are finite.
        Dim Delta_LWA_Abgestrahlt_TZTA = LWA_Abgestrahlt_TZTA - LPA_Abgestrahlt_TZTA 'Einfügedämpfung abgestrahlt TZTA
        Return Delta_LWA_Abgestrahlt_TZTA

    End Function

    Private Function CalcLW_Radiated_TZTA(hasCladding As Boolean, vol As Double, S As Double, dPDyn As Double) As Dictionary(Of String, Double)
        'Berechnung LW abgestrahlt Silenzio für Zuluft und Zu-/Abluftgeräte für TZTA

        Dim lw_str_ab_tzta As New Dictionary(Of String, Double) 'LW für Zuluft und Zu-/Abluftgeräte für TZTA abgestrahlt
        Dim K_vol, K_DP, K_A, C As Double
        Dim Index As Integer
        Dim GenRadi As String

        GenRadi = "Silenzio_{0}_{1}_{2}"
        ' Key prefix chosen by cladding, e.g. "Silenzio_Radiated_With_D_{0}". Both variants are
        ' loaded by Init_Alle_Koeffizenten_Silenzio.
        GenRadi = String.Format(GenRadi, "Radiated", If(hasCladding = True, "With_D", "Without_D"), "{0}") 'Silenzio_TS add Name

        For Each Freq In Frequenzen

            Index = Array.IndexOf(Frequenzen, Freq)

            K_vol = Alle_Koeffizenten.Item(String.Format(GenRadi, "Kvol"))(Index)
            K_DP = Alle_Koeffizenten.Item(String.Format(GenRadi, "KDp"))(Index)
            K_A = Alle_Koeffizenten.Item(String.Format(GenRadi, "KA"))(Index)
            C = Alle_Koeffizenten.Item(String.Format(GenRadi, "C"))(Index)

            lw_str_ab_tzta(Freq) = K_vol * System.Math.Log10(vol) + K_DP * System.Math.Log10(dPDyn) + K_A * System.Math.Log10(S) + C
        Next

        Return lw_str_ab_tzta

    End Function

    Private Function CalcLP_Radiated_TZTA(hasCladding As Boolean, vol As Double, S As Double, dPDyn As Double) As Dictionary(Of String, Double)
        'Berechnung LP abgestrahlt Silenzio für Zuluft und Zu-/Abluftgeräte für TZTA

        Dim lp_str_ab_tzta As New Dictionary(Of String, Double) 'LP für Zuluft und Zu-/Abluftgeräte für TZTA abgestrahlt
        Dim Lw_N As Double 'Schallleistung
        Dim K_vol, K_DP, K_A, C As Double
        Dim Index As Integer
        Dim GenRadi As String
        GenRadi = "Silenzio_{0}_{1}_{2}"
        GenRadi = String.Format(GenRadi, "Radiated", If(hasCladding = True, "With_D", "Without_D"), "{0}") 'Silenzio_TS add Name

        For Each Freq In Frequenzen

            Index = Array.IndexOf(Frequenzen, Freq)

            K_vol = Alle_Koeffizenten.Item(String.Format(GenRadi, "Kvol"))(Index)
            K_DP = Alle_Koeffizenten.Item(String.Format(GenRadi, "KDp"))(Index)
            K_A = Alle_Koeffizenten.Item(String.Format(GenRadi, "KA"))(Index)
            C = Alle_Koeffizenten.Item(String.Format(GenRadi, "C"))(Index)

            Lw_N = K_vol * System.Math.Log10(vol) + K_DP * System.Math.Log10(dPDyn) + K_A * System.Math.Log10(S) + C
            ' Pressure level is the power level minus 4 and 5 dB, the same in every octave, which
            ' is why the radiated insertion loss is constant.
            lp_str_ab_tzta(Freq) = Lw_N - 4 - 5 'Lp_abgestrahlt
        Next

        Return lp_str_ab_tzta

    End Function

    Public Function CalcLWA_Radiated(hasCladding As Boolean, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.CalcLWA_Radiated

        'Berechnung Einfügedämpfung abgestrahlt Silenzio--------------------------------

        Dim LW_Abgestrahlt_TZTA As New Dictionary(Of String, Double) 'LW abgestrahlt TZTA, Silenzio abgestrahlt

        Init_Alle_Koeffizenten_Silenzio()

        Dim Aeff As Double = CalcAeffSilenzio(NominalSize)
        Dim VRad As Double = Vol / 3600 / Aeff
        Dim Cladding_S As Integer
        Dim Cladding_B2_Pl As Integer
        Dim Cladding_B2_B As Integer
        ' Same size tables and area formula as GetAverageInsertionLossRadiated_TZTA; a change to
        ' one copy must be made in the other too.
        Dim Size As Integer = NominalSize

        Select Case Size

            Case 315
                Cladding_S = 361 'Raumtiefe
            Case 250
                Cladding_S = 311
            Case 200
                Cladding_S = 281
            Case 160
                Cladding_S = 236
            Case 125
                Cladding_S = 236
            Case Else
                Cladding_S = 0

        End Select

        Select Case Size

            Case 315
                Cladding_B2_Pl = 900 'Außenlänge Wand 2
            Case 250
                Cladding_B2_Pl = 700
            Case 200
                Cladding_B2_Pl = 560
            Case 160
                Cladding_B2_Pl = 410
            Case 125
                Cladding_B2_Pl = 300
            Case Else
                Cladding_B2_Pl = 0

        End Select
        'projizierte Akustikinnenwandfläche

        Select Case Size

            Case 315
                Cladding_B2_B = 1440 'm
            Case 250
                Cladding_B2_B = 1440
            Case 200
                Cladding_B2_B = 1320
            Case 160
                Cladding_B2_B = 1035
            Case 125
                Cladding_B2_B = 1035
            Case Else
                Cladding_B2_B = 0

        End Select
        Dim Cladding_Aab As Double = (2 * Cladding_B2_B / 1000) * Cladding_S / 1000 + (2 * Cladding_B2_B / 1000) * Cladding_B2_Pl / 1000

        LW_Abgestrahlt_TZTA = CalcLW_Radiated_TZTA(hasCladding, Vol, Cladding_Aab, dpStat + 0.6 * VRad ^ 2)

        ' Returns only the A-weighted radiated power level; no pressure level is computed here.
        Return OctaveValues2ARatedValue(LW_Abgestrahlt_TZTA)

    End Function

    Public Function GetAverageInsertionLossGenerated_TZTA_TS(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.GetAverageInsertionLossGenerated_TZTA_TS

        'Berechnung Einfügedämpfung generiert Silenzio--------------------------------

        Dim LW_Generated_TS As New Dictionary(Of String, Double) 'LW für Zuluft, Zu/-Abluft für TZTA
        Dim LP_Generated_TS As New Dictionary(Of String, Double) 'LP für Zuluft, Zu/-Abluft für TZTA

        Init_Alle_Koeffizenten_Silenzio()
        Dim Aeff As Double = CalcAeffSilenzio(NominalSize)
        Dim VRad As Double = Vol / 3600 / Aeff
        LW_Generated_TS = CalcLW_Generated_TZTA_TS(serie, NominalSize, Vol, Aeff, dpStat + 0.6 * VRad ^ 2)
        ' CalcLP_Generated_TZTA_TS rebuilds the same TS power spectrum internally, then subtracts
        ' Delta_L and the volume-flow term per octave.
        LP_Generated_TS = CalcLP_Generated_TZTA_TS(serie, NominalSize, Vol, Aeff, dpStat + 0.6 * VRad ^ 2)

        Dim LWA_Generated_TS As Double = OctaveValues2ARatedValue(LW_Generated_TS)
        Dim LPA_Generated_TS As Double = OctaveValues2ARatedValue(LP_Generated_TS)

        Dim Delta_LWA_Generated_TS As Double = LWA_Generated_TS - LPA_Generated_TS 'Einfügedämpfung generiert TZTA
        Return Delta_LWA_Generated_TS

    End Function
    ''' <summary>
    ''' Turns one repository record into eight octave values in the order of Frequenzen, which every
    ''' Index lookup relies on. A Nothing record throws NullReferenceException on the first field
    ''' access.
    ''' </summary>
    Private Function GetDataFromRepositoy(repository As VFC_Acoustic_CoefficientsLegacy) As List(Of Double)

        Dim data = repository
        Return New List(Of Double) From {
        data.F0063.Value,
        data.F0125.Value,
        data.F0250.Value,
        data.F0500.Value,
        data.F1000.Value,
        data.F2000.Value,
        data.F4000.Value,
        data.F8000.Value
        }

    End Function

    ''' <summary>
    ''' This member and the three after it throw NotImplementedException on every call, so callers
    ''' need the other members of this calculator.
    ''' </summary>
    Public Function GetAverageInsertionLossRadiated(lp_Ab As Double, listLwAb As Double()) As Double Implements IAcousticCalculator.GetAverageInsertionLossRadiated
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Always throws, so octave pressure levels are available only through the TZTA and TS helpers,
    ''' which are not exposed here.
    ''' </summary>
    Public Function GetGeneratedOctaveSoundPressureLevel(LW As Double(), size As Integer, VolumeFlow As Double, Optional VolumeFlow2 As Double = Nothing) As Double() Implements IAcousticCalculator.GetGeneratedOctaveSoundPressureLevel
        Throw New NotImplementedException()
    End Function

    Public Function GetRadiatedOctaveSoundPressureLevel(LW As Double(), size As Integer, VolumeFlow As Double, Optional VolumeFlow2 As Double = Nothing) As Double() Implements IAcousticCalculator.GetRadiatedOctaveSoundPressureLevel
        Throw New NotImplementedException()
    End Function

    Public Function GetAverageInsertionLossGenerated(lp_Str As Double, listLwStr As Double()) As Double Implements IAcousticCalculator.GetAverageInsertionLossGenerated
        Throw New NotImplementedException()
    End Function

End Class
