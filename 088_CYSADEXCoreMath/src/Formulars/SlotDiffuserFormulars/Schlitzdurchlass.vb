' Computes acoustic and airflow figures for a slot diffuser built from nozzle pipes. It derives
' octave-band sound power, the nozzle pipe's pressure loss, the nozzle count and nozzle velocity,
' and the air velocity at the occupied height from pipe geometry, flow and temperatures. The
' nozzle count feeds the nozzle velocity, which feeds pressure loss, jet decay and the Archimedes
' number. The jet height comes from a per-diameter and per-row height step fetched through
' Tools.Zalnero, and it feeds the constant k, the jet decay and the air-change term. The functions
' hold no state beyond the constants, and each higher-level function recomputes its whole chain on
' every call, so one Raumluftgeschwindigkeit call queries the height step eight times.
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Math.Formulars.AirdiffusersFormulars
Imports CYSADEX.Core.Math.Formulars.AirdiffusersFormulars.Oktavband

#Region "   "

Namespace Formulars.SlotDiffuserFormulars

    <CYSADEX.Core.Extensions.HideModuleName>
    Public Module Schlitzdurchlass
#Region "Schalleistungspegel"

        ''' <summary>
        ''' Treated as the flow area of one nozzle row in square metres, matching the metre-based
        ''' cross-section in KanaleintrittgeschwindigkeitDuesenrohr. It is multiplied by the nozzle
        ''' count in Duesengeschwindigkeit and by the row count in TheoretischeStrahlhoehe_h0.
        ''' </summary>
        Private Const DurchlassFaktor As Double = 0.000561322
        ''' <summary>
        ''' Mixing coefficient that appears in every jet-decay denominator and in the non-isothermal
        ''' term.
        ''' </summary>
        Private Const Mischzahl As Double = 0.3333
        Private Const Sickenbreite As Double = 7
        ''' <summary>
        ''' Power applied to every decay ratio in the velocity and jet-height formulas.
        ''' </summary>
        Private Const Exponent As Double = 0.8
        ''' <summary>
        ''' Gravitational acceleration used only in the Archimedes number.
        ''' </summary>
        Private Const Erdanziehungskraft As Double = 9.81

        ''' <summary>
        ''' Takes the first legacy jet-angle row matching both diameter and row count. If no row
        ''' matches, FirstOrDefault yields Nothing and reading Delta_H throws.
        ''' </summary>
        Private Function GetDeltahFromDB(ByVal diameter As Integer, ByVal row As Integer) As Double
            Dim DR_JetAngles =
                    Tools.Zalnero.GetLegacy_DR_JetAngles(
                        New AndCondition(
                            New EqualCondition(DR_JetAnglesLegacy.Column.Diameter, diameter),
                            New EqualCondition(DR_JetAnglesLegacy.Column.Row, row)
                        )
                    ).FirstOrDefault()

            ' The catch covers both a missing row and a Delta_H that CDbl cannot convert, so
            ' callers always get a number and never see the failure.
            Try
                Return CDbl(DR_JetAngles.Delta_H)
            Catch ex As Exception
                ' Fallback height step per row when the lookup gives nothing usable.
                Return 0.0293
            End Try
        End Function

        ''' <summary>
        ''' Duct-noise level as faktor·ln(3·v) − subtrahend, using the natural log. Example: 15, 4
        ''' m/s, 3 gives 15·ln 12 − 3 ≈ 34.27. A velocity of 0 gives −Infinity, which later becomes
        ''' a zero energy contribution.
        ''' </summary>
        Private Function BerechneLwK(ByVal faktor As Double, ByVal kanalGeschw As Double, ByVal subtrahend As Double) As Double
            Return faktor * System.Math.Log(3 * kanalGeschw) - subtrahend
        End Function

        ''' <summary>
        ''' Nozzle-noise level using the natural log of 1.5·v plus 10·log10 of the nozzle count, so
        ''' doubling the count adds about 3 dB. zweiterSummand is only non-zero for 63 Hz.
        ''' </summary>
        Private Function BerechneLwD(ByVal faktor As Double, ByVal duesenGeschw As Double, ByVal summand As Double, ByVal anzahlDuesenTotal As Integer, Optional ByVal zweiterSummand As Double = 0) As Double
            Return faktor * System.Math.Log(1.5 * duesenGeschw) + summand + 10 * System.Math.Log10(anzahlDuesenTotal) + zweiterSummand
        End Function

        ''' <summary>
        ''' Picks the coefficient pair for the octave, computes the nozzle and duct levels, and adds
        ''' them energetically. Example: two 40 dB parts give 10·log10(2·10⁴) ≈ 43.01 dB.
        ''' </summary>
        Public Function Schalleistungspegel(ByVal oktave As Oktavband, ByVal anzahlDuesenTotal As Integer, ByVal duesenGeschw As Double, ByVal kanalGeschw As Double) As Double
            Dim Lw_K As Double
            Dim Lw_D As Double

            ' There is no Case Else, so an octave not listed leaves both levels at 0 and returns
            ' 10·log10(2) ≈ 3.01.
            Select Case oktave
                Case Hz63
                    Lw_D = BerechneLwD(9.6, duesenGeschw, 4.17, anzahlDuesenTotal, 3)
                    ' A level of 0 dB still adds 10⁰ = 1 to the energy sum. With Lw_D = 20 the
                    ' result is 10·log10(101) ≈ 20.04 rather than exactly 20.
                    Lw_K = 0
                Case Hz125
                    Lw_D = BerechneLwD(9.6, duesenGeschw, 4.17, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(15, kanalGeschw, 3)
                Case Hz250
                    Lw_D = BerechneLwD(18.87, duesenGeschw, -8, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(21.9255, kanalGeschw, 17)
                Case Hz500
                    Lw_D = BerechneLwD(21.813, duesenGeschw, -10.8, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(26.8078, kanalGeschw, 30.6)
                Case Hz1000
                    Lw_D = BerechneLwD(16.8361, duesenGeschw, -9, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(29.8325, kanalGeschw, 43.3)
                Case Hz2000
                    Lw_D = BerechneLwD(16.3189, duesenGeschw, -13, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(26.3415, kanalGeschw, 38)
                Case Hz4000
                    Lw_D = BerechneLwD(9, duesenGeschw, -7, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(21.9782, kanalGeschw, 34.6)
                Case Hz8000
                    Lw_D = BerechneLwD(13, duesenGeschw, -18, anzahlDuesenTotal)
                    Lw_K = BerechneLwK(10.9114, kanalGeschw, 13)
            End Select

            ' Energetic sum: each level is converted to 10^(L/10), the two are added, and the
            ' total is converted back to decibels.
            Return 10 * System.Math.Log10(System.Math.Pow(10, 0.1 * Lw_K) + System.Math.Pow(10, 0.1 * Lw_D))
        End Function
#End Region

#Region "Druckverlust Duesenrohr"

        ''' <summary>
        ''' Computes (2·v_nozzle² + 0.7·v_inlet²)·2 and recomputes the nozzle count on each call.
        ''' Example: 5 m/s and 3 m/s give (50 + 6.3)·2 = 112.6.
        ''' </summary>
        Public Function DruckverlustDuesenrohr(ByVal Rohrdurchmesser As Double, ByVal VolumenstromRohr As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double) As Double
            Return (2 * Duesengeschwindigkeit(VolumenstromRohr, Rohrdurchmesser, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts) ^ 2 + 0.7 * KanaleintrittgeschwindigkeitDuesenrohr(Rohrdurchmesser, VolumenstromRohr) ^ 2) * 2
        End Function

        ''' <summary>
        ''' Divides the flow, scaled down by 1000, by the total nozzle area (count ×
        ''' DurchlassFaktor). A count of 0 makes the double division return Infinity instead of
        ''' throwing.
        ''' </summary>
        Public Function Duesengeschwindigkeit(ByVal VolumenstromRohr As Double, ByVal Rohrdurchmesser As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double) As Double
            Dim DuesenQ As Double = DurchlassFaktor * DuesenanzahlGesamt(DuesenrohrlaengeGesamt, Rohrdurchmesser, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts)
            Return VolumenstromRohr / (1000 * DuesenQ)
        End Function

        Public Function KanaleintrittgeschwindigkeitDuesenrohr(ByVal Rohrdurchmesser As Double, ByVal VolumenstromRohr As Double) As Double
            ' Circular cross-section with the diameter converted from mm to metres. Example: 200
            ' mm gives 0.2²·π/4 ≈ 0.0314 m², and 100 in flow then gives about 3.18 m/s.
            Dim Querschnitt As Double = (Rohrdurchmesser / 1000) ^ 2 * (System.Math.PI / 4)
            Return VolumenstromRohr / (Querschnitt * 1000)  'in m / s
        End Function

        ''' <summary>
        ''' Splits the total length into m pipes of at most L2_max each. From each pipe it removes 7
        ''' plus two end margins L1_max, then divides by the spacing to get nozzles per row. Rows
        ''' are summed and multiplied by m.
        ''' </summary>
        Public Function DuesenanzahlGesamt(ByVal DuesenrohrlaengeGesamt As Double, ByVal Rohrdurchmesser As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double) As Double
            Dim L1_max As Double
            Dim L2_max As Double
            Dim m As Double

            ' Only these diameters set the limits, and CInt rounds to the nearest integer first.
            ' Any other diameter leaves L2_max and L1_max at 0, so the division on the next step
            ' is by zero.
            Select Case CInt(Rohrdurchmesser)

                Case 160, 200
                    L2_max = 1030
                    L1_max = 39

                Case 250
                    L2_max = 2030
                    L1_max = 39

                Case 315, 400
                    L2_max = 2030
                    L1_max = 61.5

                Case 450, 500
                    L2_max = 1400
                    L1_max = 61.5

            End Select

            ' Ceiling of length / L2_max for whole-number lengths. Example: 2030 with L2_max 2030
            ' gives Int(2029/2030) + 1 = 1 pipe, and 2031 gives 2 pipes.
            m = Int((DuesenrohrlaengeGesamt - 1) / L2_max) + 1 'Anzahl Roehre > L2_max

            ' Worked example: length 3000 at 250 mm gives m = 2. L3 = 1500 − 7 = 1493, and with
            ' spacing 60 the next step gives (1493 − 78)/60 ≈ 23.58, so the rounded count is 24
            ' and the truncated count is 23.
            Dim L3 As Double = DuesenrohrlaengeGesamt / m - 7

            ' System.Math.Round rounds halves to even, so 28.5 gives 28, matches the truncated
            ' value, and takes the uniform branch.
            Dim Anzahl_Exakt As Double = System.Math.Round((L3 - 2 * L1_max) / AbstandDuesen)
            Dim Anzahl_Nachkommerstelle_abgeschnitten As Double = Int((L3 - 2 * L1_max) / AbstandDuesen)

            Dim nges As Double
            Dim reiheL As Double
            Dim reiheR As Double
            Dim n_L As Double
            Dim n_R As Double

            ' A fraction that rounds up means the rows are staggered: the truncated count goes to
            ' Int(rows/2) rows, and the rounded count goes to the remaining rows.
            If Anzahl_Exakt <> Anzahl_Nachkommerstelle_abgeschnitten Then

                ' Example: 3 rows give n_L = 1 row with 23 nozzles and reiheL = 2 rows with 24
                ' nozzles, so nL = 71. With 3 rows on each side, nges = 142, and with m = 2 the
                ' result is 284.
                n_L = Int(DuesenreihenLinks / 2) 'Anzahl Reihe links in eine Richtung
                reiheL = DuesenreihenLinks - n_L
                n_R = Int(DuesenreihenRechts / 2) 'Anzahl Reihe rechts in eine Richtung
                reiheR = DuesenreihenRechts - n_R

            Else

                ' No rounding up occurred, so every row gets the same count.
                reiheL = DuesenreihenLinks
                reiheR = DuesenreihenRechts
                n_L = 0
                n_R = 0

            End If

            Dim nL As Double = Anzahl_Exakt * (reiheL) + Anzahl_Nachkommerstelle_abgeschnitten * (n_L)
            Dim nR As Double = Anzahl_Exakt * (reiheR) + Anzahl_Nachkommerstelle_abgeschnitten * (n_R)
            nges = nL + nR
            ' Each of the m pipes carries the same nozzle layout.
            Dim nGesam As Double = nges * m

            Return nGesam
        End Function

#End Region

        ''' <summary>
        ''' Diameter of a circle whose area equals the rows' combined nozzle area, sqrt(4A/π).
        ''' Example: 1 row gives sqrt(4·0.000561322/π) ≈ 0.0267.
        ''' </summary>
        Public Function TheoretischeStrahlhoehe_h0(ByVal Duesenreihen As Double) As Double
            Return System.Math.Sqrt(4 * (Duesenreihen * DurchlassFaktor) / System.Math.PI)
        End Function

#Region "Diagramm Eingabedaten"

        ''' <summary>
        ''' Moves the mounting height up or down by ReihenMax height steps from the lookup. Example:
        ''' mounting height 3, 2 rows and the 0.0293 fallback give 3.0586 upward and 2.9414
        ''' downward.
        ''' </summary>
        Public Function TheoretischeAusblashoehe_HStrahl(ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal ReihenMax As Double, ByVal Ausblasrichtung As String) As Double
            Dim HStrahl As Double '(Theoretische) Ausblashoehe in Meter (m)

            ' Only "O", in either case, counts as upward; every other string is treated as
            ' downward. A Nothing direction throws at ToUpper.
            If Ausblasrichtung.ToUpper = "O" Then  'upward
                HStrahl = Montagehoehe + ReihenMax * GetDeltahFromDB(CInt(Rohrdurchmesser), CInt(ReihenMax))
            Else                                    'downward
                HStrahl = Montagehoehe - ReihenMax * GetDeltahFromDB(CInt(Rohrdurchmesser), CInt(ReihenMax))
            End If

            Return HStrahl
        End Function

        ''' <summary>
        ''' Becomes negative when the jet height lies below the occupied height, which then drives
        ''' the decay ratios in the velocity functions.
        ''' </summary>
        Public Function Distanz_H1(ByVal Aufenthaltshoehe As Double, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal ReihenMax As Double, ByVal Ausblasrichtung As String) As Double
            'Distanz zur Raumdecke (Delta_H im Diagramm) in Meter (m)
            Return TheoretischeAusblashoehe_HStrahl(Rohrdurchmesser, Montagehoehe, ReihenMax, Ausblasrichtung) - Aufenthaltshoehe
        End Function

        ''' <summary>
        ''' k depends on the clearance between room height and jet height, with a linear ramp
        ''' between 0.08 and 0.2. The ramp is continuous with both flat ends: for a wall jet, 0.08
        ''' gives 1.75 and 0.2 gives 1.5. A wall jet is always 0.5 above a free jet; for example, a
        ''' clearance of 0.14 gives 1.625 versus 1.125.
        ''' </summary>
        Public Function Konstante_k(ByVal Raumhoehe As Double, ByVal Wandstrahl As Boolean, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal ReihenMax As Double, ByVal Ausblasrichtung As String) As Double
            Dim Delta_H As Double
            Dim k As Double
            Dim HStrahlerTheor As Double 'theor. Strahlhoehe zwischen Decke und Fussboden
            Dim Delta_H_Strahlhoehen_ueber_Fussboden As Double 'zwischen Strahlhoehe und Auslass

            HStrahlerTheor = TheoretischeAusblashoehe_HStrahl(Rohrdurchmesser, Montagehoehe, ReihenMax, Ausblasrichtung)
            Delta_H_Strahlhoehen_ueber_Fussboden = Raumhoehe - HStrahlerTheor
            Delta_H = Delta_H_Strahlhoehen_ueber_Fussboden
            If Wandstrahl Then
                If Delta_H < 0.08 Then
                    k = 1.75
                ElseIf Delta_H > 0.2 Then
                    k = 1.5
                Else
                    k = (-2.083333 * Delta_H + 1.916667)
                End If
            Else
                If Delta_H < 0.08 Then
                    k = 1.25
                ElseIf Delta_H > 0.2 Then
                    k = 1
                Else
                    k = (-2.083333 * Delta_H + 1.41667)
                End If
            End If

            Return k
        End Function

#End Region

#Region "Luftgeschwindigkeit"
        ''' <summary>
        ''' Archimedes number g·ΔT·h0 / ((273 + T_exhaust)·v²), positive when the supply air is
        ''' colder than the exhaust air. Example: 26 and 20 °C, h0 = 0.0267 and v = 10 give about
        ''' 5.26e-5.
        ''' </summary>
        Public Function Archimedeszahl(ByVal Ablufttemperatur As Double, ByVal Zulufttemperatur As Double, ByVal VolumenstromRohr As Double, ByVal Rohrdurchmesser As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double, ByVal DuesenreihenMax As Double) As Double
            Dim h0 As Double = TheoretischeStrahlhoehe_h0(DuesenreihenMax)
            Dim vDuese As Double = Duesengeschwindigkeit(VolumenstromRohr, Rohrdurchmesser, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts)
            Return Erdanziehungskraft * (Ablufttemperatur - Zulufttemperatur) * h0 / ((273 + Ablufttemperatur) * vDuese ^ 2)
        End Function

        ''' <summary>
        ''' Decays the nozzle velocity over the jet path as v·(k·h0 / (Mischzahl·x))^0.8. The path x
        ''' is the axis distance divided by √2 for one-sided blowing, or by 2 otherwise.
        ''' DuesenreihenMax is what reaches Konstante_k as ReihenMax.
        ''' </summary>
        Public Function StrahlgeschwindigkeitNachStrahlweg(ByVal Achsdistanz As Double, ByVal AusblasenEinseitig As Boolean, ByVal DuesenreihenMax As Double, ByVal VolumenstromRohr As Double, ByVal Rohrdurchmesser As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double, ByVal Raumhoehe As Double, ByVal Wandstrahl As Boolean, ByVal Montagehoehe As Double, ByVal Reihen As Double, ByVal Ausblasrichtung As String) As Double
            Dim StrahlNachProzess1 As Double 'Strahlgeschwindigkeit nach Strahlweg
            Dim h0 As Double = TheoretischeStrahlhoehe_h0(DuesenreihenMax)
            Dim vDuese As Double = Duesengeschwindigkeit(VolumenstromRohr, Rohrdurchmesser, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts)
            Dim k As Double = Konstante_k(Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, DuesenreihenMax, Ausblasrichtung)
            If AusblasenEinseitig Then 'Schlitzdurchlass
                StrahlNachProzess1 = vDuese * ((k * h0 / (Mischzahl * (Achsdistanz / System.Math.Sqrt(2))))) ^ Exponent
            Else 'Deckendurchlass, Wanddurchlass
                StrahlNachProzess1 = vDuese * ((k * h0 / (Mischzahl * (Achsdistanz / 2)))) ^ Exponent
            End If
            Return StrahlNachProzess1
        End Function

        ''' <summary>
        ''' Jet height at the path's end. It uses the same path length x as the velocity decay and
        ''' grows as h0·(0.39996·x / (k·h0))^0.8.
        ''' </summary>
        Public Function TheoretischeStrahlhoehe_h1(ByVal DuesenreihenMax As Double, ByVal Achsdistanz As Double, ByVal AusblasenEinseitig As Boolean, ByVal Raumhoehe As Double, ByVal Wandstrahl As Boolean, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal Reihen As Double, ByVal Ausblasrichtung As String) As Double
            ' Theoretische  Strahlhoehe am Endpunkt des Strahlenweges
            Dim h1 As Double
            Dim h0 As Double = TheoretischeStrahlhoehe_h0(DuesenreihenMax)
            Dim k As Double = Konstante_k(Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, DuesenreihenMax, Ausblasrichtung)

            If AusblasenEinseitig Then  'Schlitzdurchlass
                h1 = h0 * ((0.39996 * (Achsdistanz / System.Math.Sqrt(2))) / (k * h0)) ^ Exponent
            Else                  'Deckendurchlass, Wanddurchlass
                h1 = h0 * (0.39996 * (Achsdistanz / 2) / (k * h0)) ^ Exponent
            End If

            Return h1
        End Function


        ''' <summary>
        ''' Applies a second decay stage from the path's end down to the occupied zone, with h1 as
        ''' the new source height and Delta_H1 as the distance. A Delta_H1 of 0 gives Infinity, and
        ''' a negative one raises a negative base to 0.8 and gives NaN.
        ''' </summary>
        Public Function IsothermeRaumluftgeschwindigkeit(ByVal DuesenreihenMax As Double, ByVal Achsdistanz As Double, ByVal AusblasenEinseitig As Boolean, ByVal Raumhoehe As Double, ByVal Wandstrahl As Boolean, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal Reihen As Double, ByVal Ausblasrichtung As String, ByVal Aufenthaltshoehe As Double, ByVal VolumenstromRohr As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double) As Double
            'Strahlgeschwindigkeit V1 im Aufenthaltsbereich
            Dim v1 As Double
            Dim k As Double = Konstante_k(Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, DuesenreihenMax, Ausblasrichtung)
            Dim h1 As Double = TheoretischeStrahlhoehe_h1(DuesenreihenMax, Achsdistanz, AusblasenEinseitig, Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, Reihen, Ausblasrichtung)
            Dim Delta_H1 As Double = Distanz_H1(Aufenthaltshoehe, Rohrdurchmesser, Montagehoehe, DuesenreihenMax, Ausblasrichtung)
            Dim StrahlNachProzess1 As Double = StrahlgeschwindigkeitNachStrahlweg(Achsdistanz, AusblasenEinseitig, DuesenreihenMax, VolumenstromRohr, Rohrdurchmesser, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts, Raumhoehe, Wandstrahl, Montagehoehe, Reihen, Ausblasrichtung)
            v1 = StrahlNachProzess1 * ((k * h1 / (Mischzahl * Delta_H1))) ^ Exponent
            Return v1
        End Function

        Public Function NichtIsothermerAnteilRaumluftgeschwindigkeit(ByVal Ablufttemperatur As Double, ByVal Zulufttemperatur As Double, ByVal DuesenreihenMax As Double, ByVal Achsdistanz As Double, ByVal AusblasenEinseitig As Boolean, ByVal Raumhoehe As Double, ByVal Wandstrahl As Boolean, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal Reihen As Double, ByVal Ausblasrichtung As String, ByVal Aufenthaltshoehe As Double, ByVal VolumenstromRohr As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double) As Double
            Dim vx As Double
            ' The absolute value makes this term unsigned; Raumluftgeschwindigkeit decides whether
            ' it adds or subtracts.
            Dim deltaT As Double = System.Math.Abs(Zulufttemperatur - Ablufttemperatur)

            ' Quadratic offset in the temperature difference. Example: ΔT = 6 gives (0.03753·36 +
            ' 0.124821·6)/100 ≈ 0.0210.
            Dim DeltaT_H1 As Double = (0.03753 * deltaT ^ 2 + 0.124821 * deltaT) / 100

            Dim Delta_H1 As Double = Distanz_H1(Aufenthaltshoehe, Rohrdurchmesser, Montagehoehe, DuesenreihenMax, Ausblasrichtung)
            Dim h1 As Double = TheoretischeStrahlhoehe_h1(DuesenreihenMax, Achsdistanz, AusblasenEinseitig, Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, Reihen, Ausblasrichtung)
            Dim StrahlNachProzess1 As Double = StrahlgeschwindigkeitNachStrahlweg(Achsdistanz, AusblasenEinseitig, DuesenreihenMax, VolumenstromRohr, Rohrdurchmesser, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts, Raumhoehe, Wandstrahl, Montagehoehe, Reihen, Ausblasrichtung)

            Dim Ar As Double = Archimedeszahl(Ablufttemperatur, Zulufttemperatur, VolumenstromRohr, Rohrdurchmesser, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts, DuesenreihenMax)

            ' Uses |Ar|, so the sign of the temperature difference has no effect here. If
            ' 2.83·sqrt(Delta_H1·Mischzahl/h1) is below 1, the square root's argument turns
            ' negative and the result is NaN.
            vx = DeltaT_H1 + StrahlNachProzess1 * System.Math.Sqrt(System.Math.Abs(Ar) * ((2.83 * System.Math.Sqrt(Delta_H1 * Mischzahl / h1)) - 1) / Mischzahl)

            Return vx
        End Function
#End Region

#Region "Raumluftwechsel"
        ''' <summary>
        ''' Divides the scaled flow (×3.6) by an effective volume: (length + 0.82·ln length + 0.214)
        ''' × axis spacing × jet height. Example: a length of 2 gives an effective length of about
        ''' 2.782. Lengths of 0 or less make the logarithm undefined.
        ''' </summary>
        Public Function Luftwechsel(ByVal Volumenstrom As Double, ByVal Durchlasslaenge As Double, ByVal Achsabstand As Double, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal ReihenMax As Double, ByVal Ausblasrichtung As String) As Double
            Dim VA_theor As Double = TheoretischeAusblashoehe_HStrahl(Rohrdurchmesser, Montagehoehe, ReihenMax, Ausblasrichtung)
            Return Volumenstrom * 3.6 / ((Durchlasslaenge + 0.82 * System.Math.Log(Durchlasslaenge) + 0.214) * Achsabstand * VA_theor)
        End Function

        ''' <summary>
        ''' Zero below an air-change rate of 10, then linear and continuous at 10. Example: 40 gives
        ''' 0.003333·40 − 0.03333 ≈ 0.1.
        ''' </summary>
        Public Function ZusaetzlicherGeschwindigkeitsanteilRaumluftwechsel(ByVal Volumenstrom As Double, ByVal Durchlasslaenge As Double, ByVal Achsabstand As Double, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal ReihenMax As Double, ByVal Ausblasrichtung As String) As Double
            Dim Raumluftwechsel As Double = Luftwechsel(Volumenstrom, Durchlasslaenge, Achsabstand, Rohrdurchmesser, Montagehoehe, ReihenMax, Ausblasrichtung)
            'Bei Raumluftwechsel < 10 gilt Delta_v_lr=0 (s.K3,K4)
            If Raumluftwechsel < 10 Then
                Return 0
            Else
                Return 0.003333 * Raumluftwechsel - 0.03333
            End If
        End Function

        ''' <summary>
        ''' Adds the isothermal velocity, the air-change term and the non-isothermal term to get the
        ''' result. The pipe flow is reused as the room flow, and the length is divided by 1000
        ''' before it goes to the air-change calculation.
        ''' </summary>
        Public Function Raumluftgeschwindigkeit(ByVal Durchlasslaenge As Double, ByVal Achsabstand As Double, ByVal Rohrdurchmesser As Double, ByVal Montagehoehe As Double, ByVal Reihen As Double, ByVal Ausblasrichtung As String, ByVal Ablufttemperatur As Double, ByVal Zulufttemperatur As Double, ByVal DuesenreihenMax As Double, ByVal Achsdistanz As Double, ByVal AusblasenEinseitig As Boolean, ByVal Raumhoehe As Double, ByVal Wandstrahl As Boolean, ByVal Aufenthaltshoehe As Double, ByVal VolumenstromRohr As Double, ByVal DuesenrohrlaengeGesamt As Double, ByVal AbstandDuesen As Double, ByVal DuesenreihenLinks As Double, ByVal DuesenreihenRechts As Double) As Double
            Dim Vist1 As Double = IsothermeRaumluftgeschwindigkeit(DuesenreihenMax, Achsdistanz, AusblasenEinseitig, Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, Reihen, Ausblasrichtung, Aufenthaltshoehe, VolumenstromRohr, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts)
            Dim dVRaumluftWechsel As Double = ZusaetzlicherGeschwindigkeitsanteilRaumluftwechsel(VolumenstromRohr, Durchlasslaenge / 1000, Achsabstand, Rohrdurchmesser, Montagehoehe, DuesenreihenMax, Ausblasrichtung)

            Dim VxNichtIsotherm As Double = NichtIsothermerAnteilRaumluftgeschwindigkeit(Ablufttemperatur, Zulufttemperatur, DuesenreihenMax, Achsdistanz, AusblasenEinseitig, Raumhoehe, Wandstrahl, Rohrdurchmesser, Montagehoehe, Reihen, Ausblasrichtung, Aufenthaltshoehe, VolumenstromRohr, DuesenrohrlaengeGesamt, AbstandDuesen, DuesenreihenLinks, DuesenreihenRechts)

            ' Supply warmer than exhaust subtracts the non-isothermal part, and any other case
            ' adds it. With equal temperatures the term is 0, because both ΔT and Ar vanish.
            If Ablufttemperatur < Zulufttemperatur Then
                Return Vist1 - VxNichtIsotherm + dVRaumluftWechsel
            Else
                Return Vist1 + VxNichtIsotherm + dVRaumluftWechsel
            End If
        End Function
#End Region

        ''' <summary>
        ''' Passes the two velocities, the row count and the sound level unchanged and in the same
        ''' order to the Komfortindikator constructor.
        ''' </summary>
        Public Function BerechneKomfortindikator(ByVal Duesengeschwindigkeit_V1 As Double, ByVal Duesengeschwindigkeit_V2 As Double, ByVal AnzahlDuesenreihen As Integer, ByVal Schallleistungspegel_Lw As Double) As Common.Airdiffusers.Komfortindikator
            Return New Common.Airdiffusers.Komfortindikator(Duesengeschwindigkeit_V1, Duesengeschwindigkeit_V2, AnzahlDuesenreihen, Schallleistungspegel_Lw)
        End Function

    End Module

End Namespace
#End Region
