Namespace Formulars.GeneralDiffuserFormulars
    <CYSADEX.Core.Extensions.HideModuleName>
    Public Module Linien_Punkt_Durchlass
        ''' <summary>
        ''' Strahlgrenzwinkel im Raum.
        ''' Zweig Punktluftauslass
        ''' </summary>
        ''' <param name="distanz">Einblashöhe oder Deckenabstand</param>
        ''' <param name="achsAbstand">achsAbstand</param>
        ''' <returns></returns>
        Function StrahlGrenzWinkel_Raum(distanz As Double, achsAbstand As Double) As Double
            ' The factor 2 sets the height against half the axis spacing. Height 1.5 m and spacing
            ' 3 m give atan(1) = 45°. A zero spacing gives 90° through an infinite tangent
            ' argument.
            Return System.Math.Atan(2 * distanz / achsAbstand) * 180 / System.Math.PI
        End Function
        ''' <summary>
        ''' Strahlgrenzwinkel bei Anordnung an der Wand.
        ''' Zweig Punktluftauslass
        ''' </summary>
        ''' <param name="distanz">Einblashöhe oder Deckenabstand</param>
        ''' <param name="wandAbstand">achsAbstand</param>
        ''' <returns></returns>
        Function StrahlGrenzWinkel_Wand(distanz As Double, wandAbstand As Double) As Double
            ' The height is set against the full wall distance, so 2 m over 2 m gives 45°.
            Return System.Math.Atan(distanz / wandAbstand) * 180 / System.Math.PI
        End Function
        ''' <summary>
        ''' Basis Strahlimpuls
        ''' Größe für die Berechnung des Strahlimpulses ohne Berücksichtigung der Druckverluste im Einbausegment des Durchlasses
        ''' Zweig Punkt- und Linienluftauslass
        ''' </summary>
        ''' <param name="luftDichte">Luftdichte in kg/m3</param>
        ''' <param name="austrittsFlaeche">Ausblasfläche in m2</param>
        ''' <param name="geschwindigkeit"> Geschwindigkeit in m/s. Formularwert Basisgeschw Luftdurchlass</param>
        ''' <returns>Basis Strahlimpuls</returns>
        Function BasisStrahlimpuls(luftDichte As Double, austrittsFlaeche As Double, geschwindigkeit As Double) As Double
            ' ρ·A·v² in N: 1.2 kg/m³, 0.01 m² and 5 m/s give 0.3 N.
            Return luftDichte * austrittsFlaeche * System.Math.Pow(geschwindigkeit, 2)
        End Function
        ''' <summary>
        ''' Effektiver Strahlimpuls in N
        ''' Berücksichtigt werden äquivalente Verluste durch einbausituation des Durchlasses. 
        ''' </summary>
        ''' <param name="basisStrahlimpuls">Basisstrahlimpuls in N</param>
        ''' <param name="volumenStrom">Volumenstrom in m3/h. Formularwert selectedCaseL209</param>
        ''' <param name="basisGeschwLuftdurchlass">Basisgeschwindigkeit des Luftdurchlasses in m/s </param>
        ''' <param name="austrittsFlaecheLuftdurchlass">Austrittsfläche am Luftdurchlass in m2</param>
        ''' <returns>effektiver Strahlimpuls in N</returns>
        Function EffektiverStrahlimpuls(basisStrahlimpuls As Double, volumenStrom As Double, basisGeschwLuftdurchlass As Double, austrittsFlaecheLuftdurchlass As Double) As Double
            ' The impulse scales with the square of the velocity ratio, so 6 m/s over a base of 5
            ' m/s gives a factor of 1.44. A base velocity of 0 yields infinity or NaN.
            Return basisStrahlimpuls * System.Math.Pow((EffektiveLuftgeschwindigkeitAmDurchlass(volumenStrom, basisGeschwLuftdurchlass, austrittsFlaecheLuftdurchlass) / basisGeschwLuftdurchlass), 2)
        End Function
        Function EffektiverStrahlimpuls(basisStrahlimpuls As Double, volumenStrom As Double, basisGeschwLuftdurchlass As Double, austrittsFlaecheLuftdurchlass As Double, laengeLinienluftdurchlass As Double) As Double
            ' Here the velocity ratio enters to the first power, so the same 6 over 5 m/s raises
            ' the impulse by 20 %.
            Return basisStrahlimpuls * ((EffektiveLuftgeschwindigkeitAmDurchlass(volumenStrom, basisGeschwLuftdurchlass, austrittsFlaecheLuftdurchlass, laengeLinienluftdurchlass) / basisGeschwLuftdurchlass))
        End Function
        Function EffektiverStrahlimpuls(basisStrahlimpuls As Double, volumenStrom As Double, basisGeschwLuftdurchlass As Double, austrittsFlaecheLuftdurchlass As Double, laengeLinienluftdurchlass As Double, kugelLochdurchmesser As Double) As Double
            ' The hole factor 12²/d² reaches the impulse through the effective velocity.
            Return basisStrahlimpuls * ((EffektiveLuftgeschwindigkeitAmDurchlass(volumenStrom, basisGeschwLuftdurchlass, austrittsFlaecheLuftdurchlass, laengeLinienluftdurchlass, kugelLochdurchmesser) / basisGeschwLuftdurchlass))
        End Function

        ''' <summary>
        ''' Effektive Luftgeschwindigkeit am Durchlass
        ''' </summary>
        ''' <param name="volumenStrom">m3/h. Formularwert selectedCaseL209</param>
        ''' <param name="basisGeschwLuftdurchlass">m/s</param>
        ''' <param name="austrittsFlaecheLuftdurchlass">m2</param>
        ''' <returns></returns>
        Function EffektiveLuftgeschwindigkeitAmDurchlass(volumenStrom As Double, basisGeschwLuftdurchlass As Double, austrittsFlaecheLuftdurchlass As Double) As Double
            ' With the flow in l/s, the division by 1000 gives m³/s. 100 through 0.02 m² yields 5
            ' m/s. A zero area divides by zero.
            Return volumenStrom / (1000 * austrittsFlaecheLuftdurchlass)
        End Function
        Function EffektiveLuftgeschwindigkeitAmDurchlass(volumenStrom As Double, basisGeschwLuftdurchlass As Double, austrittsFlaecheLuftdurchlass As Double, laengeLinienluftdurchlass As Double) As Double
            ' The flow is spread over the length: 100 over 2 m and 0.01 m² gives 5 m/s. A zero
            ' length divides by zero.
            Return volumenStrom / (laengeLinienluftdurchlass * 1000 * austrittsFlaecheLuftdurchlass)
        End Function
        Function EffektiveLuftgeschwindigkeitAmDurchlass(volumenStrom As Double, basisGeschwLuftdurchlass As Double, austrittsFlaecheLuftdurchlass As Double, laengeLinienluftdurchlass As Double, kugelLochdurchmesser As Double) As Double
            ' The velocity is scaled by 12²/d². A diameter of 12 leaves it unchanged, 6 quadruples
            ' it and 0 gives infinity.
            Return volumenStrom / (laengeLinienluftdurchlass * 1000 * austrittsFlaecheLuftdurchlass) * ((12 ^ 2) / (kugelLochdurchmesser ^ 2))
        End Function


        ''' <summary>
        ''' Mischzahl
        ''' Die Mischzahl spiegelt die turbulente Vermischung des austretenden Luftstroms mit der umgebenden Luft der Raumluft im Strahlinnern wider.Sie resultiert aus realen Versuchen und ist für jeden
        ''' Luftdurchlass durch eine Formel beschreibbar
        ''' Zweig Punktluftauslass
        ''' </summary>
        ''' <param name="mischZahlKonst">Mischzahl Konstante von Luftdurchlass</param>
        ''' <param name="effektiverStrahlimpuls">berechneten effektiven Strahlimpuls in N</param>
        ''' <param name="basisStrahlimpuls">berechneten Basisstrahlimpuls in N</param>
        ''' <param name="mischZahlKorrektur">Mischzahl Korrektur von Luftdurchlass</param>
        ''' <returns>Charakteristische Mischzahl Betrachteter Durchlass</returns>
        Function MischZahl(mischZahlKonst As Double, effektiverStrahlimpuls As Double, basisStrahlimpuls As Double, mischZahlKorrektur As Double) As Double
            ' 9999 is compared exactly and means no impulse correction, so the constant is
            ' returned unchanged. Any other value becomes the exponent 1/korrektur, and 0 gives an
            ' infinite exponent.
            If mischZahlKorrektur = 9999 Then
                Return mischZahlKonst
            Else
                ' Example: constant 0.2, impulse ratio 1.44 and correction 2 give 0.2 × 1.2 =
                ' 0.24.
                Return mischZahlKonst * System.Math.Pow(effektiverStrahlimpuls / basisStrahlimpuls, 1 / mischZahlKorrektur)
            End If
        End Function

        ''' <summary>
        ''' Exponent - Geschwindigkeitsabbau
        ''' Der Geschwindigkeitsabbau im Strahl ist ein wesentliches Kriterium bei der Behandlung von stationären Strömungsvorgängen in der Raumlufttechnik.
        ''' Der Abbauexponent wird im Sinne eines allgemeinen Exponenten benötigt, der abhängig vom jeweiligen Luftdurchlass einer weiteren Korrektur unterzogen werden muss.Sein Wert bewegt sich zwischen 1 und 2, 
        ''' kann aber auch kleiner oder größer ausfallen.seine Ermittlung im Gesamtkontext aller örtlichen Austrittssituationen
        ''' Zweig Punktluftauslass
        ''' </summary>
        ''' <param name="exponentKonst">Exponent Konstante von Luftdurchlass</param>
        ''' <param name="effektiverStrahlimpuls">berechneten effektiven Strahlimpuls in N</param>
        ''' <param name="basisStrahlimpuls">berechneten Basisstrahlimpuls in N</param>
        ''' <param name="exponentKorrektur">Exponent Korrektur von Luftdurchlass</param>
        ''' <returns>Exponent Geschwindigkeitsabbau</returns>
        Function Exponent(exponentKonst As Double, effektiverStrahlimpuls As Double, basisStrahlimpuls As Double, exponentKorrektur As Double) As Double
            ' Same 9999 rule as in MischZahl.
            If exponentKorrektur = 9999 Then
                Return exponentKonst
            Else
                ' The ratio is inverted compared with MischZahl, so a larger effective impulse
                ' lowers the exponent. Constant 1.5, ratio 1/1.44 and correction 2 give 1.25.
                Return exponentKonst * System.Math.Pow(basisStrahlimpuls / effektiverStrahlimpuls, 1 / exponentKorrektur)
            End If

        End Function


        ''' <summary>
        ''' Lokaler Luftwechsel Punktluftdurchlass
        ''' </summary>
        ''' <param name="volumenStrom">m3/h. Formularwert selectedCaseL209</param>
        ''' <param name="achsAbstandA">m</param>
        ''' <param name="achsAbstandB">m</param>
        ''' <param name="grenzWertA">grenzWertA</param>
        ''' <param name="hoeheUeberBoden">m. Formularwert hoeheUeberBoden</param>
        ''' <param name="distanzDecke">m. Formularwert distanzDecke</param>
        ''' <returns></returns>
        Function LokalerLuftwechsel_PunktLuftdurchlass(volumenStrom As Double, achsAbstandA As Double, achsAbstandB As Double, grenzWertA As Double, hoeheUeberBoden As Double, distanzDecke As Double) As Double
            Dim korrekturfaktor As Double
            ' The factor is the smaller spacing divided by the larger one, so it never exceeds 1.
            ' It is taken from the unclipped spacings, and moving the clipping above this block
            ' would change the result.
            If achsAbstandB < achsAbstandA Then
                korrekturfaktor = achsAbstandB / achsAbstandA
            Else
                korrekturfaktor = achsAbstandA / achsAbstandB
            End If
            ' Spacing A is limited first by the limit value and then by spacing B, so the squared
            ' spacing is the smallest of the three.
            If achsAbstandA > grenzWertA Then achsAbstandA = grenzWertA
            If achsAbstandA > achsAbstandB Then achsAbstandA = achsAbstandB
            ' The flow is multiplied by 3.6. Example: flow 100 gives 360, and with spacings 3 and
            ' 4 m, limit 5 m and height plus ceiling distance 3 m the result is 360 × 0.75 / (9 ×
            ' 3) = 10. A zero spacing divides by zero.
            Return volumenStrom * 3.6 * korrekturfaktor / (System.Math.Pow(achsAbstandA, 2) * (hoeheUeberBoden + distanzDecke))
        End Function

        ''' <summary>
        ''' Lokaler Luftwechsel Linien-Lochdurchlass
        ''' </summary>
        ''' <param name="volumenStrom">m3/h. Formularwert selectedCaseL209</param>
        ''' <param name="achsAbstandA">m</param>
        ''' <param name="grenzwertA">grenzWertA</param>
        ''' <param name="hoeheUeberBoden">m. Formularwert hoeheUeberBoden</param>
        ''' <param name="distanzDecke">dm. Formularwert  distanzDecke</param>
        ''' <param name="laengeLinienLuftdurchlass">laengeLinienLuftdurchlass</param>
        ''' <returns></returns>
        Function LokalerLuftwechsel_LinienLuftDurchlass(volumenStrom As Double, achsAbstandA As Double, grenzwertA As Double, hoeheUeberBoden As Double, distanzDecke As Double, laengeLinienLuftdurchlass As Double) As Double
            If achsAbstandA > grenzwertA Then achsAbstandA = grenzwertA
            ' Only the limit value clips the spacing here. Example: 100 × 3.6 / (2 m × 3 m × 3 m)
            ' = 20.
            Return volumenStrom * 3.6 / (laengeLinienLuftdurchlass * achsAbstandA * (hoeheUeberBoden + distanzDecke))
        End Function


        ''' <summary>
        ''' Effektive Strahllänge
        ''' </summary>
        ''' <param name="achsAbstand">achsAbstand</param>
        ''' <param name="ausBlaswinkel">Ausblaswinkel Formularwert: ausBlaswinkel</param>
        ''' <param name="strahlGrenzwinkel">Strahlgrenzwinkel errechnet aus StrahlGrenzWinkel_Raum</param>
        ''' <param name="distanzDecke">m. Formularwert: distanzDecke</param>
        ''' <returns></returns>
        Function EffektiveStrahllaenge_Raum(achsAbstand As Double, ausBlaswinkel As Double, strahlGrenzwinkel As Double, distanzDecke As Double) As Double
            ausBlaswinkel = ausBlaswinkel * System.Math.PI / 180
            strahlGrenzwinkel = strahlGrenzwinkel * System.Math.PI / 180
            ' Both angles are compared in radians after conversion, so the limit angle must be
            ' passed in degrees, as StrahlGrenzWinkel_Raum returns it.
            If ausBlaswinkel <= strahlGrenzwinkel Then
                ' Example: spacing 3 m at 0° gives 1.5 m plus the ceiling distance. At 45° it
                ' gives 1.5 × (1.414 − 1) ≈ 0.62 m plus the ceiling distance.
                Return achsAbstand / 2 * (1 / System.Math.Cos(ausBlaswinkel) - System.Math.Tan(ausBlaswinkel)) + distanzDecke
            Else
                ' At 90° the length equals the ceiling distance.
                Return distanzDecke / System.Math.Sin(ausBlaswinkel)
            End If
        End Function

        ''' <summary>
        ''' Effektive Strahllänge
        ''' </summary>
        ''' <param name="wandAbstand">achsAbstand</param>
        ''' <param name="ausBlaswinkel">Ausblaswinkel Formularwert: ausBlaswinkel</param>
        ''' <param name="strahlGrenzwinkel">Strahlgrenzwinkel errechnet aus StrahlGrenzWinkel_Raum</param>
        ''' <param name="distanzDecke">m. Formularwert: distanzDecke</param>
        ''' <returns></returns>
        Function EffektiveStrahllaenge_Wand(wandAbstand As Double, ausBlaswinkel As Double, strahlGrenzwinkel As Double, distanzDecke As Double) As Double
            ausBlaswinkel = ausBlaswinkel * System.Math.PI / 180
            strahlGrenzwinkel = strahlGrenzwinkel * System.Math.PI / 180
            If ausBlaswinkel <= strahlGrenzwinkel Then
                ' Unlike the room variant, the full wall distance is used. 2 m at 0° gives 2 m
                ' plus the ceiling distance.
                Return wandAbstand * (1 / System.Math.Cos(ausBlaswinkel) - System.Math.Tan(ausBlaswinkel)) + distanzDecke
            Else
                ' Above the limit angle no length is computed. NaN propagates through every later
                ' formula, so callers must test the result with Double.IsNaN.
                Return Double.NaN
            End If
        End Function
        ''' <summary>
        ''' Isotherme Endgeschwindigkeit
        ''' </summary>
        ''' <param name="EffektiveGeschwLuftdurchlass">Luftgeschwindigkeit in m/2. Formularwert basisGeschwLuftdurchlass</param>
        ''' <param name="strahlTypKonstante">strahlTypKonstante </param>
        ''' <param name="luftAustritt">eis luftAustritt</param>
        ''' <param name="mischZahl">entws mischZahl in 1 / m</param>
        ''' <param name="strahlLaenge">m. Formularwert distanzDecke</param>
        ''' <param name="basisLuftwechsel"> Basisluftwechsel in 1 /h</param>
        ''' <param name="lokalerLuftwechsel">Lokalerluftwechsel in 1 /h. Formularwert Variable: lokalerLuftwechsel</param>
        ''' <param name="strahlKorr">strahlKorr</param>
        ''' <param name="exponentGeschwAbbau">exponentGeschwAbbau.Formularwert Variable: strahlGeschwindigkeitAbbau Construction :double</param>
        ''' <returns></returns>
        Function IsothermeEndgeschwindigkeit(EffektiveGeschwLuftdurchlass As Double, strahlTypKonstante As Double, luftAustritt As Double, mischZahl As Double, strahlLaenge As Double, basisLuftwechsel As Double, lokalerLuftwechsel As Double, strahlKorr As Double, exponentGeschwAbbau As Double) As Double
            ' Example: 5 m/s, type constant 1, outlet 0.1, mixing number 0.2, jet length 2 m,
            ' equal air changes and exponent 1 give 5 × 0.1 / 0.4 = 1.25 m/s. With a positive
            ' strahlKorr, a local air change above the base one enlarges the bracket.
            Return EffektiveGeschwLuftdurchlass * (strahlTypKonstante * luftAustritt / (mischZahl * strahlLaenge * (basisLuftwechsel / lokalerLuftwechsel) ^ strahlKorr)) ^ exponentGeschwAbbau
        End Function

        ''' <summary>
        ''' Isotherme Endgeschwindigkeit unter Berücksichtigung des Wand-Einflusses
        ''' </summary>
        ''' <param name="EffektiveGeschwLuftdurchlass">Luftgeschwindigkeit in m/2. Formularwert basisGeschwLuftdurchlass</param>
        ''' <param name="strahlTypKonstante">strahlTypKonstante </param>
        ''' <param name="luftAustritt">eis luftAustritt</param>
        ''' <param name="mischZahl">entws mischZahl in 1 / m</param>
        ''' <param name="strahlLaenge">m. Formularwert distanzDecke</param>
        ''' <param name="basisLuftwechsel"> Basisluftwechsel in 1 /h</param>
        ''' <param name="lokalerLuftwechsel">Lokalerluftwechsel in 1 /h. Formularwert Variable: lokalerLuftwechsel</param>
        ''' <param name="strahlKorr">strahlKorr</param>
        ''' <param name="exponentGeschwAbbau">exponentGeschwAbbau. Formularwert Variable: strahlGeschwindigkeitAbbau Construction :double</param>
        ''' <param name="faktorWandeinfluss">Faktor Wandeinfluss. Formularwert: FormulaStatementUD.FaktorWandeinfluss</param>
        ''' <returns></returns>
        Function IsothermeEndgeschwindigkeit(EffektiveGeschwLuftdurchlass As Double, strahlTypKonstante As Double, luftAustritt As Double, mischZahl As Double, strahlLaenge As Double, basisLuftwechsel As Double, lokalerLuftwechsel As Double, strahlKorr As Double, exponentGeschwAbbau As Double, faktorWandeinfluss As Double) As Double
            ' A wall factor of 1 gives the same result as the overload without it.
            Return EffektiveGeschwLuftdurchlass * (strahlTypKonstante * faktorWandeinfluss * luftAustritt / (mischZahl * strahlLaenge * (basisLuftwechsel / lokalerLuftwechsel) ^ strahlKorr)) ^ exponentGeschwAbbau
        End Function
        ''' <summary>
        ''' Nicht Isotherme Endgeschwindigkeit
        ''' </summary>
        ''' <param name="temperaturDifferenz">Temperaturdifferenz. Formularwert FormulaStatementUD.TemperaturDifferenz</param>
        ''' <param name="korrekturPlus10K">Korrekturfaktor Plus 10 K. Formularwert ductDiffs. Faktor_Geschw_Diff_auf_10K_of_Type</param>
        ''' <param name="korrekturMinus10K">Korrekturfaktor minus 10 K. Formularwert ductDiffs. Faktor_Geschw_Diff_auf_-10K_of_Type</param>
        ''' <param name="basisGeschwLuftdurchlass">Basisgeschwindigkeit des Luftdurchlasses in m/s </param>
        ''' <param name="effektiveLuftGeschwDurchlass">effektive Luftgeschwindigkeit am Durchlass. Formularwert EffektiveLuftgeschwindigkeitAmDurchlass</param>
        ''' <param name="exponentGeschGewichtung">Exponent Geschwindigkeitsgewichtung. Formularwert exponentGeschwGewichtung</param>
        ''' <param name="distanzDecke">Deckenabstand in m. Formularwert: distanzDecke</param>
        ''' <param name="exponentHoehenGewichtung">Exponent Höhengewichtung. Formularwert exponentHoehenGewichtung</param>
        ''' <returns></returns>
        Function NichtIsothermeEndgeschwindigkeit(temperaturDifferenz As Double, korrekturPlus10K As Double,
                                                  korrekturMinus10K As Double, basisGeschwLuftdurchlass As Double,
                                                  effektiveLuftGeschwDurchlass As Double, exponentGeschGewichtung As Double,
                                                  distanzDecke As Double, exponentHoehenGewichtung As Double) As Double
            ' Slope of the straight line between the correction values at −10 K and +10 K, which
            ' lie 20 K apart.
            Dim linerarKorrekturfaktor As Double = ((korrekturPlus10K - korrekturMinus10K) / 20)
            ' The quadratic passes through 0 at 0 K, through korrekturPlus10K at +10 K and through
            ' korrekturMinus10K at −10 K. Example: plus 0.1 and minus −0.05 give a slope of 0.0075
            ' and a square term of 0.00025, so ΔT = 10 yields 0.025 + 0.075 = 0.1.
            Dim korrekturFaktorGeschwindigkeit As Double = ((korrekturPlus10K - (linerarKorrekturfaktor * 10)) / 100 * (temperaturDifferenz ^ 2) + (linerarKorrekturfaktor * (temperaturDifferenz)))
            Dim geschwindigkeitsGewichtung As Double
            Dim LuftGeschwindigkeitsverhältnis As Double = (basisGeschwLuftdurchlass / effektiveLuftGeschwDurchlass)
            Dim hoehenGewichtung As Double

            ' The velocity ratio is clamped to the range 0.5 to 2 before the exponent is applied,
            ' so with exponent 2 a ratio of 4 gives 2^0.5 ≈ 1.41. A zero effective velocity with a
            ' positive base velocity gives +Infinity and lands in the upper branch.
            If LuftGeschwindigkeitsverhältnis < 0.5 Then
                geschwindigkeitsGewichtung = (0.5 ^ (1 / exponentGeschGewichtung))
            ElseIf LuftGeschwindigkeitsverhältnis > 2.0 Then
                geschwindigkeitsGewichtung = (2.0 ^ (1 / exponentGeschGewichtung))
            Else
                geschwindigkeitsGewichtung = (basisGeschwLuftdurchlass / effektiveLuftGeschwDurchlass) ^ (1 / exponentGeschGewichtung)
            End If

            ' Equals 1 at a ceiling distance of 1.3 m. A negative distance with a non-integer
            ' exponent yields NaN.
            hoehenGewichtung = (distanzDecke / 1.3) ^ (1 / exponentHoehenGewichtung)


            ' At zero temperature difference the whole term is 0.
            Return korrekturFaktorGeschwindigkeit * geschwindigkeitsGewichtung * hoehenGewichtung
        End Function

        ''' <summary>
        ''' Addition aus FormulaStatementUD.IsothermeEndgeschwindigkeit + FormulaStatementUD.NichtIsothermeEndgeschwindigkeit
        ''' </summary>
        ''' <param name="isothermeEndgeschw"> Isotherme Endgeschwindigkeit </param>
        ''' <param name="nichtIsothermeEndgeschw"> Isotherme Endgeschwindigkeit unter Berücksichtigung des Wand-Einflusses</param>
        ''' <returns></returns>
        Function EffektiveRaumluftgeschwindigkeit(isothermeEndgeschw As Double, nichtIsothermeEndgeschw As Double) As Double
            ' The second term is 0 at zero temperature difference and negative wherever the
            ' correction polynomial is. In that case the sum falls below the isothermal value.
            Return isothermeEndgeschw + nichtIsothermeEndgeschw
        End Function

        ''' <summary>
        ''' Temperaturdifferenz am Strahlende
        ''' </summary>
        ''' <param name="aktuelleTemperaturDifferenz">m2. Formularwert FormulaStatementUD.TemperaturDifferenz</param>
        ''' <param name="austrittsHoeheLuftaustritt">Austrittshöhe am Luftaustritt. Formularwert  = ausblasHoehe</param>
        ''' <param name="typKonstante">Typkonstante. Formularwert: Construction selectedCaseL209 </param>
        ''' <param name="mischZahl">Mischzahl. Formularwert FormulaStatementUD.MischZahl</param>
        ''' <param name="effektiveStrahllaenge">Effektive Strahllänge. Formularwert FormulaStatementUD.EffektiveStrahllaenge</param>
        ''' <param name="exponentGeschwAbbau">Exponent Geschwindigkeitsabbau. Formularwert = FormulaStatementUD.Exponent</param>
        ''' <param name="faktorWand">Faktor am Wand. Formularwert  : 1 / (ductDiffs.Faktor_Geschwindigkeitsabbau_in_der_Wandebene_of_Type + 1)</param>
        ''' <returns></returns>
        Function TemperaturdifferenzAmStrahlende(aktuelleTemperaturDifferenz As Double, austrittsHoeheLuftaustritt As Double, typKonstante As Double,
                                                 mischZahl As Double, effektiveStrahllaenge As Double, exponentGeschwAbbau As Double, Optional faktorWand As Double = 1) As Double
            ' Only the bracket is raised to the power, so the sign of the temperature difference
            ' is kept. Type constant 1, outlet height 0.1, mixing number 0.2, jet length 2 m and
            ' exponent 1 give 0.3 / 1.0, which turns −6 K into −1.8 K.
            Return aktuelleTemperaturDifferenz * ((3 * typKonstante * faktorWand * austrittsHoeheLuftaustritt / (2.5 * mischZahl * effektiveStrahllaenge)) ^ exponentGeschwAbbau)
        End Function
        ''' <summary>
        ''' Druckabfall Punktdurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumensstrom in m3/h. Formularwert: VolumenStrom</param>
        ''' <param name="druckAbfallKonstante1">Druckabfall Konstante1 Formularwert : ductDiffs Sollte allgemein in speicher liegen</param>
        ''' <param name="druckAbfallKonstante2">Druckabfall Konstante2 Formularwert : ductDiffs Sollte allgemein in speicher liegen</param>
        ''' <returns></returns>
        Function DruckabfallPunktdurchlass(volumenStrom As Double, druckAbfallKonstante1 As Double, druckAbfallKonstante2 As Double) As Double
            ' The flow is multiplied by 3.6 before the power law. Flow 100, constant 0.001 and
            ' exponent 2 give 0.001 × 360² = 129.6 Pa.
            Return druckAbfallKonstante1 * (volumenStrom * 3.6) ^ druckAbfallKonstante2
        End Function
        ''' <summary>
        ''' Druckabfall Punktdurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumensstrom in m3/h. Formularwert: VolumenStrom</param>
        ''' <param name="druckAbfallKonstante1">Druckabfall Konstante1   Formularwert : ductDiffs</param>
        ''' <param name="druckAbfallKonstante2">Druckabfall Konstante2   Formularwert : ductDiffs</param>
        ''' <param name="standardAnschlussDurchmesser">Durchmesser des Standardanschlissstuzen in m. Formularwert ductDiffs</param>
        ''' <param name="aktuellerAnschlussDurchmesser">Durchmesser des aktuell gewählten Anschlussstutzen in m. Fromularwert anschlusstutzen.Durchmesser</param>
        ''' <returns></returns>
        Function DruckabfallPunktdurchlass(volumenStrom As Double, druckAbfallKonstante1 As Double, druckAbfallKonstante2 As Double, standardAnschlussDurchmesser As Double, aktuellerAnschlussDurchmesser As Double, anzahlAnschlussstutzen As Double) As Double
            Dim druckabfall As Double = DruckabfallPunktdurchlass(volumenStrom, druckAbfallKonstante1, druckAbfallKonstante2)
            ' Both diameters are reduced by 0.002 before the circle area π·d²/4 is formed. Flow
            ' 100 through 0.202 gives 0.1 / 0.0314 ≈ 3.18 m/s.
            Dim referenzGeschwindigkeit As Double = (volumenStrom / 1000) / (((standardAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI) / 4)
            ' The flow is split evenly over the stubs, and zero stubs divides by zero.
            Dim aktuelleGeschwindigkeit As Double = ((volumenStrom / (anzahlAnschlussstutzen * 1000)) / (((aktuellerAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI) / 4))
            ' 0.6·v² is the dynamic pressure ½·ρ·v² at 1.2 kg/m³. This term is negative when the
            ' actual velocity is below the reference one.
            Dim korrekturFaktor As Double = ((aktuelleGeschwindigkeit ^ 2) - (referenzGeschwindigkeit ^ 2)) * 0.6
            ' With the standard diameter and one stub the correction is 0, so the example flow
            ' adds 0.6 × 3.18² ≈ 6.1 Pa to the base drop.
            Return druckabfall + korrekturFaktor + (aktuelleGeschwindigkeit ^ 2) * 0.6
        End Function

        ''' <summary>
        ''' Schallleistungspegel Punktdurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumensstrom in m3/h. Formularwert: VolumenStrom</param>
        ''' <param name="schallLeistungsKonst1">SchallleistumgsKonstante1 Formularwert : ductDiffs</param>
        ''' <param name="schallLeistungsKonst2">SchallleistumgsKonstante2 Formularwert : ductDiffs</param>
        ''' <returns></returns>
        Function SchallleistungspegelPunktdurchlass(volumenStrom As Double, schallLeistungsKonst1 As Double, schallLeistungsKonst2 As Double) As Double
            ' Math.Log is the natural logarithm. A zero flow yields −Infinity and a negative flow
            ' NaN.
            Return schallLeistungsKonst1 * System.Math.Log(volumenStrom * 3.6) + schallLeistungsKonst2
        End Function
        ''' <summary>
        ''' Schallleistungspegel Punktdurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumensstrom in m3/h. Formularwert: VolumenStrom</param>
        ''' <param name="schallLeistungsKonst1">SchallleistumgsKonstante1 Formularwert : ductDiffs</param>
        ''' <param name="schallLeistungsKonst2">SchallleistumgsKonstante2 Formularwert : ductDiffs</param>
        ''' <param name="standardAnschlussDurchmesser">Durchmesser des Standardanschlissstuzen in m. Formularwert ductDiffs</param>
        ''' <param name="aktuellerAnschlussDurchmesser">Durchmesser des aktuell gewählten Anschlussstutzen in m. Fromularwert anschlusstutzen.Durchmesser</param>
        ''' <param name="anzahlAnschlussstutzen">Anzahl der Anschlussstutzen</param>
        ''' <returns></returns>
        Function SchallleistungspegelPunktdurchlass(volumenStrom As Double, schallLeistungsKonst1 As Double, schallLeistungsKonst2 As Double, standardAnschlussDurchmesser As Double, aktuellerAnschlussDurchmesser As Double, anzahlAnschlussstutzen As Double) As Double
            Dim schallleistungspegel As Double = SchallleistungspegelPunktdurchlass(volumenStrom, schallLeistungsKonst1, schallLeistungsKonst2)
            Dim referenzGeschwindigkeit As Double = (volumenStrom / 1000) * ((4) / ((standardAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI))
            Dim aktuelleGeschwindigkeit As Double = ((volumenStrom / (anzahlAnschlussstutzen * 1000)) * ((4) / ((aktuellerAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI)))
            ' The correction is linear in the velocity ratio and 0 when both velocities match.
            Dim korrekturfaktor1 As Double = 18.4764 * (aktuelleGeschwindigkeit / referenzGeschwindigkeit) - 18.4764
            ' Adds the level of equal sources, so two stubs add 3.01 dB. With the same diameter
            ' they also halve the velocity, giving −9.24 + 3.01 ≈ −6.2 dB in total.
            Dim Korrekturfaktor2 As Double = 10 * System.Math.Log10(anzahlAnschlussstutzen)
            Return schallleistungspegel + korrekturfaktor1 + Korrekturfaktor2
        End Function

        ''' <summary>
        ''' Umrechnung TAV manuell Schlitzdurchlaß
        ''' </summary>
        ''' <param name="volumenStrom">Volumenstrom Schlitzdurchlass in m3/h</param>
        ''' <param name="aktiveLaenge">Schlitzdurchlass aktive Länge in m.  Formularwert schlitzdurchlass NWDurchlass.AktLaenge</param>
        ''' <returns></returns>
        Function ToVolumenStromSchlitzdurchlass(volumenStrom As Double, aktiveLaenge As Double) As Double
            ' 50 per metre over 2 m gives 100.
            Return volumenStrom * aktiveLaenge
        End Function

        ''' <summary>
        ''' Umrechnung TAV manuell Schlitzdurchlaß
        ''' Umrechnung in TGA
        ''' </summary>
        ''' <param name="volumenStrom">Volumenstrom Schlitzdurchlass in m3/h</param>
        ''' <param name="aktiveLaenge">Schlitzdurchlass aktive Länge in m.  Formularwert schlitzdurchlass NWDurchlass.AktLaenge</param>
        ''' <returns></returns>
        Function FromVolumenStromSchlitzdurchlass(volumenStrom As Double, aktiveLaenge As Double) As Double
            ' Inverse of ToVolumenStromSchlitzdurchlass. A zero length divides by zero.
            Return volumenStrom / aktiveLaenge
        End Function
        ''' <summary>
        ''' Druckabfall Liniendurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumenstrom in m3/h. Formularwert VolumenStrom</param>
        ''' <param name="laengeLinienLuftdurchlass">laengeLinienLuftdurchlass</param>
        ''' <param name="druckAbfallKonstante1">Druckabfall Konstante1 in Pa. Formularwert ductDiffs</param>
        ''' <param name="druckAbfallKonstante2">Druckabfall Konstante 2</param>
        ''' <returns></returns>
        Function DruckabfallLiniendurchlass(volumenStrom As Double, laengeLinienLuftdurchlass As Double, druckAbfallKonstante1 As Double, druckAbfallKonstante2 As Double) As Double
            ' The power law uses the flow per metre of length times 3.6.
            Return druckAbfallKonstante1 * (volumenStrom / laengeLinienLuftdurchlass * 3.6) ^ druckAbfallKonstante2
        End Function

        ''' <summary>
        ''' Druckabfall Liniendurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumenstrom in m3/h. Formularwert VolumenStrom</param>
        ''' <param name="laengeLinienLuftdurchlass">laengeLinienLuftdurchlass</param>
        ''' <param name="druckAbfallKonstante1">Druckabfall Konstante1 in Pa. Formularwert ductDiffs</param>
        ''' <param name="druckAbfallKonstante2">Druckabfall Konstante 2  Formularwert : ductDiffs</param>
        ''' <param name="standardAnschlussDurchmesser">Durchmesser des Standardanschlissstuzen in m. Formularwert ductDiffs</param>
        ''' <param name="aktuellerAnschlussDurchmesser">Durchmesser des aktuell gewählten Anschlussstutzen. Formularwert anschlusstutzen.Durchmesser</param>
        ''' <param name="anzahlAnschlussstutzen">Fromularwert anschlusstutzen.Anzahl</param>
        ''' <param name="kugelLochdurchmesser">Fromularwert Kugel- / Lochdurchmesser</param>
        ''' <returns></returns>
        Function DruckabfallLiniendurchlass(volumenStrom As Double, laengeLinienLuftdurchlass As Double, druckAbfallKonstante1 As Double, druckAbfallKonstante2 As Double, standardAnschlussDurchmesser As Double, aktuellerAnschlussDurchmesser As Double, anzahlAnschlussstutzen As Double, Optional kugelLochdurchmesser As Double = 0) As Double
            Dim druckabfall As Double = DruckabfallLiniendurchlass(volumenStrom, laengeLinienLuftdurchlass, druckAbfallKonstante1, druckAbfallKonstante2)
            ' The reference velocity uses the flow per metre through the standard stub, while the
            ' current one splits the total flow over the stubs. With a 1 m length, one stub and
            ' equal diameters the two match.
            Dim referenzGeschwindigkeit As Double = (volumenStrom / (laengeLinienLuftdurchlass * 1000)) * ((4) / ((standardAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI))
            Dim aktuelleGeschwindigkeit As Double = ((volumenStrom / (anzahlAnschlussstutzen * 1000)) * ((4) / ((aktuellerAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI)))
            ' A diameter of 0 means no hole factor. Otherwise 12²/d² multiplies only the base drop
            ' and not the two dynamic-pressure terms, so a diameter of 6 quadruples it.
            Dim loch_kugel As Double = If(kugelLochdurchmesser = 0, 1, (12 ^ 2) / (kugelLochdurchmesser ^ 2))
            Dim aktuelleMinusReferenz As Double = ((aktuelleGeschwindigkeit ^ 2) - (referenzGeschwindigkeit ^ 2)) * 0.6
            Dim seitlicherEinbauverlust As Double = (aktuelleGeschwindigkeit ^ 2) * 0.6
            Return druckabfall * loch_kugel + aktuelleMinusReferenz + seitlicherEinbauverlust
        End Function

        ''' <summary>
        ''' Schallleistungspegel Liniendurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumenstrom in m3/h. Formularwert VolumenStrom </param>
        ''' <param name="laengeLinienLuftdurchlass">laengeLinienLuftdurchlass</param>
        ''' <param name="schallLeistungsKonst1">Schallleistungskonstante 1  Formularwert ductDiffs Sollte daten aus hidden statements übernehmen.</param>
        ''' <param name="schallLeistungsKonst2">Schallleistungskonstante 2 Formularwert ductDiffs Sollte daten aus hidden statements übernehmen.</param>
        ''' <returns>Schallleistungskonstante der Stufe[dB(A)] </returns>
        Function SchallleistungspegelLiniendurchlass(volumenStrom As Double, laengeLinienLuftdurchlass As Double, schallLeistungsKonst1 As Double, schallLeistungsKonst2 As Double) As Double
            Return schallLeistungsKonst1 * System.Math.Log(volumenStrom / laengeLinienLuftdurchlass * 3.6) + schallLeistungsKonst2
        End Function

        ''' <summary>
        ''' Schallleistungspegel Liniendurchlass
        ''' </summary>
        ''' <param name="volumenStrom">Volumenstrom in m3/h. Formularwert VolumenStrom </param>
        ''' <param name="laengeLinienLuftdurchlass">laengeLinienLuftdurchlass</param>
        ''' <param name="schallLeistungsKonst1">Schallleistungskonstante 1  Formularwert ductDiffs Sollte daten aus hidden statements übernehmen.</param>
        ''' <param name="schallLeistungsKonst2">Schallleistungskonstante 2 Formularwert ductDiffs Sollte daten aus hidden statements übernehmen.</param>
        ''' <param name="standardAnschlussDurchmesser">Durchmesser des Standardanschlissstuzen in m. Formularwert ductDiffs</param>
        ''' <param name="aktuellerAnschlussDurchmesser">Durchmesser des aktuell gewählten Anschlussstutzen. Formularwert anschlusstutzen.Durchmesser</param>
        ''' <param name="anzahlAnschlussstutzen"> Formularwert anschlusstutzen.Anzahl</param>
        ''' <param name="kugelLochdurchmesser">Formularwert ductDiffs.Bohrungsdurchmesser_of_Type</param>
        ''' <returns></returns>
        Function SchallleistungspegelLiniendurchlass(volumenStrom As Double, laengeLinienLuftdurchlass As Double, schallLeistungsKonst1 As Double, schallLeistungsKonst2 As Double, standardAnschlussDurchmesser As Double, aktuellerAnschlussDurchmesser As Double, anzahlAnschlussstutzen As Double, Optional kugelLochdurchmesser As Double = 0) As Double
            Dim schallleistungspegel As Double = SchallleistungspegelLiniendurchlass(volumenStrom, laengeLinienLuftdurchlass, schallLeistungsKonst1, schallLeistungsKonst2)
            Dim referenzGeschwindigkeit As Double = ((volumenStrom / (laengeLinienLuftdurchlass * 1000)) * ((4) / ((standardAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI)))
            Dim aktuelleGeschwindigkeit As Double = (volumenStrom / (anzahlAnschlussstutzen * 1000)) * ((4) / ((aktuellerAnschlussDurchmesser - 0.002) ^ 2 * System.Math.PI))
            ' Same correction as in the point variant, but the reference velocity is based on the
            ' flow per metre.
            Dim korrekturfaktor1 As Double = 18.4764 * (aktuelleGeschwindigkeit / referenzGeschwindigkeit) - 18.4764
            Dim Korrekturfaktor2 As Double = 10 * System.Math.Log10(anzahlAnschlussstutzen)
            Dim Korrekturfaktor3 As Double
            ' 10·log10(12²/d²) equals 20·log10(12/d), so a diameter of 6 adds about 6.02 dB and 0
            ' adds nothing.
            Korrekturfaktor3 = If(kugelLochdurchmesser = 0, 0, 10 * System.Math.Log10((12 ^ 2) / (kugelLochdurchmesser ^ 2)))
            Return schallleistungspegel + korrekturfaktor1 + Korrekturfaktor2 + Korrekturfaktor3
        End Function
    End Module
End Namespace
