''' <summary>
''' Eleven input slots take the explicit values 0 to 10 without gaps. The first seven names and
''' values, Luftdruck through RelativeFeuchteAbluftEintritt, match KlingenburgPlateInput exactly.
''' </summary>
<CLSCompliant(True)>
Public Enum KlingenburgRotorInput
    Luftdruck = 0
    StandardvolumenZuluftEintritt = 1
    TemperaturZuluftEintritt = 2
    RelativeFeuchteZuluftEintritt = 3
    StandardvolumenAbluftEintritt = 4
    TemperaturAbluftEintritt = 5
    RelativeFeuchteAbluftEintritt = 6
    TypSpeichermassenausfuehrung = 7
    TypFolienstärke = 8
    TypWellenhöhe = 9
    Raddurchmesser = 10
End Enum
