''' <summary>
''' Output slots carry the explicit values 0 to 43, contiguous and one per member. Fehlerwert holds
''' 0, so a default-initialized value equals it. KI01 to KI11 take 1 to 11, the Zuluft entries fill
''' 12 to 27 and the Abluft entries fill 28 to 43, so each Abluft entry sits 16 above its Zuluft
''' counterpart; for example TemperaturZuluftAustritt is 15 and TemperaturAbluftAustritt is 31. The
''' same number names different quantities here and in KlingenburgPlateOutput: 13 is
''' AbsoluteFeuchteZuluftEintritt here but TemperaturZuluftAustritt there.
''' </summary>
<CLSCompliant(True)>
Public Enum KlingenburgRotorOutput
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
    KI10 = 10
    KI11 = 11
    BetriebsvolumenZuluftEintritt = 12
    AbsoluteFeuchteZuluftEintritt = 13
    BetriebsvolumenZuluftAustritt = 14
    TemperaturZuluftAustritt = 15
    RelativeFeuchteZuluftAustritt = 16
    AbsoluteFeuchteZuluftAustritt = 17
    RueckwaermzahlZuluft = 18
    RueckfeuchtezahlZuluft = 19
    WaermeleistungSensibelZuluft = 20
    WaermeleistungLatentZuluft = 21
    WaermeleistungGesamtZuluft = 22
    BeEntfeuchtungZuluft = 23
    KondensatmengeAufDerZuluftseite = 24
    AnströmgeschwindigkeitZuluft = 25
    DruckverlustZuluftBetriebszustand = 26
    DruckverlustZuluftDichte1Komma2 = 27
    BetriebsvolumenAbluftEintritt = 28
    AbsoluteFeuchteAbluftEintritt = 29
    BetriebsvolumenAbluftAustritt = 30
    TemperaturAbluftAustritt = 31
    RelativeFeuchteAbluftAustritt = 32
    AbsoluteFeuchteAbluftAustritt = 33
    RuekwaermzahlAbluft = 34
    RueckfeuchtezahlAbluft = 35
    WaermeleistungSensibelAbluft = 36
    WaermeleistungLatentAbluft = 37
    WaermeleistungGesamtAbluft = 38
    BeEntfeuchtungAbluft = 39
    KondensatmengeAufDerAbluftseite = 40
    AnströmgeschwindigkeitAbluft = 41
    DruckverlustAbluftBetriebszustand = 42
    DruckverlustAbluftDichte1Komma2 = 43
End Enum
