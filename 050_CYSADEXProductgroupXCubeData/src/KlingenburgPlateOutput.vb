''' <summary>
''' Output slots carry the explicit values 0 to 38, contiguous and one per member. Fehlerwert holds
''' 0, so a default-initialized value equals it. KI01 to KI09 take 1 to 9. The Zuluft entries fill
''' 10 to 23, the Abluft entries fill 24 to 37 in the same order, and Gewicht closes the range at
''' 38. Each Abluft entry sits 14 above its Zuluft counterpart, for example TemperaturZuluftAustritt
''' is 13 and TemperaturAbluftAustritt is 27.
''' </summary>
<CLSCompliant(True)>
Public Enum KlingenburgPlateOutput
    Fehlerwert = 0
    KI01 = 1
    KI02 = 2
    KI03 = 3
    KI04 = 4
    KI05 = 5
    KI06 = 6
    KI07 = 7
    KI08 = 8
    KI09 = 9
    BetriebsvolumenZuluftEintritt = 10
    AbsoluteFeuchteZuluftEintritt = 11
    BetriebsvolumenZuluftAustritt = 12
    TemperaturZuluftAustritt = 13
    RelativeFeuchteZuluftAustritt = 14
    AbsoluteFeuchteZuluftAustritt = 15
    AustauschgradTrockenZuluft = 16
    AustauschgradKondensationZuluft = 17
    WaermeleistungTrockenZuluft = 18
    WaermeleistungKondensationZuluft = 19
    KondensatmengeZuluftseite = 20
    AnströmgeschwindigkeitZuluft = 21
    DruckverlustZuluftBetriebszustand = 22
    DruckverlustZuluftStandardDichte = 23
    BetriebsvolumenAbluftEintritt = 24
    AbsoluteFeuchteAbluftEintritt = 25
    BetriebsvolumenAbluftAustritt = 26
    TemperaturAbluftAustritt = 27
    RelativeFeuchteAbluftAustritt = 28
    AbsoluteFeuchteAbluftAustritt = 29
    AustauschgradTrockenAbluft = 30
    AustauschgradKondensationAbluft = 31
    WaermeleistungTrockenAbluft = 32
    WaermeleistungKondensationAbluft = 33
    KondensatmengeAbluftseite = 34
    AnströmgeschwindigkeitAbluft = 35
    DruckverlustAbluftBetriebszustand = 36
    DruckverlustAbluftStandardDichte = 37
    Gewicht = 38
End Enum
