' Holds the results of one rotor calculation as two mirrored groups of sixteen Double properties,
' one for the Zuluft side and one for the Abluft side, plus the TypeKey and Message strings. There
' is no constructor or logic, so whoever fills the object sets each property; unset numbers read
' 0.0 and unset strings are Nothing. ToString renders the values as indented name= value lines in
' its own grouping, which differs from the declaration order.
Imports System.Text

Public Class KlingenburgRotorOut
    ''' <summary>
    ''' Zuluft group. Each entry has a same-named Abluft twin below in the same order, so a new
    ''' quantity belongs in both groups and in ToString.
    ''' </summary>
    Public Property BetriebsvolumenZuluftEintritt As Double
    Public Property AbsoluteFeuchteZuluftEintritt As Double
    Public Property BetriebsvolumenZuluftAustritt As Double
    Public Property TemperaturZuluftAustritt As Double
    Public Property RelativeFeuchteZuluftAustritt As Double
    Public Property AbsoluteFeuchteZuluftAustritt As Double
    Public Property RueckwaermzahlZuluft As Double
    Public Property RueckfeuchtezahlZuluft As Double
    Public Property WaermeleistungSensibelZuluft As Double
    Public Property WaermeleistungLatentZuluft As Double
    Public Property WaermeleistungGesamtZuluft As Double
    Public Property BeEntfeuchtungZuluft As Double
    Public Property KondensatmengeAufDerZuluftseite As Double
    Public Property AnstroemgeschwindigkeitZuluft As Double
    Public Property DruckverlustZuluftBetriebszustand As Double
    Public Property DruckverlustZuluftDichte1Komma2 As Double

    Public Property BetriebsvolumenAbluftEintritt As Double
    Public Property AbsoluteFeuchteAbluftEintritt As Double
    Public Property BetriebsvolumenAbluftAustritt As Double
    Public Property TemperaturAbluftAustritt As Double
    Public Property RelativeFeuchteAbluftAustritt As Double
    Public Property AbsoluteFeuchteAbluftAustritt As Double
    Public Property RueckwaermzahlAbluft As Double
    Public Property RueckfeuchtezahlAbluft As Double
    Public Property WaermeleistungSensibelAbluft As Double
    Public Property WaermeleistungLatentAbluft As Double
    Public Property WaermeleistungGesamtAbluft As Double
    Public Property BeEntfeuchtungAbluft As Double
    Public Property KondensatmengeAufDerAbluftseite As Double
    Public Property AnstroemgeschwindigkeitAbluft As Double
    Public Property DruckverlustAbluftBetriebszustand As Double
    Public Property DruckverlustAbluftDichte1Komma2 As Double

    ''' <summary>
    ''' These strings default to Nothing. Interpolating Nothing in ToString prints an empty value
    ''' after the equals sign rather than failing.
    ''' </summary>
    Public Property TypeKey As String
    Public Property Message As String

    ''' <summary>
    ''' The output lists the inlet and outlet states first (Zuluft, then Abluft), then the remaining
    ''' figures for each side. Only 31 of the 32 numeric properties appear:
    ''' AnstroemgeschwindigkeitZuluft has no line, while its Abluft twin is printed on its own
    ''' between the two blocks. Values use current-culture formatting.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim result As New StringBuilder()
        result.AppendLine($"    BetriebsvolumenZuluftEintritt= {BetriebsvolumenZuluftEintritt}")
        result.AppendLine($"    AbsoluteFeuchteZuluftEintritt= {AbsoluteFeuchteZuluftEintritt}")
        result.AppendLine($"    BetriebsvolumenZuluftAustritt= {BetriebsvolumenZuluftAustritt}")
        result.AppendLine($"    TemperaturZuluftAustritt= {TemperaturZuluftAustritt}")
        result.AppendLine($"    RelativeFeuchteZuluftAustritt= {RelativeFeuchteZuluftAustritt}")
        result.AppendLine($"    AbsoluteFeuchteZuluftAustritt= {AbsoluteFeuchteZuluftAustritt}")

        ' In the Abluft block the Eintritt humidity comes before the Eintritt volume, the reverse
        ' of the Zuluft lines above.
        result.AppendLine($"    AbsoluteFeuchteAbluftEintritt= {AbsoluteFeuchteAbluftEintritt}")
        result.AppendLine($"    BetriebsvolumenAbluftEintritt= {BetriebsvolumenAbluftEintritt}")
        result.AppendLine($"    BetriebsvolumenAbluftAustritt= {BetriebsvolumenAbluftAustritt}")
        result.AppendLine($"    TemperaturAbluftAustritt= {TemperaturAbluftAustritt}")
        result.AppendLine($"    RelativeFeuchteAbluftAustritt= {RelativeFeuchteAbluftAustritt}")
        result.AppendLine($"    AbsoluteFeuchteAbluftAustritt= {AbsoluteFeuchteAbluftAustritt}")

        ' Labels here and in the two blocks below spell umlauts (Anström, Rückwärm,
        ' Wärmeleistung), while the property names use ae, oe and ue. Text matching on property
        ' names will not find these lines.
        result.AppendLine($"    AnströmgeschwindigkeitAbluft= {AnstroemgeschwindigkeitAbluft}")

        result.AppendLine($"    RückwärmzahlZuluft= {RueckwaermzahlZuluft}")
        result.AppendLine($"    RückfeuchtezahlZuluft= {RueckfeuchtezahlZuluft}")
        result.AppendLine($"    WärmeleistungSensibelZuluft= {WaermeleistungSensibelZuluft}")
        result.AppendLine($"    WärmeleistungLatentZuluft= {WaermeleistungLatentZuluft}")
        result.AppendLine($"    WärmeleistungGesamtZuluft= {WaermeleistungGesamtZuluft}")
        result.AppendLine($"    BeEntfeuchtungZuluft= {BeEntfeuchtungZuluft}")
        result.AppendLine($"    KondensatmengeAufDerZuluftseite= {KondensatmengeAufDerZuluftseite}")
        result.AppendLine($"    DruckverlustZuluftBetriebszustand= {DruckverlustZuluftBetriebszustand}")
        result.AppendLine($"    DruckverlustZuluftDichte1Komma2= {DruckverlustZuluftDichte1Komma2}")

        result.AppendLine($"    RückwärmzahlAbluft= {RueckwaermzahlAbluft}")
        result.AppendLine($"    RückfeuchtezahlAbluft= {RueckfeuchtezahlAbluft}")
        result.AppendLine($"    WärmeleistungSensibelAbluft= {WaermeleistungSensibelAbluft}")
        result.AppendLine($"    WärmeleistungLatentAbluft= {WaermeleistungLatentAbluft}")
        result.AppendLine($"    WärmeleistungGesamtAbluft= {WaermeleistungGesamtAbluft}")
        result.AppendLine($"    BeEntfeuchtungAbluft= {BeEntfeuchtungAbluft}")
        result.AppendLine($"    KondensatmengeAufDerAbluftseite= {KondensatmengeAufDerAbluftseite}")
        result.AppendLine($"    DruckverlustAbluftBetriebszustand= {DruckverlustAbluftBetriebszustand}")
        result.AppendLine($"    DruckverlustAbluftDichte1Komma2= {DruckverlustAbluftDichte1Komma2}")

        ' The strings come last. A Message that contains line breaks spreads over several output
        ' lines.
        result.AppendLine($"    TypeKey= {TypeKey}")
        result.AppendLine($"    Message= {Message}")
        Return result.ToString()
    End Function
End Class
