' Computes pressure drop, A-weighted sound power level (LWA) and a noise-criterion rating for
' several diffuser families, using fitted coefficient tables and legacy data rows.
' CalculateSeriesResult is the main entry point. It picks a family from the first dash token of
' the order key, gets the allowed volume-flow range from VolumeFlowMinMaxValue, then hands off to
' AcousticSlots, one of the two Acoustic overloads or DPGrilles; AcousticNozzles is a separate
' public entry for the DUK nozzle diffusers. The coefficient tables are module-level fields that
' InitVars fills per family on first use, so every calculation depends on that shared state.
' Results come back in an AcousticResultStructure whose six slots usually hold supply at damper
' 0/45/90 in 0–2 and extract in 3–5, with NaN wherever nothing was computed.
Option Strict On

Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports Tools
Imports Tools.Interchange
Imports Tools.Zalnero

''' <summary>
''' Berechnungsklassen für Akustik Berechnung
''' </summary>
''' <remarks></remarks>
Public Module CalculateAcoustics

    ''' <summary>
    ''' Akustik Berechnung Informationen
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Akustik
        ''' <summary>
        ''' Field-only record of one diffuser's acoustic inputs and outputs. FORMEL starts at -1, a
        ''' value distinct from formula 0, which the Acoustic overload treats as a real zeta-based
        ''' pressure-drop case.
        ''' </summary>
        Public FORMEL As Integer = -1
        Public SoundPowerLevel As Double
        Public Veff As Double
        Public LwaKorr As Double()
        Public DpKorr As Double()
        Public NcKorr As Double()
        Public Gkey As String
        Public NoiseCriterion As Double
        Public PressureDrop As Double
        Public Volume As Double
        Public DpLwaKey As String
        Public DTyp As Integer
        Public TTyp As Integer
        Public DNummer As Integer
        Public TYP As String
        Public sLaenge As Double
        Public PName As String
        Public RName As String
        Public RelFlag As Integer
        Public LsFlag As Integer
        Public RxFlag As Integer
        Public KorrFlag As Integer
        Public TEXT As String
        Public V_MIN As Double
        Public V_MAX As Double
        Public Status As Integer
        Public Klappe As Integer()
        Public Rel As Double()
        Public vKanal As Double
        Public Dp1 As Double
        Public Dp2 As Double
        Public DP_LWA_IND As Integer
        Public bKorrVisible As Boolean

        ''' <summary>
        ''' The constructor only sizes the arrays. DpKorr, LwaKorr, NcKorr and Klappe get three
        ''' elements (indices 0 to 2) and Rel gets nine (0 to 8); all of them start at zero.
        ''' </summary>
        Public Sub New(ByVal n As Integer)
            ReDim Me.DpKorr(2), Me.LwaKorr(2), Me.NcKorr(2), Me.Klappe(2), Me.Rel(8)
        End Sub
    End Class

    ''' <summary>
    ''' Akustik Berechnung Eingabe-Info
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DpType
        ''' <summary>
        ''' Field-only container with no behaviour of its own. The three coefficient arrays stay
        ''' Nothing until a caller assigns them, so code reading them must check before indexing.
        ''' </summary>
        Public nRecords As Integer
        Public LAENGE As Double
        Public TYP As String
        Public Relspec As String
        Public Aeff As Double
        Public FORMEL As Integer
        Public Zetada As String
        Public Korr As Integer
        Public Zeta As Double
        Public Size As Double
        Public dpC As Double()
        Public LwaC As Double()
        Public NcC As Double()
    End Class

    ''' <summary>
    ''' Akustik Berechnung Schlitzdecke >= 950 breit
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SlotData15
        ''' <summary>
        ''' Coefficients for the VSD15 slot ceiling, filled by InitVars(Slot). The 1-D arrays hold
        ''' three rows: row 0 is used by subtypes HL/HR/WH, row 1 by WS, and row 2 by the second
        ''' pass of both. The 2-D arrays are indexed [row, band], with bands 0 to 7 standing for 63
        ''' to 8000 Hz.
        ''' </summary>
        Public SEff() As Double
        Public KvEff() As Double
        Public KvNW() As Double
        Public KDrossel() As Double
        Public KonstDP() As Double
        Public A() As Double
        Public K1vEff(,) As Double
        Public K2vNW(,) As Double
        Public K3dP(,) As Double
        Public K4Drossel(,) As Double
        Public K5EXP(,) As Double
        Public K6Konst(,) As Double

        ''' <summary>
        ''' The Friend constructor keeps creation inside this assembly; within the module, only
        ''' InitVars creates an instance.
        ''' </summary>
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Akustik Berechnung Schlitzdecke <= 950 breit
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SlotData3550
        ''' <summary>
        ''' Coefficients for one VSD35 or VSD50 series. The first index (0 or 1) is the pass number
        ''' i in AcousticSlots, which also selects SEff, KvEff, ExpDrossel, KDrossel and KonstDP.
        ''' The second index of each 2-D array is the octave band 0 to 7 (63 to 8000 Hz).
        ''' </summary>
        Public SEff() As Double
        Public KvEff() As Double
        Public ExpDrossel() As Double
        Public KDrossel() As Double
        Public KonstDP() As Double
        Public K1vEff(,) As Double
        Public K2vNW(,) As Double
        Public K3dP(,) As Double
        Public K4Aeff(,) As Double
        Public K5LWA(,) As Double

        Friend Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Stays Nothing until InitVars(Slot) runs. AcousticSlots tests only SD3550 before
    ''' initialising, which works because both fields are created in the same InitVars branch.
    ''' </summary>
    Private SD15 As SlotData15 '>= 950 breit
    ''' <summary>
    ''' InitVars does ReDim SD3550(2), which gives three elements. Element 0 is never filled, so
    ''' seriesIndex must be 1 (VSD35) or 2 (VSD50).
    ''' </summary>
    Private SD3550() As SlotData3550 '<= 950 breit: 1=VSD35; 2=VSD50

    ''' <summary>
    ''' Akustik Berechnung Luftdurchtrittsdiffusor Düsen
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class NozzlesData
        ''' <summary>
        ''' Shared coefficients for the nozzle models. K1_vDuese and Konst_dP enter the
        ''' pressure-drop formula. D5 is the outlet diameter in mm, one entry per eSizes value. The
        ''' level arrays K2_Ageo, K3_dP, K4_vDuese and Konst_LW have nine entries: index 0 gives a
        ''' direct LWA and indices 1 to 8 give the bands from 63 to 8000 Hz.
        ''' </summary>
        Public K1_vDuese As Double
        Public Konst_dP As Double
        Public D5() As Double
        Public K2_Ageo() As Double
        Public K3_dP() As Double
        Public K4_vDuese() As Double
        Public Konst_LW() As Double

        ''' <summary>
        ''' Maps the nominal size read from the key to an index into the seven-entry geometry
        ''' arrays. For example, 200 maps to index 3, so D5(3) is read.
        ''' </summary>
        Public Enum eSizes
            Size100 = 0
            Size125 = 1
            Size160 = 2
            Size200 = 3
            Size250 = 4
            Size315 = 5
            Size400 = 6
        End Enum
    End Class

    Public Class NozzlesDataF
        Inherits NozzlesData

        ''' <summary>
        ''' D1 and L1 are per-size geometry used only by the DUK-F branch: D1 sets the inlet
        ''' velocity, and the ratios L1/D5 and D1/D5 feed the K5 and K6 level terms.
        ''' </summary>
        Public D1() As Double
        Public L1() As Double

        Public K5_L1D5() As Double
        Public K6_D1D5() As Double

    End Class

    Public Class NozzlesDataV
        Inherits NozzlesData

        ''' <summary>
        ''' Multiplies the angle alpha in the DUK-V pressure-drop formula. Because InitVars gives it
        ''' a very small magnitude, the angle changes the pressure drop only slightly compared with
        ''' the K1 term.
        ''' </summary>
        Public Konst_dPWinkel As Double

        ''' <summary>
        ''' Per-size geometry in mm. D3 sets the inlet velocity in the DUK-V branch, and L4 and D6
        ''' enter the level formula as the ratios L4/D5 and D6/D5.
        ''' </summary>
        Public D3() As Double
        Public D4() As Double
        Public D6() As Double
        Public L2() As Double
        Public L4() As Double

        ''' <summary>
        ''' Nine-entry level coefficients (index 0 for LWA, 1 to 8 for bands). K7_Winkel multiplies
        ''' Log10(alpha), and since alpha is clamped to at least 1, this term is never negative
        ''' infinity.
        ''' </summary>
        Public K5_L4D5() As Double
        Public K6_D6D5() As Double
        Public K7_Winkel() As Double

    End Class

    ''' <summary>
    ''' The three nozzle tables are created together by InitVars(Linie). AcousticNozzles checks only
    ''' DUK_F before initialising, and relies on the other two being filled at the same time.
    ''' </summary>
    Private DUK_F As NozzlesDataF
    Private DUK_V As NozzlesDataV
    ''' <summary>
    ''' Used instead of DUK_V when hasMotorInside is true. It has the same geometry but its own
    ''' pressure and level coefficients.
    ''' </summary>
    Private DUK_VMotor As NozzlesDataV

    ''' <summary>
    '''  Akustik Berechnung Luftdurchtrittsdiffusor Ausgabedaten
    ''' </summary>
    ''' <remarks></remarks>
    Public Class AcousticResultStructure
        ''' <summary>
        ''' Output of every calculation in this module. Each array has six slots. Most callers use 0
        ''' to 2 for supply and 3 to 5 for extract, each at damper 0/45/90, but AcousticNozzles and
        ''' AcousticSlots give the slots their own meaning. Valid is set only by AcousticSlots.
        ''' </summary>
        Public PressureDrop() As Double
        Public LWA() As Double
        Public NoiseCriterion() As Double
        Public Octave63() As Double
        Public Octave125() As Double
        Public Octave250() As Double
        Public Octave500() As Double
        Public Octave1000() As Double
        Public Octave2000() As Double
        Public Octave4000() As Double
        Public Octave8000() As Double
        Public Valid As Boolean

        ''' <summary>
        ''' Sizes every array to six elements and fills them with NaN, so that slots a calculation
        ''' leaves alone read as "not computed" rather than zero. Math.Max and comparisons carry NaN
        ''' through, which later code depends on.
        ''' </summary>
        Public Sub New(ByVal n As Integer)
            ReDim Octave63(5), Octave125(5), Octave250(5), Octave500(5), Octave1000(5), Octave2000(5), Octave4000(5), Octave8000(5)
            ReDim PressureDrop(5), LWA(5), NoiseCriterion(5)
            For i As Integer = 0 To 5
                PressureDrop(i) = Double.NaN
                LWA(i) = Double.NaN
                NoiseCriterion(i) = Double.NaN

                Octave63(i) = Double.NaN
                Octave125(i) = Double.NaN
                Octave250(i) = Double.NaN
                Octave500(i) = Double.NaN
                Octave1000(i) = Double.NaN
                Octave2000(i) = Double.NaN
                Octave4000(i) = Double.NaN
                Octave8000(i) = Double.NaN
            Next

        End Sub

    End Class

    ''' <summary>
    ''' Holds the property names of the per-band coefficients on dplwaLegacy rows. Row 0 holds the
    ''' slope names and row 1 the intercept names, for the eight bands from 63 to 8000 Hz. The dplwa
    ''' Acoustic overload reads them by reflection. The table is filled by InitVars(Drall or
    ''' Linear).
    ''' </summary>
    Private sOctave(,) As String

    ''' <summary>
    ''' akustik Berechnung Luftdurchtrittsdiffusor 
    ''' </summary>
    ''' <param name="sADKey">Luftdurchtrittsdiffusor Nummer </param>
    ''' <param name="sDPKey">Bestell Nummer,die zu beurteilende und Berechnende Gitter </param>
    ''' <param name="dVol">Volumenstrom Gitter Berechnung</param>
    ''' <param name="vDuct">Gesamt  Volumenstrom </param>
    ''' <param name="deltaVDuct">Gesamt Volumenstrom letzte Teil </param>
    ''' <param name="alpha_c">Kaltwasser Temparatur</param>
    ''' <param name="alpha_h">Warmwasser Temparatur</param>
    ''' <param name="hasMotorInside">Gebläsemotor Innen oder aussen</param>
    ''' <returns>Berechnungs Resultat</returns>
    ''' <remarks></remarks>
    Public Function AcousticNozzles(ByVal sADKey As String, _
                                  ByVal sDPKey As String, _
                                  ByVal dVol As Double, _
                                  ByVal vDuct As Double, _
                                  ByVal deltaVDuct As Double, _
                                  ByVal alpha_c As Double, _
                                  ByVal alpha_h As Double, _
                                  ByVal hasMotorInside As Boolean) As AcousticResultStructure

        ' Runs the nozzle model twice, once with the cold angle and once with the warm angle, and
        ' packs the two results side by side. In this result, slots 0/1 and 3/4 therefore mean
        ' cold/warm, not damper positions.
        Dim muni As AcousticResultStructure
        muni = New AcousticResultStructure(0)

        ' The total and last-part duct values become vDuctBefore and vDuctAfter of the
        ' six-argument overload. Only alpha differs between the two calls.
        Dim muniC As AcousticResultStructure = AcousticNozzles(sADKey, dVol, vDuct, deltaVDuct, alpha_c, hasMotorInside)
        Dim muniH As AcousticResultStructure = AcousticNozzles(sADKey, dVol, vDuct, deltaVDuct, alpha_h, hasMotorInside)

        ' A key containing "-A-" takes the nozzle's own values (slot 0 of each run). Keys starting
        ' with DUK-F take both groups. Or evaluates both sides, so a Nothing key throws.
        If sDPKey.Contains("-A-") Or sDPKey.StartsWith("DUK-F") Then
            muni.PressureDrop(0) = muniC.PressureDrop(0)
            muni.PressureDrop(1) = muniH.PressureDrop(0)
            muni.LWA(0) = muniC.LWA(0)
            muni.LWA(1) = muniH.LWA(0)
            muni.NoiseCriterion(0) = muniC.NoiseCriterion(0)
            muni.NoiseCriterion(1) = muniH.NoiseCriterion(0)
        End If

        ' "-S-" keys take the slot-3 values, which are the inlet pressure drop and the level that
        ' includes the duct increment, into slots 3 (cold) and 4 (warm).
        If sDPKey.Contains("-S-") Or sDPKey.StartsWith("DUK-F") Then
            muni.PressureDrop(3) = muniC.PressureDrop(3)
            muni.PressureDrop(4) = muniH.PressureDrop(3)
            muni.LWA(3) = muniC.LWA(3)
            muni.LWA(4) = muniH.LWA(3)
            muni.NoiseCriterion(3) = muniC.NoiseCriterion(3)
            muni.NoiseCriterion(4) = muniH.NoiseCriterion(3)
        End If

        Return muni

    End Function

    ''' <summary>
    ''' akustik Berechnung Luftdurchtrittsdiffusor 
    ''' </summary>
    ''' <param name="sADKey">Luftdurchtrittsdiffusor Nummer </param>
    ''' <param name="dVol">Volumenstrom Gitter Berechnung</param>
    ''' <param name="vDuctBefore">Gesamt  Volumenstrom vorherige</param>
    ''' <param name="vDuctAfter">Gesamt Volumenstrom folgende</param>
    ''' <param name="alpha">Winkel</param>
    ''' <param name="hasMotorInside">Gebläsemotor Innen oder aussen</param>
    ''' <returns>Berechnungs Resultat</returns>
    ''' <remarks></remarks>
    Public Function AcousticNozzles(ByVal sADKey As String, _
                                  ByVal dVol As Double, _
                                  ByVal vDuctBefore As Double, _
                                  ByVal vDuctAfter As Double, _
                                  ByVal alpha As Double, ByVal hasMotorInside As Boolean) As AcousticResultStructure

        Dim muni As AcousticResultStructure
        muni = New AcousticResultStructure(0)

        ' Only DUK_F is tested. The first call therefore builds all three nozzle tables, and
        ' InitVars(Linie) does not touch the slot or band-name tables.
        If DUK_F Is Nothing Then InitVars(Tools.Interchange.OrderCode.eProductGroupType.Linie)

        ' Makes the angle positive and at least 1, so Log10(alpha) is 0 or more. For example,
        ' alpha -20 becomes 20, and alpha 0 becomes 1, which makes the K7 angle term vanish.
        alpha = Math.Max(1.0, Math.Abs(alpha))

        Dim vducen As Double
        Dim vduex As Double
        Dim vducek As Double
        Dim anf As Double
        Dim vduen As Double
        Dim ABares As Double
        Dim Aeff As Double
        Dim vducex As Double

        Dim selIndex As NozzlesData.eSizes
        ' The third dash token must be a nominal size. For "DUK-V-200", that gives 200 and index
        ' Size200 = 3. A non-numeric token throws FormatException. A number not listed leaves
        ' selIndex at its default 0, so the Size100 geometry is used.
        Select Case Convert.ToInt32(sADKey.Split("-"c)(2))
            Case 100 : selIndex = NozzlesData.eSizes.Size100
            Case 125 : selIndex = NozzlesData.eSizes.Size125
            Case 160 : selIndex = NozzlesData.eSizes.Size160
            Case 200 : selIndex = NozzlesData.eSizes.Size200
            Case 250 : selIndex = NozzlesData.eSizes.Size250
            Case 315 : selIndex = NozzlesData.eSizes.Size315
            Case 400 : selIndex = NozzlesData.eSizes.Size400
        End Select


        ' Any key not starting with DUK-V, including DUK-F, goes to the DUK_F branch.
        If sADKey.StartsWith("DUK-V") Then

            Dim Param As NozzlesDataV

            If hasMotorInside Then
                Param = DUK_VMotor
            Else
                Param = DUK_V
            End If

            ' Outlet area in m² from D5 in mm. For DUK-V size 200, D5 = 107 mm, and 107²·π/4 =
            ' 8992 mm², which is 0.008992 m².
            ABares = Param.D5(selIndex) ^ 2.0# * Math.PI / 4 / 1000 / 1000 '[qm]
            ' Despite its name, Aeff is the outlet velocity: the flow in l/s divided by 1000, then
            ' by the area. For example, 50 l/s through 0.008992 m² gives 5.56 m/s.
            Aeff = dVol / ABares / 1000 '[m/s]
            vduex = vDuctBefore
            ' Inlet velocity, obtained by scaling the outlet velocity by the area ratio (D5 / (D3
            ' − 10))². With D3 = 257, the ratio is (107/247)² = 0.1877, so 5.56 m/s becomes 1.044
            ' m/s.
            vduen = Aeff * (Param.D5(selIndex) / (Param.D3(selIndex) - 10)) ^ 2

            ' Loss factor from the ratio of inlet velocity to duct velocity. With ratio 1.044/3 =
            ' 0.348, the result is 0.844·0.348^−1.9109 ≈ 6.35. If the duct velocity is 0, the
            ' ratio is +Infinity and anf becomes 0.
            anf = 0.844 * (vduen / vduex) ^ -1.9109
            ' The factor 0.6 equals the 1.2/2 used in the zeta formulas. Continuing the example:
            ' 0.6·(5.56² + 6.35·1.044²) = 0.6·(30.9 + 6.92) ≈ 22.7 Pa. This inlet value is kept in
            ' slot 3.
            vducex = 0.6 * (Aeff ^ 2.0# + anf * vduen ^ 2.0#)
            muni.PressureDrop(3) = vducex
            ' vducex is reused for the nozzle's own pressure drop, which goes to slot 0 and feeds
            ' the level formulas below. With alpha 1: 0.6·(0.995·30.9 − 0.000043·30.9) + 0.468 ≈
            ' 18.9 Pa.
            vducex = 0.6 * (Param.K1_vDuese * Aeff ^ 2.0# + Param.Konst_dPWinkel * alpha * Aeff ^ 2.0#) + Param.Konst_dP
            muni.PressureDrop(0) = vducex
            ' Each band level is a linear sum of Log10 of the area, the pressure drop, the
            ' velocity, the two geometry ratios and the angle, plus a constant. Coefficient index
            ' 1 is used for 63 Hz, up to index 8 for 8000 Hz. A pressure drop of 0 or below makes
            ' Log10 return −Infinity or NaN.
            muni.Octave63(0) = Param.K2_Ageo(1) * Math.Log10(ABares) + Param.K3_dP(1) * Math.Log10(vducex) + Param.K4_vDuese(1) * Math.Log10(Aeff) + Param.K5_L4D5(1) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(1) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(1) * Math.Log10(alpha) + Param.Konst_LW(1)
            muni.Octave125(0) = Param.K2_Ageo(2) * Math.Log10(ABares) + Param.K3_dP(2) * Math.Log10(vducex) + Param.K4_vDuese(2) * Math.Log10(Aeff) + Param.K5_L4D5(2) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(2) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(2) * Math.Log10(alpha) + Param.Konst_LW(2)
            muni.Octave250(0) = Param.K2_Ageo(3) * Math.Log10(ABares) + Param.K3_dP(3) * Math.Log10(vducex) + Param.K4_vDuese(3) * Math.Log10(Aeff) + Param.K5_L4D5(3) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(3) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(3) * Math.Log10(alpha) + Param.Konst_LW(3)
            muni.Octave500(0) = Param.K2_Ageo(4) * Math.Log10(ABares) + Param.K3_dP(4) * Math.Log10(vducex) + Param.K4_vDuese(4) * Math.Log10(Aeff) + Param.K5_L4D5(4) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(4) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(4) * Math.Log10(alpha) + Param.Konst_LW(4)
            muni.Octave1000(0) = Param.K2_Ageo(5) * Math.Log10(ABares) + Param.K3_dP(5) * Math.Log10(vducex) + Param.K4_vDuese(5) * Math.Log10(Aeff) + Param.K5_L4D5(5) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(5) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(5) * Math.Log10(alpha) + Param.Konst_LW(5)
            muni.Octave2000(0) = Param.K2_Ageo(6) * Math.Log10(ABares) + Param.K3_dP(6) * Math.Log10(vducex) + Param.K4_vDuese(6) * Math.Log10(Aeff) + Param.K5_L4D5(6) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(6) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(6) * Math.Log10(alpha) + Param.Konst_LW(6)
            muni.Octave4000(0) = Param.K2_Ageo(7) * Math.Log10(ABares) + Param.K3_dP(7) * Math.Log10(vducex) + Param.K4_vDuese(7) * Math.Log10(Aeff) + Param.K5_L4D5(7) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(7) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(7) * Math.Log10(alpha) + Param.Konst_LW(7)
            muni.Octave8000(0) = Param.K2_Ageo(8) * Math.Log10(ABares) + Param.K3_dP(8) * Math.Log10(vducex) + Param.K4_vDuese(8) * Math.Log10(Aeff) + Param.K5_L4D5(8) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(8) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(8) * Math.Log10(alpha) + Param.Konst_LW(8)

            ' This direct LWA fit is overwritten after the branch by the A-weighted sum of the
            ' eight bands, so it does not reach the caller.
            muni.LWA(0) = Param.K2_Ageo(0) * Math.Log10(ABares) + Param.K3_dP(0) * Math.Log10(vducex) + Param.K4_vDuese(0) * Math.Log10(Aeff) + Param.K5_L4D5(0) * Math.Log10(Param.L4(selIndex) / Param.D5(selIndex)) + Param.K6_D6D5(0) * Math.Log10(Param.D6(selIndex) / Param.D5(selIndex)) + Param.K7_Winkel(0) * Math.Log10(alpha) + Param.Konst_LW(0)

        Else
            ' The DUK-F branch has no angle terms and no motor variant. Its inlet velocity uses D1
            ' instead of D3.
            Dim Param As NozzlesDataF = DUK_F

            ABares = Param.D5(selIndex) ^ 2.0# * Math.PI / 4 / 1000 / 1000 '[qm]
            Aeff = dVol / ABares / 1000 '[m/s]
            vduex = vDuctBefore
            vduen = Aeff * (Param.D5(selIndex) / (Param.D1(selIndex) - 10)) ^ 2

            anf = 0.844 * (vduen / vduex) ^ -1.9109
            vducex = 0.6 * (Aeff ^ 2.0# + anf * vduen ^ 2.0#)
            muni.PressureDrop(3) = vducex
            ' With K1 = 1.213 and Konst_dP = −3.662, the pressure drop is negative below about
            ' √(3.662 / 0.7278) ≈ 2.24 m/s. The Log10 terms of the band levels then become NaN.
            vducex = 0.6 * (Param.K1_vDuese * Aeff ^ 2.0#) + Param.Konst_dP
            muni.PressureDrop(0) = vducex
            ' The DUK-F band formula uses the ratios L1/D5 and D1/D5 instead of L4/D5 and D6/D5,
            ' and has no K7 angle term.
            muni.Octave63(0) = Param.K2_Ageo(1) * Math.Log10(ABares) + Param.K3_dP(1) * Math.Log10(vducex) + Param.K4_vDuese(1) * Math.Log10(Aeff) + Param.K5_L1D5(1) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(1) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(1)
            muni.Octave125(0) = Param.K2_Ageo(2) * Math.Log10(ABares) + Param.K3_dP(2) * Math.Log10(vducex) + Param.K4_vDuese(2) * Math.Log10(Aeff) + Param.K5_L1D5(2) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(2) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(2)
            muni.Octave250(0) = Param.K2_Ageo(3) * Math.Log10(ABares) + Param.K3_dP(3) * Math.Log10(vducex) + Param.K4_vDuese(3) * Math.Log10(Aeff) + Param.K5_L1D5(3) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(3) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(3)
            muni.Octave500(0) = Param.K2_Ageo(4) * Math.Log10(ABares) + Param.K3_dP(4) * Math.Log10(vducex) + Param.K4_vDuese(4) * Math.Log10(Aeff) + Param.K5_L1D5(4) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(4) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(4)
            muni.Octave1000(0) = Param.K2_Ageo(5) * Math.Log10(ABares) + Param.K3_dP(5) * Math.Log10(vducex) + Param.K4_vDuese(5) * Math.Log10(Aeff) + Param.K5_L1D5(5) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(5) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(5)
            muni.Octave2000(0) = Param.K2_Ageo(6) * Math.Log10(ABares) + Param.K3_dP(6) * Math.Log10(vducex) + Param.K4_vDuese(6) * Math.Log10(Aeff) + Param.K5_L1D5(6) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(6) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(6)
            muni.Octave4000(0) = Param.K2_Ageo(7) * Math.Log10(ABares) + Param.K3_dP(7) * Math.Log10(vducex) + Param.K4_vDuese(7) * Math.Log10(Aeff) + Param.K5_L1D5(7) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(7) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(7)
            muni.Octave8000(0) = Param.K2_Ageo(8) * Math.Log10(ABares) + Param.K3_dP(8) * Math.Log10(vducex) + Param.K4_vDuese(8) * Math.Log10(Aeff) + Param.K5_L1D5(8) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(8) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(8)
            muni.LWA(0) = Param.K2_Ageo(0) * Math.Log10(ABares) + Param.K3_dP(0) * Math.Log10(vducex) + Param.K4_vDuese(0) * Math.Log10(Aeff) + Param.K5_L1D5(0) * Math.Log10(Param.L1(selIndex) / Param.D5(selIndex)) + Param.K6_D1D5(0) * Math.Log10(Param.D1(selIndex) / Param.D5(selIndex)) + Param.Konst_LW(0)
        End If

        With muni
            ' Energy sum of the bands after A-weighting corrections of −26.2, −16.1, −8.6, −3.2,
            ' 0, +1.2, +1.0 and −1.1 dB. If all eight bands are 30 dB, the weighted terms add up
            ' to about 5.0, giving 30 + 10·log10(5) ≈ 37.0 dB(A).
            .LWA(0) = 10 * Math.Log10((10 ^ ((.Octave63(0) - 26.2) / 10) + (10 ^ ((.Octave125(0) - 16.1) / 10)) + (10 ^ ((.Octave250(0) - 8.6) / 10)) + (10 ^ ((.Octave500(0) - 3.2) / 10)) + (10 ^ (.Octave1000(0) / 10)) + (10 ^ ((.Octave2000(0) + 1.2) / 10)) + (10 ^ ((.Octave4000(0) + 1) / 10)) + (10 ^ ((.Octave8000(0) - 1.1) / 10))))
            ' Each band level is turned into a rating by a straight-line fit, and the highest
            ' rating is kept. With all bands at 30 dB, the 8000 Hz band wins: (30 + 4.296) / 1.027
            ' ≈ 33.4.
            .NoiseCriterion(0) = (New Double() {(.Octave63(0) - 37.509) / 0.657, (.Octave125(0) - 25.195) / 0.77, (.Octave250(0) - 16.544) / 0.844, (.Octave500(0) - 7.89) / 0.918, (.Octave1000(0) - 2.052) / 0.981, (.Octave2000(0) + 0.622) / 1.004, (.Octave4000(0) + 3.296) / 1.027, (.Octave8000(0) + 4.296) / 1.027}).Max()
            vducek = vDuctAfter
            ' Level increment for the slot-3 result, which falls as the velocity ratio grows. With
            ' Aeff 5.56, vduex 3 and vducek 2: −0.7807·8.34 + 23.433 ≈ 16.9 dB.
            vducen = -0.7807 * (Aeff * vduex / vducek) + 23.433
            ' A zero vDuctAfter gives ±Infinity, or NaN when the numerator is also 0. Those
            ' values, and negative increments, are replaced by 0, so LWA(3) never drops below
            ' LWA(0).
            If vducen < 0.0# OrElse Double.IsInfinity(vducen) OrElse Double.IsNaN(vducen) Then vducen = 0.0#
            .LWA(3) = .LWA(0) + vducen
            ' The slot-3 rating is simply LWA(3) − 6. The slot-3 band arrays stay NaN.
            .NoiseCriterion(3) = .LWA(3) - 6.0#
        End With

        Return muni
    End Function


    ''' <summary>
    ''' Akustik Berechnung Schlitzdecke
    ''' </summary>
    ''' <param name="Serie">Schlitzdecke Serie</param>
    ''' <param name="dVol">Schlitzdecke Volumenstrom</param>
    ''' <param name="dVolMin">kleinste Volumenstrom</param>
    ''' <param name="dVolMaxS">grösste Volumenstrom</param>
    ''' <param name="dVolMaxE">Abluft grösste Volumenstrom</param>
    ''' <param name="nSlots">Schlitze</param>
    ''' <param name="nlenght">Länge der Schlitze</param>
    ''' <param name="Spigotdiameter">Stutzendurchmesser</param>
    ''' <param name="bKorr">Umrechnung aktivieren</param>
    ''' <returns>Akustik Berechnungs Resultat </returns>
    ''' <remarks></remarks>
    Public Function AcousticSlots(ByVal Serie As String,
                           ByVal dVol As Double,
                           ByVal dVolMin As Double,
                           ByVal dVolMaxS As Double,
                           ByVal dVolMaxE As Double,
                           ByVal nSlots As Integer,
                           ByVal nlenght As Integer,
                           ByVal Spigotdiameter As Integer,
                           ByVal bKorr As Boolean) As AcousticResultStructure

        Dim seriesIndex As Integer

        ' SD15 is created in the same InitVars branch, so testing only SD3550 covers both tables.
        If SD3550 Is Nothing Then InitVars(Tools.Interchange.OrderCode.eProductGroupType.Slot)

        Dim muni As AcousticResultStructure = New AcousticResultStructure(0)

        '1. Berechnung für eine Serie
        Dim SEffgesamt, Veff, Aeff As Double
        Dim fln, nSlotLength As Integer
        Dim Klappen() As Integer

        ' The band arrays start at zero, not NaN. In the VSD15 branch they replace the result's
        ' NaN band arrays, so bands for a pass skipped by the range check read as 0 there. In the
        ' VSD35/50 branch they are never copied, and the result's band arrays stay NaN.
        Dim o63(5), o125(5), o250(5), o500(5), o1000(5), o2000(5), o4000(5), o8000(5) As Double

        ' Damper angles in degrees. The factor (1 + angle/90) is 1, 1.5 and 2, and it scales the
        ' spigot velocity in the damper terms.
        Klappen = New Integer() {0, 45, 90}

        Dim Slotindex() As Integer
        Dim sSubType As String
        Dim lwaOffset As Integer

        ' Select Case True runs the first Case whose expression is True. A series that matches
        ' neither case leaves every result slot NaN.
        Select Case True
            Case Serie.StartsWith("VSD15") 'Schlitze >= 950
                ' ReDim gives {0, 0}. If the subtype is not one of those listed, both passes use
                ' coefficient row 0.
                ReDim Slotindex(1)
                ' sSerie arrives as "VSD15-" plus the diffuser subtype (for example "VSD15-WH"),
                ' so the second token is the subtype.
                sSubType = Serie.Split("-"c)(1)
                Select Case sSubType
                    Case "HL", "HR", "WH" 'Breit
                        Slotindex = New Integer() {0, 2} 'Serien-Index in SD15(Index)
                    Case "WS" 'Schmal
                        Slotindex = New Integer() {1, 2} 'Serien-Index in SD15(Index)
                End Select

                ' VSD15 ignores the caller's slot count and spigot diameter: it always assumes a
                ' single slot, a single spigot and a 78 mm spigot.
                fln = 1
                nSlots = 1 'Anzahl Schlitze
                Spigotdiameter = 78 'Stutzendurchmesser 78 mm

                ' Pass i = 0 uses the subtype's own row and pass i = 1 uses the shared row 2. The
                ' results go to slots 0–2 and 3–5, which here mean the two rows, not supply and
                ' extract.
                For i As Integer = 0 To 1
                    Dim sIdx As Integer = Slotindex(i)

                    With muni

                        ' This range check has no 0.5 tolerance, unlike the VSD35/50 branch. Valid
                        ' is never set in this branch and stays False. A pass that fails the check
                        ' leaves its six result slots NaN.
                        If dVol >= dVolMin And dVol <= Math.Max(dVolMaxS, dVolMaxE) Then
                            ' Measurement area in m²: SEff/1000, times the slot count, times the
                            ' length in metres. For row 0 (SEff 3.5) and a 1500 mm slot: 0.0035 ×
                            ' 1 × 1.5 = 0.00525 m².
                            SEffgesamt = SD15.SEff(sIdx) / 1000 * nSlots * nlenght / 1000 'Messfläche pro 1500 l/s und 1500 mm Schlitzlänge
                            ' For 30 l/s: 0.03 / 0.00525 ≈ 5.71 m/s through the measurement area.
                            Veff = dVol / SEffgesamt / 1000 'Strömungsgeschwindigk.[m/s] in Messfläche
                            ' Spigot velocity: flow per spigot divided by the circle area. For 30
                            ' l/s through 78 mm (0.004778 m²), this is ≈ 6.28 m/s.
                            Aeff = dVol / 1000 / fln / ((Spigotdiameter / 1000) ^ 2 * Math.PI / 4)
                            For f As Integer = 0 To 2
                                Dim idx As Integer = i * 3 + f

                                ' ^ binds before *, so the damper term is Aeff·(factor^A). Example
                                ' for row 0 at 0°: 0.6·(39.44·0.982 + 32.6·1.222 + 39.44·0.306) −
                                ' 0.022 ≈ 54.4 Pa. At 45° the last term becomes
                                ' (6.28·1.5^2.322)²·0.306 ≈ 79.3, giving ≈ 94.7 Pa.
                                .PressureDrop(idx) = 0.6 * (Aeff ^ 2 * SD15.KvNW(sIdx) + Veff ^ 2 * SD15.KvEff(sIdx) + (Aeff * (1 + Klappen(f) / 90) ^ SD15.A(sIdx)) ^ 2 * SD15.KDrossel(sIdx)) + SD15.KonstDP(sIdx) '[Pa]

                                ' Band levels are linear in Log10 of the measurement-area
                                ' velocity, the spigot velocity, the pressure drop and the
                                ' damper-scaled velocity. Here K5EXP is the exponent on the damper
                                ' factor inside the last Log10. Column 0 is 63 Hz and column 7 is
                                ' 8000 Hz.
                                o63(idx) = SD15.K1vEff(sIdx, 0) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 0) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 0) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 0) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 0)) + SD15.K6Konst(sIdx, 0)
                                o125(idx) = SD15.K1vEff(sIdx, 1) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 1) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 1) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 1) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 1)) + SD15.K6Konst(sIdx, 1)
                                o250(idx) = SD15.K1vEff(sIdx, 2) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 2) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 2) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 2) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 2)) + SD15.K6Konst(sIdx, 2)
                                o500(idx) = SD15.K1vEff(sIdx, 3) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 3) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 3) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 3) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 3)) + SD15.K6Konst(sIdx, 3)
                                o1000(idx) = SD15.K1vEff(sIdx, 4) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 4) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 4) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 4) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 4)) + SD15.K6Konst(sIdx, 4)
                                o2000(idx) = SD15.K1vEff(sIdx, 5) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 5) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 5) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 5) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 5)) + SD15.K6Konst(sIdx, 5)
                                o4000(idx) = SD15.K1vEff(sIdx, 6) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 6) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 6) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 6) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 6)) + SD15.K6Konst(sIdx, 6)
                                o8000(idx) = SD15.K1vEff(sIdx, 7) * Math.Log10(Veff) + SD15.K2vNW(sIdx, 7) * Math.Log10(Aeff) + SD15.K3dP(sIdx, 7) * Math.Log10(.PressureDrop(idx)) + SD15.K4Drossel(sIdx, 7) * Math.Log10(Aeff * (1 + Klappen(f) / 90) ^ SD15.K5EXP(sIdx, 7)) + SD15.K6Konst(sIdx, 7)

                                ' This uses the same A-weighted energy sum and band-to-rating fit
                                ' as the nozzle calculation, applied to result slot idx.
                                .LWA(idx) = 10 * Math.Log10((10 ^ ((o63(idx) - 26.2) / 10) + (10 ^ ((o125(idx) - 16.1) / 10)) + (10 ^ ((o250(idx) - 8.6) / 10)) + (10 ^ ((o500(idx) - 3.2) / 10)) + (10 ^ (o1000(idx) / 10)) + (10 ^ ((o2000(idx) + 1.2) / 10)) + (10 ^ ((o4000(idx) + 1) / 10)) + (10 ^ ((o8000(idx) - 1.1) / 10))))
                                .NoiseCriterion(idx) = (New Double() {(o63(idx) - 37.509) / 0.657, (o125(idx) - 25.195) / 0.77, (o250(idx) - 16.544) / 0.844, (o500(idx) - 7.89) / 0.918, (o1000(idx) - 2.052) / 0.981, (o2000(idx) + 0.622) / 1.004, (o4000(idx) + 3.296) / 1.027, (o8000(idx) + 4.296) / 1.027}).Max()

                            Next f

                        End If

                    End With

                Next i

                ' Replaces the whole NaN band arrays with the local ones, so all six slots of the
                ' band arrays are numeric in the VSD15 case.
                muni.Octave63 = o63
                muni.Octave125 = o125
                muni.Octave250 = o250
                muni.Octave500 = o500
                muni.Octave1000 = o1000
                muni.Octave2000 = o2000
                muni.Octave4000 = o4000
                muni.Octave8000 = o8000

            ' Inside Select Case True, the comma list matches when either comparison is True, so
            ' exactly "VSD35" or "VSD50" is required. "VSD15-…" was already caught by StartsWith.
            Case Serie = "VSD35", Serie = "VSD50" 'Schlitze <= 950
                If Serie = "VSD35" Then seriesIndex = 1
                If Serie = "VSD50" Then seriesIndex = 2

                nSlotLength = nlenght
                ' A slot longer than 1500 mm is treated as fed by two spigots. That halves the
                ' spigot velocity, and later adds 3 dB to the levels and 10% to the pressure drop.
                ' IIf returns Object, so CInt is needed under Option Strict.
                fln = CInt(IIf(nSlotLength > 1500, 2, 1))

                For i As Integer = 0 To 1
                    ' The range check allows 0.5 of tolerance at both ends. Both passes test the
                    ' same values, so Valid ends up the same after either pass.
                    If dVol + 0.5 >= dVolMin And dVol - 0.5 <= Math.Max(dVolMaxS, dVolMaxE) Then
                        ' Here nSlots and the length come from the caller; CalculateSeriesResult
                        ' passes the key's width token as the slot count. For VSD35 pass 0 with 2
                        ' slots of 1200 mm: 0.00584 × 2 × 1.2 = 0.014016 m².
                        SEffgesamt = SD3550(seriesIndex).SEff(i) / 1000 * nSlots * nlenght / 1000
                        Veff = dVol / SEffgesamt / 1000 'Strömungsgeschwindigk.[m/s] in Messfläche
                        Aeff = dVol / 1000 / fln / ((Spigotdiameter / 1000) ^ 2 * Math.PI / 4)
                        For f As Integer = 0 To 2
                            Dim idx As Integer = i * 3 + f

                            ' Unlike VSD15, there is no separate spigot-velocity term. The damper
                            ' exponent comes from ExpDrossel, and each row has its own constant.
                            muni.PressureDrop(idx) = 0.6 * (Veff ^ 2 * SD3550(seriesIndex).KvEff(i) + (Aeff * (1 + Klappen(f) / 90) ^ SD3550(seriesIndex).ExpDrossel(i)) ^ 2 * SD3550(seriesIndex).KDrossel(i)) + SD3550(seriesIndex).KonstDP(i) '[Pa]
                            ' The 10% surcharge for two spigots is applied after the base formula,
                            ' so the band levels below use the increased pressure drop.
                            If nSlotLength > 1500 Then muni.PressureDrop(i * 3 + f) *= 1.1

                            ' VSD35 levels are lowered by 2 dB and VSD50 levels are left
                            ' unchanged. The value is reset on every iteration.
                            lwaOffset = -2
                            If Serie = "VSD50" Then lwaOffset = 0

                            ' Besides the velocity and pressure terms, the band level includes
                            ' K4Aeff·Log10 of the measurement area. +3 dB is added when two
                            ' spigots (fln = 2) are assumed.
                            o63(idx) = SD3550(seriesIndex).K1vEff(i, 0) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 0) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 0) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 0) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 0) + If(fln = 2, 3, 0) + lwaOffset
                            o125(idx) = SD3550(seriesIndex).K1vEff(i, 1) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 1) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 1) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 1) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 1) + If(fln = 2, 3, 0) + lwaOffset
                            o250(idx) = SD3550(seriesIndex).K1vEff(i, 2) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 2) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 2) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 2) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 2) + If(fln = 2, 3, 0) + lwaOffset
                            o500(idx) = SD3550(seriesIndex).K1vEff(i, 3) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 3) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 3) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 3) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 3) + If(fln = 2, 3, 0) + lwaOffset
                            o1000(idx) = SD3550(seriesIndex).K1vEff(i, 4) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 4) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 4) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 4) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 4) + If(fln = 2, 3, 0) + lwaOffset
                            o2000(idx) = SD3550(seriesIndex).K1vEff(i, 5) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 5) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 5) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 5) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 5) + If(fln = 2, 3, 0) + lwaOffset
                            o4000(idx) = SD3550(seriesIndex).K1vEff(i, 6) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 6) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 6) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 6) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 6) + If(fln = 2, 3, 0) + lwaOffset
                            o8000(idx) = SD3550(seriesIndex).K1vEff(i, 7) * Math.Log10(Veff) + SD3550(seriesIndex).K2vNW(i, 7) * Math.Log10(Aeff) + SD3550(seriesIndex).K3dP(i, 7) * Math.Log10(muni.PressureDrop(idx)) + SD3550(seriesIndex).K4Aeff(i, 7) * Math.Log10(SEffgesamt) + SD3550(seriesIndex).K5LWA(i, 7) + If(fln = 2, 3, 0) + lwaOffset

                            muni.LWA(idx) = 10 * Math.Log10((10 ^ ((o63(idx) - 26.2) / 10) + (10 ^ ((o125(idx) - 16.1) / 10)) + (10 ^ ((o250(idx) - 8.6) / 10)) + (10 ^ ((o500(idx) - 3.2) / 10)) + (10 ^ (o1000(idx) / 10)) + (10 ^ ((o2000(idx) + 1.2) / 10)) + (10 ^ ((o4000(idx) + 1) / 10)) + (10 ^ ((o8000(idx) - 1.1) / 10))))
                            muni.NoiseCriterion(idx) = (New Double() {(o63(idx) - 37.509) / 0.657, (o125(idx) - 25.195) / 0.77, (o250(idx) - 16.544) / 0.844, (o500(idx) - 7.89) / 0.918, (o1000(idx) - 2.052) / 0.981, (o2000(idx) + 0.622) / 1.004, (o4000(idx) + 3.296) / 1.027, (o8000(idx) + 4.296) / 1.027}).Max()
                        Next f

                        muni.Valid = True
                    Else
                        muni.Valid = False
                    End If
                Next i
        End Select

        ' Runs after either branch. It makes LWA and the rating non-decreasing from 0° to 45° to
        ' 90° within each group of three. For example, LWA 35, 33, 38 becomes 35, 35, 38. Pressure
        ' drops are not adjusted. Math.Max returns NaN if either input is NaN, so a NaN at 0°
        ' spreads through the group.
        For i As Integer = 0 To 1
            muni.LWA(3 * i + 1) = Math.Max(muni.LWA(3 * i + 0), muni.LWA(3 * i + 1))
            muni.NoiseCriterion(3 * i + 1) = Math.Max(muni.NoiseCriterion(3 * i + 0), muni.NoiseCriterion(3 * i + 1))
            muni.LWA(3 * i + 2) = Math.Max(muni.LWA(3 * i + 1), muni.LWA(3 * i + 2))
            muni.NoiseCriterion(3 * i + 2) = Math.Max(muni.NoiseCriterion(3 * i + 1), muni.NoiseCriterion(3 * i + 2))
        Next
        Return muni

    End Function

    ''' <summary>
    ''' Akustik Berechnung mit Druckverlust-Daten und Korrekturen
    ''' </summary>
    ''' <param name="Serie">Ausgabe-Produkt</param>
    ''' <param name="sSupplyExtractAir">Zuluft, Abluft oder beide</param>
    ''' <param name="dVol">Volumenstrom</param>
    ''' <param name="dVolMin">kleinste Volumenstrom</param>
    ''' <param name="dVolMaxS">grösste Volumenstrom</param>
    ''' <param name="dVolMaxE">Abluft grösste Volumenstrom</param>
    ''' <param name="dpData">Berechnungsdaten</param>
    ''' <param name="bKorr">Umrechnung aktivieren</param>
    ''' <param name="vDuct">gesamte Volumenstrom</param>
    ''' <param name="alpha_c">kalte temparatur StufenDiffuseren</param>
    ''' <param name="alpha_h">warme temparatur StufenDiffuseren</param>
    ''' <returns>akkustik Berechnung Resultat function</returns>
    ''' <remarks></remarks>
    Public Function Acoustic(ByVal Serie As String,
                             ByVal sSupplyExtractAir As eAirDirection,
                             ByVal dVol As Double,
                             ByVal dVolMin As Double,
                             ByVal dVolMaxS As Double,
                             ByVal dVolMaxE As Double,
                             ByVal dpData() As dpLegacy,
                             ByVal bKorr As Boolean,
                             Optional ByVal vDuct As Double = 1.0#,
                             Optional ByVal alpha_c As Double = 0.0#,
                             Optional ByVal alpha_h As Double = 0.0#) As AcousticResultStructure

        ' Table-driven calculation over dpLegacy rows. Each row chooses its own pressure formula,
        ' level formula and air direction, and may add damper corrections from KORR rows.
        Dim muni As AcousticResultStructure = New AcousticResultStructure(0)

        ' Count is LINQ on the array. An empty array throws here; nothing else in this overload
        ' guards against missing rows.
        If dpData.Count = 0 Then Throw New ArgumentNullException("Data is nothing")
        ' Uses sOctave as the marker for the Drall initialisation, which only builds the band-name
        ' table.
        If sOctave Is Nothing Then InitVars(Tools.Interchange.OrderCode.eProductGroupType.Drall)

        ' Outside the allowed range (with 0.5 tolerance) every slot stays NaN. A NaN maximum fails
        ' this test, because Math.Max passes NaN through and comparisons with NaN are False.
        If dVol + 0.5 >= dVolMin And dVol - 0.5 <= Math.Max(dVolMaxS, dVolMaxE) Then

            Dim zetaDATemp As String
            Dim formelTemp As Integer
            Dim lknr As Double
            Dim n As Integer
            Dim Serie2 As String = Serie

            Dim lwaC(4) As Double
            Dim ncC(4) As Double

            ' Each row overwrites the air direction taken from the parameter. The row's KORR flag
            ' also replaces the caller's bKorr, so only the data decides whether corrections run.
            For n = 0 To dpData.GetUpperBound(0)
                With dpData(n)
                    zetaDATemp = .ZETA_DA

                    Select Case .SUPPLY_EXTRACT_AIR
                        Case "S" : sSupplyExtractAir = Zalnero.eAirDirection.Supply
                        Case "E" : sSupplyExtractAir = Zalnero.eAirDirection.Extract
                        Case "B" : sSupplyExtractAir = Zalnero.eAirDirection.Both
                    End Select

                    formelTemp = .FORMEL

                    ' The coefficients are read 1-based. Index 0 of lwaC and ncC stays 0 and is
                    ' never used.
                    lwaC(1) = .LWA_C1
                    lwaC(2) = .LWA_C2
                    lwaC(3) = .LWA_C3
                    lwaC(4) = .LWA_C4
                    ncC(1) = .NC_C1
                    ncC(2) = .NC_C2
                    ncC(3) = .NC_C3
                    ncC(4) = .NC_C4

                    bKorr = (.KORR <> 0)
                End With

                'sSupplyExtractAir : 1 = Supply = 0; 2 = Extract = 3; 3 = Both = unverändert

                lknr = 1

                ' Supply maps to base slot 0 and Extract to 3. A local declared without an
                ' initializer inside a VB loop keeps its value across iterations, so a "Both" row
                ' reuses the previous row's slot, or 0 on the first row.
                Dim nSupplyExtractAir As Integer

                If sSupplyExtractAir = Zalnero.eAirDirection.Supply Then nSupplyExtractAir = 0
                If sSupplyExtractAir = Zalnero.eAirDirection.Extract Then nSupplyExtractAir = 3

                ' Chooses the pressure-drop formula by formula number, and then by the ZETA_DA
                ' code. A code not listed leaves the slot NaN.
                Select Case formelTemp
                    Case 0
                        Select Case zetaDATemp
                            Case "A"
                                With muni
                                    ' Zeta formula Δp = ζ·1.2·v²/2, where the velocity is the flow
                                    ' in m³/s divided by D used directly as an area. The "D"/"V"
                                    ' cases below instead build a circle area from D.
                                    .PressureDrop(nSupplyExtractAir) = (dVol / 1000 / CType(dpData(n).D, Double)) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                End With
                            Case "B", "W"
                                With muni
                                    ' Example: 100 l/s, A_EFF 0.02 m² and ζ 3 give v = 5 m/s and
                                    ' 25/2 × 1.2 × 3 = 45 Pa.
                                    .PressureDrop(nSupplyExtractAir) = (dVol / 1000 / CType(dpData(n).A_EFF, Double)) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                End With
                            Case "D", "V"
                                With muni
                                    ' lknr is 1 here, so dividing by it changes nothing. The area
                                    ' is πD²/4 with D in metres; for D 0.2 that is 0.0314 m².
                                    .PressureDrop(nSupplyExtractAir) = (dVol / 1000 / lknr / (CType(dpData(n).D, Double) ^ 2.0# * (Math.PI / 4))) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                End With
                        End Select
                    Case 10
                        ' Power law on the flow as given: DP_C1·dVol^DP_C2.
                        muni.PressureDrop(nSupplyExtractAir) = CType(dpData(n).DP_C1, Double) * (dVol ^ CType(dpData(n).DP_C2, Double))
                    Case 6, 11
                        ' dVol·3.6 converts l/s to m³/h before the power law. For example, 100 l/s
                        ' is 360 m³/h; with C1 = 0.001 and C2 = 2 that gives 129.6 Pa.
                        muni.PressureDrop(nSupplyExtractAir) = CType(dpData(n).DP_C1, Double) * ((dVol * 3.6) ^ CType(dpData(n).DP_C2, Double))
                    ' This branch catches every formula number other than 0, 6, 10 and 11, and
                    ' mirrors the zeta cases of formula 0, with extra "W" and "F" codes.
                    Case Else
                        Select Case zetaDATemp
                            Case "A"
                                With muni
                                    .PressureDrop(nSupplyExtractAir) = (dVol / 1000 / CType(dpData(n).D, Double)) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                End With
                            Case "B"
                                With muni
                                    .PressureDrop(nSupplyExtractAir) = (dVol / 1000 / CType(dpData(n).A_EFF, Double)) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                End With
                            Case "D", "V"
                                With muni
                                    .PressureDrop(nSupplyExtractAir) = (dVol / 1000 / (CType(dpData(n).D, Double) ^ 2.0# * (Math.PI / 4))) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                End With
                            Case "W"
                                ' formelTemp cannot be 0 here, so only formula 5 gives a "W"
                                ' result. Any other formula number leaves the slot NaN.
                                Select Case formelTemp
                                    Case 0
                                        muni.PressureDrop(nSupplyExtractAir) = (dVol / 1000 / CType(dpData(n).A_EFF, Double)) ^ 2.0# / 2.0# * 1.2 * CType(dpData(n).ZETA, Double)
                                    Case 5
                                        ' Formula 5: 10^C1 · v^C2 · vDuct^C3, where v is the flow
                                        ' in m³/s divided by A_EFF.
                                        muni.PressureDrop(nSupplyExtractAir) = (10 ^ CType(dpData(n).DP_C1, Double)) * ((dVol / 1000 / CType(dpData(n).A_EFF, Double)) ^ CType(dpData(n).DP_C2, Double)) * (vDuct ^ CType(dpData(n).DP_C3, Double))
                                End Select
                            Case "F"
                                ' 10^(C1 + C2·log10 Q) is the same as 10^C1 · Q^C2, a power law on
                                ' the flow as given.
                                muni.PressureDrop(nSupplyExtractAir) = 10 ^ (CType(dpData(n).DP_C1, Double) + CType(dpData(n).DP_C2, Double) * Math.Log10(dVol))
                        End Select
                End Select

                Dim nDS As Integer = formelTemp
                Dim d As Double
                Select Case nDS
                    ' Case Is < 3 covers formulas 0, 1 and 2, and any negative value.
                    Case Is < 3
                        If zetaDATemp = "A" Or zetaDATemp = "D" Or zetaDATemp = "W" Or zetaDATemp = "B" Then
                            ' For these codes the velocity always uses A_EFF, even for "D", whose
                            ' pressure drop used D instead. For any other code, d is not assigned
                            ' in this pass and keeps its value from an earlier row (0 on the first
                            ' row), which makes Log10 return −Infinity.
                            d = dVol / 1000 / (CType(dpData(n).A_EFF, Double) * lknr)
                        End If
                        If zetaDATemp = "V" Then
                            d = dVol / 1000 / (CType(dpData(n).D, Double) ^ 2 * (Math.PI / 4))
                        End If
                        muni.LWA(nSupplyExtractAir) = lwaC(1) * Math.Log10(d)
                        ' Level = c1·log v + c2·log ζ + c3·log A_EFF + c4. The NC rating uses the
                        ' same form with its own four coefficients.
                        muni.LWA(nSupplyExtractAir) += lwaC(2) * Math.Log10(CType(dpData(n).ZETA, Double)) + lwaC(3) * Math.Log10(CType(dpData(n).A_EFF, Double) * lknr) + lwaC(4)

                        muni.NoiseCriterion(nSupplyExtractAir) = ncC(1) * Math.Log10(d)
                        muni.NoiseCriterion(nSupplyExtractAir) += ncC(2) * Math.Log10(CType(dpData(n).ZETA, Double)) + ncC(3) * Math.Log10(CType(dpData(n).A_EFF, Double) * lknr) + ncC(4)
                    Case 5
                        d = dVol / 1000 / CType(dpData(n).A_EFF, Double)
                        ' Formula 5 replaces the zeta and area terms with a vDuct term. With the
                        ' default vDuct of 1, that term is 0.
                        muni.LWA(nSupplyExtractAir) = lwaC(1) * Math.Log10(d) + lwaC(2) + lwaC(3) * Math.Log10(vDuct)
                        muni.NoiseCriterion(nSupplyExtractAir) = ncC(1) * Math.Log10(d) + ncC(2) + ncC(3) * Math.Log10(vDuct)

                    Case 6
                        muni.LWA(nSupplyExtractAir) = lwaC(1) * Math.Log10(dVol * 3.6) + lwaC(2)
                        ' The rating is the level minus a fixed offset, ncC(1).
                        muni.NoiseCriterion(nSupplyExtractAir) = muni.LWA(nSupplyExtractAir) - ncC(1)

                    Case 10  'Logarithmisch für LD
                        ' Formula 10 uses the natural logarithm of the flow in l/s, not Log10.
                        muni.LWA(nSupplyExtractAir) = lwaC(1) * Math.Log(dVol) + lwaC(2)
                        muni.NoiseCriterion(nSupplyExtractAir) = ncC(1) * Math.Log(dVol) + ncC(2)

                    Case 11
                        Dim faktorLWA As Integer
                        If Serie = "TDF" Or Serie = "TDV" Then
                            faktorLWA = -3
                        Else
                            faktorLWA = 0
                        End If
                        ' Level falls with ln(flow in m³/h + c3). Series TDF and TDV get an extra
                        ' −3 dB.
                        muni.LWA(nSupplyExtractAir) = lwaC(1) - lwaC(2) * Math.Log(dVol * 3.6 + lwaC(3)) + faktorLWA
                        muni.NoiseCriterion(nSupplyExtractAir) = muni.LWA(nSupplyExtractAir) - ncC(1)

                End Select

                'Korrections
                If bKorr Then
                    ' First looks up correction rows by series. If there is more than one, it
                    ' narrows them by air direction. Corrections are applied only when exactly one
                    ' row remains; with none or several, only the 0° slot is filled.
                    Dim korrRows As IEnumerable(Of KORRLegacy) = GetLegacy_KORR(New AndCondition(New EqualCondition(KORRLegacy.Column.Serie, dpData(n).Serie)))
                    If korrRows.Count > 1 Then
                        korrRows = GetLegacy_KORR(New AndCondition(New EqualCondition(KORRLegacy.Column.Serie, dpData(n).Serie), New EqualCondition(KORRLegacy.Column.SUPPLY_EXTRACT_AIR, dpData(n).SUPPLY_EXTRACT_AIR)))
                    End If
                    If korrRows.Count = 1 Then
                        Dim korrRow As KORRLegacy = korrRows.FirstOrDefault
                        ' The 45° and 90° slots are derived from the uncorrected 0° value before
                        ' slot 0 is itself corrected, so this order must be kept. Example: 20 Pa
                        ' with DP_45 1.8, DP_90 3.5 and DP_0 1.0 gives 36, 70 and 20 Pa.
                        muni.PressureDrop(nSupplyExtractAir + 1) = muni.PressureDrop(nSupplyExtractAir + 0) * If(korrRow.DP_45, Double.NaN)
                        muni.PressureDrop(nSupplyExtractAir + 2) = muni.PressureDrop(nSupplyExtractAir + 0) * korrRow.DP_90
                        muni.PressureDrop(nSupplyExtractAir + 0) = muni.PressureDrop(nSupplyExtractAir + 0) * korrRow.DP_0
                        ' Level and rating corrections are added in dB, while pressure corrections
                        ' multiply. A missing 45° value gives NaN in that slot.
                        muni.LWA(nSupplyExtractAir + 1) = muni.LWA(nSupplyExtractAir + 0) + If(korrRow.LWA_45, Double.NaN)
                        muni.LWA(nSupplyExtractAir + 2) = muni.LWA(nSupplyExtractAir + 0) + korrRow.LWA_90
                        muni.LWA(nSupplyExtractAir + 0) = muni.LWA(nSupplyExtractAir + 0) + korrRow.LWA_0
                        muni.NoiseCriterion(nSupplyExtractAir + 1) = muni.NoiseCriterion(nSupplyExtractAir + 0) + If(korrRow.NC_45, Double.NaN)
                        muni.NoiseCriterion(nSupplyExtractAir + 2) = muni.NoiseCriterion(nSupplyExtractAir + 0) + korrRow.NC_90
                        muni.NoiseCriterion(nSupplyExtractAir + 0) = muni.NoiseCriterion(nSupplyExtractAir + 0) + korrRow.NC_0
                    End If
                End If

            Next

        End If
        Return muni
    End Function

    ''' <summary>
    ''' Berechnung Druckverlust Berechnung Tabelle
    ''' </summary>
    ''' <param name="Serie">Ausgabe-Produkt</param>
    ''' <param name="sSupplyExtractAir">Zuluft, Abluft oder beide</param>
    ''' <param name="dVol">Volumenstrom</param>
    ''' <param name="dVolMin">kleinste Volumenstrom</param>
    ''' <param name="dVolMaxS">grösste Volumenstrom</param>
    ''' <param name="dVolMaxE">Abluft grösste Volumenstrom</param>
    ''' <param name="dplwaLegacyData">Berechnungs Daten</param>
    ''' <param name="bKorr">Umrechnung aktivieren</param>
    ''' <param name="vDuct">gesamte Volumenstrom</param>
    ''' <param name="alpha_c">kalte temparatur StufenDiffuseren</param>
    ''' <param name="alpha_h">warme temparatur StufenDiffuseren</param>
    ''' <returns>Berechnung Resultat</returns>
    ''' <remarks></remarks>
    Public Function Acoustic(ByVal Serie As String, _
                             ByVal sSupplyExtractAir As eAirDirection,
                             ByVal dVol As Double, _
                             ByVal dVolMin As Double, _
                             ByVal dVolMaxS As Double, _
                             ByVal dVolMaxE As Double, _
                             ByVal dplwaLegacyData() As dplwaLegacy, _
                             ByVal bKorr As Boolean, _
                             Optional ByVal vDuct As Double = 1.0#, _
                             Optional ByVal alpha_c As Double = 0.0#, _
                             Optional ByVal alpha_h As Double = 0.0#) As AcousticResultStructure

        ' Table-driven calculation over dplwaLegacy rows. XARTO uses a direct power-law fit per
        ' row; the other series build eight band levels from reflected coefficients.
        Dim muni As AcousticResultStructure = New AcousticResultStructure(0)
        Dim oktav(7) As Double

        ' As in the dpLegacy overload, an empty array throws before anything is computed.
        If dplwaLegacyData.Count = 0 Then Throw New ArgumentNullException("DataRow is nothing")
        ' This overload needs sOctave, because the band coefficient properties are looked up by
        ' those names.
        If sOctave Is Nothing Then InitVars(Tools.Interchange.OrderCode.eProductGroupType.Drall)

        ' The same range test with 0.5 tolerance. Outside the range the result stays all NaN.
        If dVol + 0.5 >= dVolMin And dVol - 0.5 <= Math.Max(dVolMaxS, dVolMaxE) Then

            ' Rows are written to consecutive slots from the base slot. For extract, three rows
            ' fill slots 3, 4 and 5. A seventh slot does not exist, so more rows than remain in
            ' the array throw.
            Select Case Serie
                Case "XARTO"
                    Dim nSupplyExtractAir As Integer

                    If sSupplyExtractAir = Zalnero.eAirDirection.Supply Then nSupplyExtractAir = 0
                    If sSupplyExtractAir = Zalnero.eAirDirection.Extract Then nSupplyExtractAir = 3

                    For n As Integer = 0 To dplwaLegacyData.GetUpperBound(0)
                        With dplwaLegacyData(n)
                            Dim Lw_1 As Double = CDbl(.LWA_Koeff_1)
                            Dim Lw_2 As Double = CDbl(.LWA_Koeff_2)
                            Dim dpa As Double = CDbl(.DP_A)
                            Dim dpb As Double = CDbl(.DP_B)

                            ' Pressure as a power law on m³/h, and level as Lw_1·log10(m³/h) +
                            ' Lw_2. For example, 100 l/s is 360 m³/h, whose log10 is about 2.556.
                            muni.PressureDrop(nSupplyExtractAir + n) = dpa * (dVol * 3.6) ^ dpb
                            muni.LWA(nSupplyExtractAir + n) = Lw_1 * Math.Log10(dVol * 3.6) + Lw_2
                            muni.NoiseCriterion(nSupplyExtractAir + n) = muni.LWA(nSupplyExtractAir + n) - CDbl(.LW_NC)

                        End With
                    Next
                ' Without bKorr only row 0 is read. Row n writes slot n directly, without an
                ' air-direction offset.
                Case "DCS", "RFD", "FDE", "VD", "VDL"
                    Dim bd As Integer
                    For n As Integer = 0 To If(bKorr, dplwaLegacyData.GetUpperBound(0), 0)
                        With dplwaLegacyData(n)
                            bd = .Formel

                            ' Only formula 1 is handled. Rows with any other formula leave their
                            ' slots NaN.
                            Select Case bd
                                Case 1
                                    For i As Integer = 0 To 7
                                        ' Reads the slope and intercept of band i by property
                                        ' name. If a name is missing, GetProperty returns Nothing
                                        ' and the call throws.
                                        Dim lw_1 As Double = CDbl(dplwaLegacyData(n).GetType().GetProperty(sOctave(0, i)).GetValue(dplwaLegacyData(n), Nothing))
                                        Dim Lw_2 As Double = CDbl(dplwaLegacyData(n).GetType().GetProperty(sOctave(1, i)).GetValue(dplwaLegacyData(n), Nothing))

                                        ' Natural logarithm of the flow in m³/h, unlike the Log10
                                        ' used for XARTO.
                                        oktav(i) = lw_1 * Math.Log(dVol * 3.6) + Lw_2
                                    Next i
                                    ' The same A-weighted energy sum as in the other calculations.
                                    muni.LWA(n) = 10 * Math.Log10((10 ^ ((oktav(0) - 26.2) / 10) + (10 ^ ((oktav(1) - 16.1) / 10)) + (10 ^ ((oktav(2) - 8.6) / 10)) + (10 ^ ((oktav(3) - 3.2) / 10)) + (10 ^ (oktav(4) / 10)) + (10 ^ ((oktav(5) + 1.2) / 10)) + (10 ^ ((oktav(6) + 1) / 10)) + (10 ^ ((oktav(7) - 1.1) / 10))))
                                    muni.NoiseCriterion(n) = muni.LWA(n) - CDbl(.LW_NC)
                                    muni.PressureDrop(n) = CDbl(.DP_A) * (dVol * 3.6) ^ CType(.DP_B, Double)
                            End Select

                        End With 'dplwaLegacyData(n)
                    Next

            End Select

        End If

        Return muni

    End Function

    ''' <summary>
    ''' Variables für Berechnung initialisieren 
    ''' </summary>
    ''' <param name="Diffusertype">Produkttype Luftdurchtrittsdiffusor , Schlitzdecke</param>
    ''' <remarks></remarks>
    Public Sub InitVars(ByVal Diffusertype As Tools.Interchange.OrderCode.eProductGroupType)

        ' Fills only the tables for the requested family; other enum values do nothing. Each call
        ' builds new objects, so calling it again replaces any earlier tables.
        Select Case Diffusertype
            Case Tools.Interchange.OrderCode.eProductGroupType.Drall, Tools.Interchange.OrderCode.eProductGroupType.Linear
                ' Row 0 names the per-band slopes and row 1 the intercepts. Column order is 63 to
                ' 8000 Hz, matching oktav(0..7).
                sOctave = New String(,) { _
                      {"P63_1", "P125_1", "P250_1", "P500_1", "P1000_1", "P2000_1", "P4000_1", "P8000_1"}, {"P63_2", "P125_2", "P250_2", "P500_2", "P1000_2", "P2000_2", "P4000_2", "P8000_2"}}

            Case Tools.Interchange.OrderCode.eProductGroupType.Linie

                'Berechnungsbasisdaten für Düsen (DUK-F)
                DUK_F = New NozzlesDataF
                ' The seven-entry geometry arrays follow the eSizes order 100 to 400. The
                ' nine-entry coefficient arrays use index 0 for LWA and 1 to 8 for bands.
                With DUK_F
                    .K1_vDuese = 1.213
                    .Konst_dP = -3.662
                    .D1 = New Double() {139, 161, 226, 265, 315, 400, 485}
                    .D5 = New Double() {52, 66, 86, 112, 140, 179, 234}
                    .L1 = New Double() {94, 112, 122, 154, 187, 224, 296}
                    .K2_Ageo = New Double() {39.4693368157672, 11.626008196795, 22.7886777201785, 34.0512097512722, 43.0715035907963, 34.4337534855618, 42.0975761820268, 34.8842683485152, 28.3371729781408}
                    .K3_dP = New Double() {-113.732085322199, -123.223057724121, -175.442504296419, -34.5080635429914, -60.2038682518402, 447.118046016703, 373.69022631632, 417.488858984791, 253.58608796168}
                    .K4_vDuese = New Double() {307.297410266584, 297.964823033254, 419.358650335561, 142.048605323351, 192.930418565911, -838.257932457754, -678.04231339365, -751.66505957462, -403.736592602468}
                    .K5_L1D5 = New Double() {135.856548569914, 17.7048579791903, 35.4235570913433, 69.4919013165468, 139.386178930424, 113.644235857984, 168.366124713625, 131.305844652015, 111.964725577851}
                    .K6_D1D5 = New Double() {103.497528020823, -19.9507446651497, 27.4150917165393, 45.1782652029971, 107.653575494223, 75.049568471392, 122.488222167337, 95.4526903236407, 67.5975697424333}
                    .Konst_LW = New Double() {-62.7955145992484, -15.9608676985869, -49.4511744531695, -22.660755486163, -44.7433668820159, 46.7264210091322, 6.61077965784238, -7.1498198380178, -61.0562097583031}
                End With

                'Berechnungsbasisdaten für Düsen (DUK-V)
                DUK_V = New NozzlesDataV
                ' Coefficients for DUK-V with the motor outside. Konst_dPWinkel is negative, so a
                ' larger angle lowers the pressure drop slightly.
                With DUK_V
                    .K1_vDuese = 0.995
                    .Konst_dP = 0.468
                    .Konst_dPWinkel = -0.000043
                    .D3 = New Double() {146, 169, 200, 257, 302, 384, 467}
                    .D4 = New Double() {99, 123, 158, 198, 248, 313, 398}
                    .D5 = New Double() {49, 65, 81, 107, 136, 174, 230}
                    .D6 = New Double() {69, 89, 118, 149, 193, 249, 330}
                    .L2 = New Double() {88, 98, 107, 126, 163, 174, 209}
                    .L4 = New Double() {50, 61, 85, 109, 142, 181, 225}
                    .K2_Ageo = New Double() {6.08439550651336, 11.6194304455054, 17.4581023216226, 19.3485278746303, 14.4056929506653, 5.86665015174251, -2.47860882973282, -4.71978074699767, 0.464946494522539}
                    .K3_dP = New Double() {-327.332343428964, 1292.33064740878, 793.278085771076, -2953.3437451108, -2342.97071095283, -881.27343455847, 536.353669500843, 1985.72077741665, 135.359412562492}
                    .K4_vDuese = New Double() {734.331179843955, -2527.00894465971, -1519.83832726752, 5957.91077321726, 4748.2881054564, 1842.03651459607, -992.614155458025, -3865.86398686979, -142.244254363938}
                    .K5_L4D5 = New Double() {-116.221563027577, -60.346108930877, 42.9698118286274, 22.218392151925, -24.3291385913622, -90.505158462807, -202.223143262152, -317.592325258551, -43.1052762122522}
                    .K6_D6D5 = New Double() {28.6787478570848, -107.645571141321, -474.287062690787, -377.83134313625, -173.327923106051, -58.6744724307813, 280.89355971361, 547.431411327333, -82.6956917522687}
                    .Konst_LW = New Double() {-122.962667849508, 294.337983220059, 236.314246420694, -589.491047050806, -508.607601389494, -239.886139883134, 3.11874600050211, 247.01136640788, -94.56}
                    .K7_Winkel = New Double() {0.325860158108099, 2.60184963015841, 1.02905019402541, -0.0285864110143882, 0.528588233607083, 0.911112855410508, 1.65791867027544, 1.88300449640845, 1.02651883361623}
                End With

                'Berechnungsbasisdaten für Düsen (DUK-V mit Motor innen)
                DUK_VMotor = New NozzlesDataV
                ' Same geometry as DUK_V, but separate coefficients. Here Konst_dPWinkel is
                ' positive, so a larger angle raises the pressure drop.
                With DUK_VMotor
                    .K1_vDuese = 0.987
                    .Konst_dP = 0.627
                    .Konst_dPWinkel = 0.0003
                    .D3 = New Double() {146, 169, 200, 257, 302, 384, 467}
                    .D4 = New Double() {99, 123, 158, 198, 248, 313, 398}
                    .D5 = New Double() {49, 65, 81, 107, 136, 174, 230}
                    .D6 = New Double() {69, 89, 118, 149, 193, 249, 330}
                    .L2 = New Double() {88, 98, 107, 126, 163, 174, 209}
                    .L4 = New Double() {50, 61, 85, 109, 142, 181, 225}
                    .K2_Ageo = New Double() {3.26424695700955, 4.83373989109266, 3.20084371628435, 5.3399334274195, 5.24978135988742, -2.27009457297252, -5.47968915369393, -4.33999993913095, 0.464946494522539}
                    .K3_dP = New Double() {366.430707411292, 667.424675852638, 558.756532060853, -240.965874120101, 19.4377727210486, 157.146601350773, -405.39111599121, -390.309995407662, 135.359412562492}
                    .K4_vDuese = New Double() {-653.143452733731, -1272.96132675177, -1050.89021740409, 542.719168380359, 37.485841430797, -240.456927374398, 888.897984224485, 874.469380797245, -142.244254363938}
                    .K5_L4D5 = New Double() {-33.581151679815, -130.845356176805, -112.620445824384, -113.376548922866, -127.28790515789, -70.063509942569, -241.073853189666, -67.8827614104106, -43.1052762122522}
                    .K6_D6D5 = New Double() {-106.097125690918, -184.66194526437, -101.85280400501, -95.0359590954264, -31.7619414795205, -209.013435115193, 91.4004092348919, 34.3390907148096, -82.6956917522687}
                    .Konst_LW = New Double() {52.9934133145375, 156.933295012517, 110.18307700797, -59.5641906629376, -31.1760604696021, 12.6930746396826, -173.442712682974, -183.609367131529, -84.9107445468665}
                    .K7_Winkel = New Double() {0.679456925301321, 0.765052177522008, -0.415747670347904, 1.38371953163768, 1.02215393778586, 1.25347977851279, 1.78306656640118, 3.0303749425713, 1.02651883361623}
                End With

            Case Tools.Interchange.OrderCode.eProductGroupType.Slot

                'Berechnungsbasisdaten für Schlitz-Deckeneinsätze
                SD15 = New SlotData15
                ' Row order 0, 1, 2 matches the Slotindex values chosen in AcousticSlots: 0 for
                ' HL/HR/WH, 1 for WS and 2 for the second pass.
                With SD15
                    .SEff = New Double() {3.5, 3.5, 6.2}
                    .KvEff = New Double() {1.222, 0.909, 1.58}
                    .KvNW = New Double() {0.982, 1.164, 0.983}
                    .KDrossel = New Double() {0.306, 0.412, 0.384}
                    .KonstDP = New Double() {-0.022, 0.019, 0.008}
                    .A = New Double() {2.322, 2.047, 1.884}

                    .K1vEff = New Double(,) {{11.296, 7.92, 11.771, 39.625, 57.561, 44.625, 32.989, -18.837}, {1.31, 11.09, 10.63, 17.91, 22.58, 10.93, -17.44, -35.51}, {10.05, 7.26, 5.48, 15.46, 26.13, 5.36, -8.2, -6.9}}
                    .K2vNW = New Double(,) {{36.437, 35.221, 18.689, 8.635, 7.518, 4.568, 20.467, 7.59}, {14.11, 24.27, 29.23, 16.92, 12.83, 6.32, 9.07, -1.89}, {7.16, 10.55, 18.91, 19.45, 17.96, 29.64, 32.4, 74.86}}
                    .K3dP = New Double(,) {{3.847, -0.591, 4.68, 2.956, 9.575, 31.041, 42.285, 85.115}, {8.14, 1.52, 5.32, 11.47, 17.86, 38.16, 72.56, 101.45}, {13.31, 7.83, 7.68, 2.45, 4.93, 22.66, 38.96, 16.75}}
                    .K4Drossel = New Double(,) {{-0.256, 0.324, -0.283, -0.232, -0.832, -3.486, -19.916, -40.339}, {-0.98, 0.08, -0.18, -0.79, -1.64, -3.19, -31.13, -49.82}, {-0.79, -0.12, -0.23, 0.16, -0.11, -0.65, -7.81, 0.09}}
                    .K5EXP = New Double(,) {{17.62, 17.202, 17.129, 15.813, 13.772, 9.506, 1.732, 1.653}, {17.37, 17.28, 17.36, 15.05, 12.26, 11.92, 2.28, 1.74}, {17.33, 17.7, 17.37, 14.83, 12.55, 21.74, 2.48, 440.41}}
                    .K6Konst = New Double(,) {{-9.099, 4.978, 10.537, -1.032, -30.635, -59.836, -81.045, -102.406}, {11.09, 6.69, -0.37, -11.35, -27.98, -52.07, -80.75, -105.43}, {-1.77, 8.75, 7.32, 7.72, -6.61, -34.79, -56.88, -68.85}}
                End With

                'Berechnungsbasisdaten für Schlitz-Deckeneinsätze
                ReDim SD3550(2)
                'Berechnungsbasisdaten Schlitzdecken (VSD35) <= 950 Breit
                SD3550(1) = New SlotData3550
                ' Index 1 is VSD35. Each array's first dimension, 0 or 1, is the pass number in
                ' AcousticSlots.
                With SD3550(1)
                    .SEff = New Double() {5.84, 11.0}
                    .KvEff = New Double() {1.269, 2.63}
                    .ExpDrossel = New Double() {1.504, 1.787}
                    .KDrossel = New Double() {1.085, 0.581}
                    .KonstDP = New Double() {0.349, 0.32}
                    .K1vEff = New Double(,) {{34.426, 40.911, 31.603, 50.037, 52.179, 51.409, 29.154, 5.793}, {34.4, 36.76, 32.61, 38.11, 24.92, 11.66, 7.85, -0.08}}
                    .K2vNW = New Double(,) {{1.303, 6.051, 23.408, 18.684, 14.971, 15.912, 11.8, 0.339}, {-1.36, -0.11, 18.02, 14.11, 20.23, 25.89, 21.77, 25.34}}
                    .K3dP = New Double(,) {{1.433, 0.676, 1.348, 3.813, 8.163, 12.738, 20.704, 28.174}, {2.93, 2.98, 4.1, 8.94, 10.23, 20.66, 29.69, 33.81}}
                    .K4Aeff = New Double(,) {{13.028, 13.232, 5.835, 6.464, 13.959, 14.202, 8.808, 6.711}, {10.99, 10.6, 1.75, 3.23, 9.5, 11.0, 10.55, 8.43}}
                    .K5LWA = New Double(,) {{36.883, 35.825, 20.156, 1.59, 0.868, -12.04, -24.962, -28.376}, {33.84, 34.18, 12.1, 0.77, 4.82, -10.91, -26.74, -44.04}}
                End With

                'Berechnungsbasisdaten Schlitzdecken (VSD50) <= 950 Breit
                SD3550(2) = New SlotData3550
                ' Index 2 is VSD50, with the same layout as VSD35.
                With SD3550(2)
                    .SEff = New Double() {8.83, 19.0}
                    .KvEff = New Double() {1.205, 2.802}
                    .ExpDrossel = New Double() {1.326, 1.646}
                    .KDrossel = New Double() {1.17, 0.747}
                    .KonstDP = New Double() {0.258, 0.414}
                    .K1vEff = New Double(,) {{17.188, 31.436, 37.068, 53.319, 56.911, 65.699, 52.859, 12.266}, {17.39, 24.18, 31.26, 43.68, 34.21, 22.01, 13.59, 6.2}}
                    .K2vNW = New Double(,) {{7.947, 15.062, 19.106, 14.717, 15.456, 12.954, 7.606, 0.75}, {9.47, 11.81, 15.26, 7.31, 12.54, 16.96, 10.41, 11.53}}
                    .K3dP = New Double(,) {{2.213, 2.251, 1.807, 3.373, 5.292, 10.802, 18.417, 18.765}, {4.02, 5.12, 5.07, 9.25, 12.65, 22.73, 33.22, 36.15}}
                    .K4Aeff = New Double(,) {{0.339, 1.156, 7.946, 10.279, 14.814, 16.696, 20.021, 11.587}, {0.45, 1.49, 6.91, 9.49, 10.08, 7.09, 14.6, 11.22}}
                    .K5LWA = New Double(,) {{20.254, 13.902, 20.549, 7.513, 3.32, -10.955, -15.353, -8.316}, {18.1, 16.69, 19.56, 12.47, 4.03, -18.69, -22.79, -38.98}}
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Effektive Fläche eines Gitters
    ''' </summary>
    ''' <param name="Serie">Grid type</param>
    ''' <param name="Length">Grid Length</param>
    ''' <param name="Height">Grid Height</param>
    ''' <param name="bExaustAir">Abluft</param>
    ''' <returns>Effektive Fläche</returns>
    ''' <remarks></remarks>
    Public Function CalculateEffectiveArea(ByVal Serie As String, _
                          ByVal Length As Double, _
                          ByVal Height As Double, _
                          ByVal bExaustAir As Boolean) As Double


        ' Trailing dashes are removed, so "AT-" matches "AT".
        Serie = Serie.TrimEnd("-"c)

        Dim dTemp As Double = 1.0#
        Dim Ret As Double

        ' Sizes arrive in mm and are converted to metres, so the result is in m².
        Length /= 1000.0#
        Height /= 1000.0#

        ' Area = (L − margin)·(H − margin)·factor, divided by a further factor for exhaust air.
        ' For AT at 600×600 supply: 0.575² × 0.7147 ≈ 0.2363 m², or ≈ 0.1839 m² for exhaust. An
        ' unlisted series returns 0.
        Select Case Serie
            Case "AH", "AF" 'DN 1,3425823571457
                If bExaustAir Then dTemp = 1.342582902#
                Ret = (Length - 0.02183434036) * (Height - 0.02183434036) * 0.533514828 / dTemp
            Case "AT", "VAT", "TR", "TRS", "TRE", "KS" 'Rundanschluss
                If bExaustAir Then dTemp = 1.284885726#
                Ret = (Length - 0.025) * (Height - 0.025) * 0.714652778 / dTemp
            Case "AWT" 'Wandanschluss
                If bExaustAir Then dTemp = 1.382382729
                Ret = (Length - 0.025) * (Height - 0.025) * 0.496521164 / dTemp
            Case "ASL", "SL" 'Schlitzblende
                If bExaustAir Then dTemp = 1.076674756#
                Ret = (Length - 0.025) * (Height - 0.025) * 0.714559387 / dTemp

        End Select

        Return Ret

    End Function

    ''' <summary>
    ''' Kleinsten und grössten Volumenstrom ermitteln
    ''' </summary>
    ''' <param name="LTKey">Ausgabe-Produkt unten oder Abluft Produkt unten</param>
    ''' <param name="sDPKey">Bestell-Produktkey</param>
    ''' <param name="nProductType">Produkttyp</param>
    ''' <param name="dVmin">kleinste Volumenstrom</param>
    ''' <param name="dVmax">grösste Volumenstrom</param>
    ''' <param name="bFloorInstallation">Flur Installation aktivieren</param>
    ''' <remarks></remarks>
    Public Sub VolumeFlowMinMaxValue(ByVal LTKey As String,
                                            ByVal sDPKey As String,
                                            ByVal nProductType As Tools.Interchange.OrderCode.eProductGroupType,
                                            ByRef dVmin As Double,
                                            ByRef dVmax As Double,
                                            Optional ByVal bFloorInstallation As Boolean = False)

        ' The key "DLQ-" skips everything and leaves both ByRef values as the caller passed them.
        If LTKey <> "DLQ-" Then

            Dim row As AeroDynamicDataLegacy

            Select Case nProductType
                Case Tools.Interchange.OrderCode.eProductGroupType.Drall _
                    , Tools.Interchange.OrderCode.eProductGroupType.Linear _
                    , Tools.Interchange.OrderCode.eProductGroupType.Slot _
                    , Tools.Interchange.OrderCode.eProductGroupType.Lamelli
                    ' Takes the first aerodynamic row for the key. If there is none,
                    ' FirstOrDefault returns Nothing and the next line throws.
                    row = Zalnero.GetLegacy_AeroDynamicData(LTKey).FirstOrDefault

                    If row.V_MIN Is Nothing Then
                        ' Without a stored minimum, the minimum is derived as area × minimum
                        ' velocity × 1000, giving l/s. For example, 0.02 m² × 2 m/s gives 40 l/s.
                        dVmin = row.A_EFF.Value * row.VP_MIN.Value * 1000
                    Else
                        dVmin = row.V_MIN.Value
                    End If

                    ' The first token of the order key decides which maximum column to read.
                    ' V_MAX_S is the default.
                    Dim sTemp As String = sDPKey.Split("-"c)(0)

                    Dim v_max As String = "V_MAX_S"

                    If sTemp = "VDW" OrElse sTemp = "TDV" Then
                        If sDPKey.Contains("-A-") Then v_max = "V_MAX_E"
                    End If

                    If sTemp = "DLQL" Then
                        ' For DLQL, "-A" anywhere in the key (not only "-A-") selects the exhaust
                        ' maximum and sets the minimum to 0.
                        If sDPKey.Contains("-A") Then v_max = "V_MAX_E" : dVmin = 0
                    End If

                    If sTemp = "XARTO" Then
                        If sDPKey.EndsWith("-E-") Then v_max = "V_MAX_E" : dVmin = 0
                    End If

                    ' Reads the chosen column by reflection. A Nothing value gives a NaN maximum,
                    ' which makes the range checks in the calculations fail and leaves the results
                    ' NaN.
                    Dim maxValue As Object = row.GetType.GetProperty(v_max).GetValue(row, Nothing)
                    If maxValue Is Nothing Then
                        dVmax = Double.NaN
                    Else
                        dVmax = CDbl(maxValue.ToString)
                    End If


                Case Tools.Interchange.OrderCode.eProductGroupType.Grid
                    Dim nbreit As Integer
                    Dim nhoch As Integer
                    ' Grid keys carry the size after a slash, for example "AT/600x300-". This
                    ' becomes "AT/600x300", then the series "AT-" with width 600 and height 300.
                    ' Without a slash, both sizes stay 0.
                    LTKey = LTKey.TrimEnd("-"c)

                    If LTKey.Contains("/") Then
                        Dim fields() As String = LTKey.Split("/"c)
                        LTKey = fields(0) & "-"
                        Dim sizes() As String
                        sizes = fields(1).Split("x"c)
                        nbreit = CType(sizes(0), Integer)
                        nhoch = CType(sizes(1), Integer)
                    End If
                    Dim Aeff As Double = CalculateEffectiveArea(LTKey, nbreit, nhoch, False)
                    row = Zalnero.GetLegacy_AeroDynamicData(LTKey).FirstOrDefault
                    If bFloorInstallation Then
                        dVmin = 0.0#
                    Else
                        ' The range is set by face velocity through the supply effective area: 2
                        ' m/s for the minimum and 7.2 m/s for the maximum, times 1000. For 0.2363
                        ' m², that gives about 473 to 1701 l/s. Floor installation sets the
                        ' minimum to 0.
                        dVmin = 2.0# * Aeff * 1000.0#
                    End If

                    dVmax = 7.2 * Aeff * 1000.0#

                Case Tools.Interchange.OrderCode.eProductGroupType.Linie
                    row = Zalnero.GetLegacy_AeroDynamicData(LTKey).FirstOrDefault

                    ' .Value on a missing nullable throws InvalidOperationException, so Linie rows
                    ' must carry both V_MIN and V_MAX_S.
                    dVmin = row.V_MIN.Value
                    dVmax = row.V_MAX_S.Value

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Akustik Berechnung Start
    ''' </summary>
    ''' <param name="sADKey">Ausgabe-Produkt</param>
    ''' <param name="sDPKey">Bestell-Produktkey</param>
    ''' <param name="dVol">Volumenstrom</param>
    ''' <param name="vDuct">gesamter Volumenstrom</param>
    ''' <param name="alpha_c">kalte temparatur StufenDiffuseren</param>
    ''' <param name="alpha_h">warme temparatur StufenDiffuseren</param>
    ''' <param name="modFactor">Faktor für den kleinsten Volumenstrom</param>
    ''' <returns>Berechnungs Resultat</returns>
    ''' <remarks></remarks>
    Public Function CalculateSeriesResult(ByVal sADKey As String, _
                  ByVal sDPKey As String, _
                  ByVal dVol As Double, _
                  Optional ByVal vDuct As Double = 1.0#, _
                  Optional ByVal alpha_c As Double = 0.0#, _
                  Optional ByVal alpha_h As Double = 0.0#, _
                  Optional ByVal modFactor As Double = 1.0#) As AcousticResultStructure


        Dim bKorr As Boolean

        ' Select Case True runs only the first matching case. "-M-" and "-MN-" are removed from
        ' the key before lookups. The last case matches any key containing an uppercase X.
        Select Case True
            Case sDPKey.Contains("-M-") : bKorr = True : sDPKey = sDPKey.Replace("-M-", "-")
            Case sDPKey.Contains("-MN-") : bKorr = True : sDPKey = sDPKey.Replace("-MN-", "-")
            Case sDPKey.StartsWith("ADLR") And sDPKey.Contains("-C-") : bKorr = True
            Case sDPKey.StartsWith("AIRNAMIC") Or sDPKey.StartsWith("XARTO") Or sDPKey.Contains("X") : bKorr = True
            Case Else
        End Select

        ' Removes the air-direction letter and its trailing dash, keeping the earlier dash. For
        ' example, "…-200-S-" becomes "…-200-".
        If sADKey.EndsWith("-S-") Or sADKey.EndsWith("-E-") Or sADKey.EndsWith("-B-") Then
            sADKey = sADKey.Substring(0, sADKey.Length - 2)
        End If

        Dim Ret As New AcousticResultStructure(0)

        Dim sSerie As String = sDPKey.Split("-"c).GetValue(0).ToString
        Dim nBreite As Integer = 0
        Dim nHoehe As Integer = 0
        Dim imodul As Integer = 0
        Dim myDpDataLegacy As IEnumerable(Of dpLegacy) = Nothing
        Dim myDplwaDataLegacy As IEnumerable(Of dplwaLegacy) = Nothing
        Dim myDplwaDataCon As IWhereCondition = Nothing
        Dim sSupplyExtractAir As eAirDirection = eAirDirection.Supply 'Default

        ' VolumeFlowMinMaxValue writes the minimum into dv0 and the maximum into dv45; dv90 stays
        ' 0 except after the XARTO swap. These become dVolMin, dVolMaxS and dVolMaxE, and the
        ' calculations test against Math.Max(dVolMaxS, dVolMaxE).
        Dim dv0, dv45, dv90 As Double

        Select Case sSerie

            Case "VSD15" 'Schlitzdecke >= 950: Breit und schmal

                VolumeFlowMinMaxValue(sADKey, sDPKey, Tools.Interchange.OrderCode.eProductGroupType.Slot, dv0, dv45, False)

                ' The subtype is the diffuser key's second token, for example "VSD15-WH", which
                ' AcousticSlots splits again.
                sSerie &= "-" & sADKey.Split("-"c)(1)
                ' The second key token is the slot length in mm. Flow and range are scaled by
                ' length/1000, so a value of 20 with a 1500 mm module becomes 30.
                imodul = CInt(sDPKey.Split("-"c)(1))

                ' nBreite and nHoehe are still 0 here; the VSD15 branch of AcousticSlots replaces
                ' them with its own slot count and spigot size.
                Ret = AcousticSlots(sSerie, dVol * (imodul / 1000), dv0 * (imodul / 1000), _
                                                  dv45 * (imodul / 1000), dv90 * (imodul / 1000), nBreite, imodul, nHoehe, bKorr)

            Case "VSD35", "VSD50" 'Schlitzdecke <= 950: Breit und schmal
                VolumeFlowMinMaxValue(sADKey, sDPKey, Tools.Interchange.OrderCode.eProductGroupType.Slot, dv0, dv45, False)
                ' The key tokens become width (passed as the slot count), height (passed as the
                ' spigot diameter) and module (passed as the slot length in mm).
                nBreite = CInt(sDPKey.Split("-"c)(1))
                nHoehe = CInt(sDPKey.Split("-"c)(2))
                imodul = CInt(sDPKey.Split("-"c)(3))

                Ret = AcousticSlots(sSerie, dVol * (imodul / 1000), dv0 * (imodul / 1000), _
                                  dv45 * (imodul / 1000), dv90 * (imodul / 1000), nBreite, imodul, nHoehe, bKorr)

            Case "ADD", "ADLR", "AIRNAMIC", "DLQ", "DLQL", "FD", "TDF", "TDV", "VDW", "VDR"
                VolumeFlowMinMaxValue(sADKey, sDPKey, Tools.Interchange.OrderCode.eProductGroupType.Drall, dv0, dv45, False)
                ' modFactor scales only the lower limit. For example, 0.8 lowers the minimum by
                ' 20% and leaves the maximum unchanged.
                dv0 *= modFactor
                myDpDataLegacy = GetLegacy_dp(sDPKey)

                ' An empty result from GetLegacy_dp makes FirstOrDefault return Nothing, and this
                ' line throws.
                Dim formel As String = myDpDataLegacy.FirstOrDefault.FORMEL.ToString
                ' Formula 11 is calculated only when DP_C1 parses to a non-zero number. Otherwise
                ' Ret stays all NaN.
                If formel = "11" Then
                    Dim xdp As Double
                    If Double.TryParse(myDpDataLegacy.FirstOrDefault.DP_C1.ToString, xdp) Then
                        If xdp <> 0.0 Then
                            ' The direction is taken from the first row. Acoustic then reads it
                            ' again for every row.
                            If myDpDataLegacy.FirstOrDefault.SUPPLY_EXTRACT_AIR = "S" Then sSupplyExtractAir = eAirDirection.Supply
                            If myDpDataLegacy.FirstOrDefault.SUPPLY_EXTRACT_AIR = "E" Then sSupplyExtractAir = eAirDirection.Extract
                            If myDpDataLegacy.FirstOrDefault.SUPPLY_EXTRACT_AIR = "B" Then sSupplyExtractAir = eAirDirection.Both
                            Ret = Acoustic(sSerie, sSupplyExtractAir, dVol, dv0, dv45, dv90, myDpDataLegacy.ToArray, bKorr)
                        End If
                    End If
                Else
                    If myDpDataLegacy.FirstOrDefault.SUPPLY_EXTRACT_AIR = "S" Then sSupplyExtractAir = eAirDirection.Supply
                    If myDpDataLegacy.FirstOrDefault.SUPPLY_EXTRACT_AIR = "E" Then sSupplyExtractAir = eAirDirection.Extract
                    If myDpDataLegacy.FirstOrDefault.SUPPLY_EXTRACT_AIR = "B" Then sSupplyExtractAir = eAirDirection.Both
                    Ret = Acoustic(sSerie, sSupplyExtractAir, dVol, dv0, dv45, dv90, myDpDataLegacy.ToArray, bKorr)
                End If

            Case "RFD", "DCS", "FDE", "VD", "VDL"

                VolumeFlowMinMaxValue(sADKey, sDPKey, Tools.Interchange.OrderCode.eProductGroupType.Linear, dv0, dv45, False)

                myDplwaDataLegacy = GetLegacy_dplwa(sDPKey)
                ' The air direction stays at its Supply default, but the dplwa overload for these
                ' series writes row n to slot n and does not use the direction.
                Ret = Acoustic(sSerie, sSupplyExtractAir, dVol, dv0, dv45, dv90, myDplwaDataLegacy.ToArray, bKorr)

            Case "XARTO"

                VolumeFlowMinMaxValue(sADKey, sDPKey, Tools.Interchange.OrderCode.eProductGroupType.Drall, dv0, dv45, False)

                ' Replace removes every "S-" in the key, not just one. The row filter then uses
                ' the shortened key and supply rows.
                If sDPKey.Contains("S-") Then
                    sDPKey = sDPKey.Replace("S-", "")
                    myDplwaDataCon = New AndCondition(New EqualCondition(dplwaLegacy.Column.Serie, sDPKey), New EqualCondition(dplwaLegacy.Column.SUPPLY_EXTRACT_AIR, "S"))
                    sSupplyExtractAir = eAirDirection.Supply
                End If

                ' This test runs on the already shortened key, so both checks can apply; the later
                ' one then sets direction and filter. Swapping moves the maximum into the extract
                ' parameter, which leaves the Math.Max range test unchanged.
                If sDPKey.Contains("E-") Then
                    sDPKey = sDPKey.Replace("E-", "")
                    myDplwaDataCon = New AndCondition(New EqualCondition(dplwaLegacy.Column.Serie, sDPKey), New EqualCondition(dplwaLegacy.Column.SUPPLY_EXTRACT_AIR, "E"))
                    sSupplyExtractAir = eAirDirection.Extract
                    Swap(dv90, dv45)
                End If
                bKorr = True

                myDplwaDataLegacy = GetLegacy_dplwa(myDplwaDataCon)
                Ret = Acoustic(sSerie, sSupplyExtractAir, dVol, dv0, dv45, dv90, myDplwaDataLegacy.ToArray, bKorr)

            Case "AT", "ASL", "VAT", "AWT", "SL", "TR", "TRS", "KS", "AH", "AF"
                ' Grilles skip VolumeFlowMinMaxValue and have no range check.
                Ret = DPGrilles(sDPKey, dVol)

        End Select

        Return Ret

    End Function

    ''' <summary>
    ''' Akustik Berechnung für Deckenventil und Bodenventil alle Abluftprodukte 
    ''' </summary>
    ''' <param name="sDPKey">Key für DP Berechnung</param>
    ''' <param name="dVol">Luftmengen</param>
    ''' <returns>Akustik Berechnung Resultat</returns>
    ''' <remarks></remarks>
    Private Function DPGrilles(ByVal sDPKey As String, ByVal dVol As Double) As AcousticResultStructure

        ' Grille calculation driven only by the key's tokens and hard-coded coefficients. Each
        ' type/direction pair has its own set; pairs not listed leave their slots NaN.
        Dim a() As String
        Dim t As String
        Dim m As Integer
        Dim h As Integer
        Dim L1 As Integer

        'Deckenventil nur e Type, zu/ab von sDPKey
        'Bodenventil nur andere Type, zu/ab von sDPKey

        Dim ca1 As Double = 0.2849
        Dim ca2 As Double = 0.50860982
        Dim na1 As Double = 1.127
        Dim na2 As Double = 0.00031314
        Dim nb1 As Double = -0.4988591
        Dim nb2 As Double = 1.01747715

        Dim Aeffe As Double
        Dim lwa1 As Double
        Dim lwa2 As Double
        Dim nc1 As Double
        Dim nc2 As Double
        Dim add45 As Double
        Dim add90 As Double
        Dim dp0 As Double
        Dim exp0 As Double
        Dim dp45 As Double
        Dim exp45 As Double
        Dim dp90 As Double
        Dim exp90 As Double

        ' Tokens from the end are height, width and type; the first token is the series. For
        ' "AT-AG-600-300" that gives t "AT", e "AG", m 600 and h 300. For "AT-A-EF-600-300", e
        ' becomes "A-EF".
        a = sDPKey.Split("-"c)
        L1 = a.GetUpperBound(0)
        h = CInt(a.GetValue(L1))
        m = CInt(a.GetValue(L1 - 1))
        t = a.GetValue(0).ToString
        Dim e As String = a.GetValue(L1 - 2).ToString
        If e = "EF" AndAlso L1 > 2 Then e = a.GetValue(L1 - 3).ToString & "-EF"

        If sDPKey.IndexOf("-M-") > -1 Then sDPKey = sDPKey.Replace("M-", "")

        Dim Ret As New AcousticResultStructure(0)

        ' Two passes: "zu" fills slots 0–2 and "ab" fills slots 3–5. Continue For skips a pass
        ' whose combination has no coefficients.
        Dim lArray = New String() {"zu", "ab"}
        For Each lr As String In lArray

            Select Case e & "-" & lr
                Case "A-zu", "A-EF-zu", "AG-zu", "DG-zu", "AL-zu", "DL-zu"
                    lwa1 = 61.22449
                    lwa2 = -8.163265306
                    nc1 = 61.10081
                    nc2 = -13.48328645
                    add45 = 13.94
                    add90 = 23.94
                    dp0 = 0.0076
                    exp0 = 2.001200427
                    dp45 = 0.0379
                    exp45 = 1.995399846
                    dp90 = 0.16
                    exp90 = 1.989599265

                Case "A-ab", "A-EF-ab", "AG-ab"
                    lwa1 = 49.10868
                    lwa2 = -1.272628927
                    nc1 = 54.68698
                    nc2 = -9.686983945
                    add45 = 5.79
                    add90 = 11.05
                    dp0 = 0.0028
                    exp0 = 2.108186702
                    dp45 = 0.0125
                    exp45 = 2.115965988
                    dp90 = 0.0672
                    exp90 = 2.084848842

                Case "AS-ab", "AS-EF-ab"
                    lwa1 = 46.67558
                    lwa2 = 9.13115766
                    nc1 = 60.87942
                    nc2 = 2.318544887
                    add45 = 4.85
                    add90 = 13.33
                    dp0 = 0.0212
                    exp0 = 1.975533396
                    dp45 = 0.0751
                    exp45 = 1.982877387
                    dp90 = 0.3859
                    exp90 = 1.975533396

                Case Else
                    Continue For
            End Select

            If lr = "zu" Then
                ' The flag 0 or 1 chooses the supply or the exhaust divisor in fdAeff. The width
                ' token is passed as the width and the height token as the height.
                Aeffe = fdAeff(t, m, h, 0)
            Else
                Aeffe = fdAeff(t, m, h, 1)
            End If

            Dim Aeff As Double = Aeffe
            ' Characteristic velocity from the effective area and the flow through fitted power
            ' laws. For Aeff 0.2363 and dVol 500: (0.000313 × 2.054 × 557.3) / (0.2849 × 0.4801) ≈
            ' 2.62, and 2.62^(1/1.127) ≈ 2.35.
            Dim v_max_Grill As Double = (((na2 * (Aeff ^ nb1) * (dVol ^ nb2)) / (ca1 * (Aeff ^ ca2))) ^ (1 / na1))

            If lr = "zu" Then
                With Ret
                    ' Continuing the example for "A-zu": 0.0076 × 2.35^2.0012 × 100 ≈ 4.2.
                    .PressureDrop(0) = dp0 * (v_max_Grill ^ exp0) * 100.0#
                    ' Mixes Log10 for the velocity with the natural log of the area. For the
                    ' example: 61.22 × 0.371 − 8.16 + 4.3382 × (−1.443) + 9.98 ≈ 18.3.
                    .LWA(0) = lwa1 * Math.Log10(v_max_Grill) + lwa2 + 4.3382 * Math.Log(Aeff) + 9.9823
                    .NoiseCriterion(0) = nc1 * Math.Log10(v_max_Grill) + nc2 + 4.3382 * Math.Log(Aeff) + 9.9823
                End With

                ' 45° and 90° values are produced only for types AG and DG on supply. The empty
                ' strings in the list also match an empty type token.
                If Array.IndexOf(New String() {"AG", "DG", "", ""}, e) > -1 Then
                    With Ret
                        ' The 45° and 90° pressures use their own fits, scaled by 50 and 25
                        ' instead of 100. Levels and ratings add fixed dB steps to the 0° value.
                        .PressureDrop(1) = dp45 * (v_max_Grill ^ exp45) * 50
                        .PressureDrop(2) = dp90 * (v_max_Grill ^ exp90) * 25
                        .LWA(1) = .LWA(0) + add45
                        .LWA(2) = .LWA(0) + add90
                        .NoiseCriterion(1) = .NoiseCriterion(0) + add45
                        .NoiseCriterion(2) = .NoiseCriterion(0) + add90
                    End With
                End If

            ElseIf lr = "ab" Then
                With Ret
                    .PressureDrop(3) = dp0 * (v_max_Grill ^ exp0) * 100.0#
                    .LWA(3) = lwa1 * Math.Log10(v_max_Grill) + lwa2 + 4.3382 * Math.Log(Aeff) + 9.9823
                    .NoiseCriterion(3) = nc1 * Math.Log10(v_max_Grill) + nc2 + 4.3382 * Math.Log(Aeff) + 9.9823
                End With

                ' For exhaust, AS also gets 45° and 90° values.
                If Array.IndexOf(New String() {"AG", "DG", "AS", ""}, e) > -1 Then
                    With Ret
                        .PressureDrop(4) = dp45 * (v_max_Grill ^ exp45) * 50
                        .PressureDrop(5) = dp90 * (v_max_Grill ^ exp90) * 25
                        .LWA(4) = .LWA(3) + add45
                        .LWA(5) = .LWA(3) + add90
                        .NoiseCriterion(4) = .NoiseCriterion(3) + add45
                        .NoiseCriterion(5) = .NoiseCriterion(3) + add90
                    End With
                End If

            End If

        Next lr

        Return Ret

    End Function

    ''' <summary>
    ''' 用于AT及其衍生产品的有效面积计算
    ''' </summary>
    ''' <param name="sSerie"></param>
    ''' <param name="nBreite"></param>
    ''' <param name="nHoehe"></param>
    ''' <param name="nZuAbluft"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fdAeff(ByVal sSerie As String, _
                            ByVal nBreite As Integer, _
                            ByVal nHoehe As Integer, _
                            ByVal nZuAbluft As Integer) As Double

        ' Uses the same formulas as CalculateEffectiveArea, but takes sizes in mm as integers and
        ' an integer flag, where 1 means extract. The series must already be free of dashes; an
        ' unlisted series returns 0.
        Dim dAeffR As Double

        Dim b, h As Double

        Dim dTemp As Double = 1.0#

        b = nBreite / 1000
        h = nHoehe / 1000

        Select Case sSerie
            Case "AH", "AF" 'DN 1,3425823571457
                If nZuAbluft = 1 Then dTemp = 1.342582902#
                dAeffR = 0.533514828 * (b - 0.02183434036) * (h - 0.02183434036) / dTemp

            Case "AT", "VAT", "TR", "TRS", "TRE", "KS" 'Rundanschluss
                If nZuAbluft = 1 Then dTemp = 1.284885726#
                dAeffR = 0.714652778 * (b - 0.025) * (h - 0.025) / dTemp

            Case "AWT" 'Wandanschluss
                If nZuAbluft = 1 Then dTemp = 1.382382729
                dAeffR = 0.496521164 * (b - 0.025) * (h - 0.025) / dTemp

            Case "ASL", "SL" 'Schlitzblende
                If nZuAbluft = 1 Then dTemp = 1.076674756#
                dAeffR = 0.714559387 * (b - 0.025) * (h - 0.025) / dTemp
        End Select

        Return dAeffR

    End Function

    ''' <summary>
    ''' Exchanges two variables by reference. CalculateSeriesResult uses it to move the maximum flow
    ''' into the extract parameter for XARTO extract keys.
    ''' </summary>
    Public Sub Swap(Of T)(ByRef da As T, ByRef db As T)
        Dim tmp As T = da
        da = db
        db = tmp
    End Sub

End Module
