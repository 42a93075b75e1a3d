''' <summary>
''' Nine input slots take the explicit values 0 to 8 in declaration order, without gaps and one per
''' member.
''' </summary>
<CLSCompliant(True)>
Public Enum KlingenburgPlateInput
    Luftdruck = 0
    StandardvolumenZuluftEintritt = 1
    TemperaturZuluftEintritt = 2
    RelativeFeuchteZuluftEintritt = 3
    StandardvolumenAbluftEintritt = 4
    TemperaturAbluftEintritt = 5
    RelativeFeuchteAbluftEintritt = 6
    GSTyp = 7
    Paketbreite = 8
End Enum
