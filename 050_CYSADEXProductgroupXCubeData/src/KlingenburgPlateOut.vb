''' <summary>
''' Carries the outcome of a heat-exchanger calculation: outlet states, efficiencies, heat outputs,
''' condensate, face velocities and pressure drops for the supply air (Zuluft) and the extract air
''' (Abluft), plus one weight and a message text. The class has no constructor and no logic of its
''' own. Callers set the properties one by one, and each Double stays 0 until it is set. ToString
''' turns the whole record into an indented multi-line text. Because every line has a label, the
''' full result can be logged or compared in one piece.
''' </summary>
Public Class KlingenburgPlateOut
  ''' <summary>
  ''' Supply-side block: inlet volume and humidity, then the outlet state, dry and condensing
  ''' efficiency and heat output, condensate, velocity and two pressure drops. The extract block
  ''' further down has exactly the same shape, so a new quantity should be added to both sides.
  ''' </summary>
  Public Property BetriebsvolumenZuluftEintritt As Double       '(m3/h) Volumenstrom
  Public Property AbsoluteFeuchteZuluftEintritt As Double       '(g/kg) Air Humidity
  Public Property BetriebsvolumenZuluftAustritt As Double       '(m3/h) Volumenstrom
  Public Property TemperaturZuluftAustritt As Double            '(°C) temperature
  Public Property RelativeFeuchteZuluftAustritt As Double       '(%) RH
  Public Property AbsoluteFeuchteZuluftAustritt As Double       '(g/kg) Air Humidity
  Public Property AustauschgradTrockenZuluft As Double          '(%) Efficiency, trocken
  Public Property AustauschgradKondensationZuluft As Double     '(%) Efficiency, with condensation
  Public Property WaermeleistungTrockenZuluft As Double         '(kW) Heating Power, ohne Kondensation
  Public Property WaermeleistungKondensationZuluft As Double    '(kW) Heating Power, mit Kondensation
  Public Property KondensatmengeZuluftseite As Double           '(kg/h) Amount of condensate
  Public Property AnstroemgeschwindigkeitZuluft As Double       '(m/s) Flow velocity
  Public Property DruckverlustZuluftBetriebszustand As Double   '(Pa) pressure difference
  ''' <summary>
  ''' Same unit as the operating-state pressure drop above. The two values differ only in the air
  ''' density each is based on, as their names show.
  ''' </summary>
  Public Property DruckverlustZuluftStandardDichte As Double    '(Pa)
  Public Property BetriebsvolumenAbluftEintritt As Double       '(m3/h) Volumenstrom
  Public Property AbsoluteFeuchteAbluftEintritt As Double       '(g/kg) Air Humidity
  Public Property BetriebsvolumenAbluftAustritt As Double       '(m3/h) Volumenstrom
  Public Property TemperaturAbluftAustritt As Double            '(°C) temperature
  Public Property RelativeFeuchteAbluftAustritt As Double       '(%) RH
  Public Property AbsoluteFeuchteAbluftAustritt As Double       '(g/kg) Air Humidity
  Public Property AustauschgradTrockenAbluft As Double          '(%) Efficiency, trocken
  Public Property AustauschgradKondensationAbluft As Double     '(%) Efficiency, with condensation
  Public Property WaermeleistungTrockenAbluft As Double         '(kW) Heating Power, ohne Kondensation
  Public Property WaermeleistungKondensationAbluft As Double    '(kW) Heating Power, mit Kondensation
  Public Property KondensatmengeAbluftseite As Double           '(kg/h) Amount of condensate
  Public Property AnstroemgeschwindigkeitAbluft As Double       '(m/s) Flow velocity
  Public Property DruckverlustAbluftBetriebszustand As Double   '(Pa) pressure difference
  Public Property DruckverlustAbluftStandardDichte As Double    '(Pa)
  ''' <summary>
  ''' A single value for the whole unit, not split into supply and extract sides.
  ''' </summary>
  Public Property Gewicht As Double                             '(kg)
  ''' <summary>
  ''' Remains Nothing until assigned, because no constructor initialises it.
  ''' </summary>
  Public Property Message As String 'Output by Klingenburg-Dll giving error-code and -text

  ''' <summary>
  ''' Builds one line per property, each with four leading spaces and a "Name= value" form. Doubles
  ''' are formatted with the current thread culture, so the decimal separator depends on it: 1.5
  ''' prints as "1,5" under a German culture. The order of the output comes only from the sequence
  ''' of AppendLine calls, not from the order in which the properties are declared.
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim sb = New System.Text.StringBuilder()
    sb.AppendLine(String.Format("    BetriebsvolumenZuluftEintritt= {0}", BetriebsvolumenZuluftEintritt))
    sb.AppendLine(String.Format("    AbsoluteFeuchteZuluftEintritt= {0}", AbsoluteFeuchteZuluftEintritt))
    sb.AppendLine(String.Format("    BetriebsvolumenZuluftAustritt= {0}", BetriebsvolumenZuluftAustritt))
    sb.AppendLine(String.Format("    TemperaturZuluftAustritt= {0}", TemperaturZuluftAustritt))
    sb.AppendLine(String.Format("    RelativeFeuchteZuluftAustritt= {0}", RelativeFeuchteZuluftAustritt))
    sb.AppendLine(String.Format("    AbsoluteFeuchteZuluftAustritt= {0}", AbsoluteFeuchteZuluftAustritt))
    sb.AppendLine(String.Format("    AustauschgradTrockenZuluft= {0}", AustauschgradTrockenZuluft))
    sb.AppendLine(String.Format("    AustauschgradKondensationZuluft= {0}", AustauschgradKondensationZuluft))
    ' These labels spell the umlauts (Wärme, Anström) while the property names use ae/oe. A text
    ' search for the property name will not find these lines in the output.
    sb.AppendLine(String.Format("    WärmeleistungTrockenZuluft= {0}", WaermeleistungTrockenZuluft))
    sb.AppendLine(String.Format("    WärmeleistungKondensationZuluft= {0}", WaermeleistungKondensationZuluft))
    sb.AppendLine(String.Format("    KondensatmengeZuluftseite= {0}", KondensatmengeZuluftseite))
    sb.AppendLine(String.Format("    AnströmgeschwindigkeitZuluft= {0}", AnstroemgeschwindigkeitZuluft))
    sb.AppendLine(String.Format("    DruckverlustZuluftBetriebszustand= {0}", DruckverlustZuluftBetriebszustand))
    sb.AppendLine(String.Format("    DruckverlustZuluftStandardDichte= {0}", DruckverlustZuluftStandardDichte))
    ' In the extract block, humidity is printed before volume, the reverse of the supply block
    ' above. Anything that parses this text by position must allow for that.
    sb.AppendLine(String.Format("    AbsoluteFeuchteAbluftEintritt= {0}", AbsoluteFeuchteAbluftEintritt))
    sb.AppendLine(String.Format("    BetriebsvolumenAbluftEintritt= {0}", BetriebsvolumenAbluftEintritt))
    sb.AppendLine(String.Format("    BetriebsvolumenAbluftAustritt= {0}", BetriebsvolumenAbluftAustritt))
    sb.AppendLine(String.Format("    TemperaturAbluftAustritt= {0}", TemperaturAbluftAustritt))
    sb.AppendLine(String.Format("    RelativeFeuchteAbluftAustritt= {0}", RelativeFeuchteAbluftAustritt))
    sb.AppendLine(String.Format("    AbsoluteFeuchteAbluftAustritt= {0}", AbsoluteFeuchteAbluftAustritt))
    sb.AppendLine(String.Format("    AustauschgradTrockenAbluft= {0}", AustauschgradTrockenAbluft))
    sb.AppendLine(String.Format("    AustauschgradKondensationAbluft= {0}", AustauschgradKondensationAbluft))
    sb.AppendLine(String.Format("    WärmeleistungTrockenAbluft= {0}", WaermeleistungTrockenAbluft))
    sb.AppendLine(String.Format("    WärmeleistungKondensationAbluft= {0}", WaermeleistungKondensationAbluft))
    sb.AppendLine(String.Format("    KondensatmengeAbluftseite= {0}", KondensatmengeAbluftseite))
    sb.AppendLine(String.Format("    AnströmgeschwindigkeitAbluft= {0}", AnstroemgeschwindigkeitAbluft))
    sb.AppendLine(String.Format("    DruckverlustAbluftBetriebszustand= {0}", DruckverlustAbluftBetriebszustand))
    sb.AppendLine(String.Format("    DruckverlustAbluftStandardDichte= {0}", DruckverlustAbluftStandardDichte))
    sb.AppendLine(String.Format("    Gewicht= {0}", Gewicht))
    ' If Message is Nothing, String.Format puts an empty string there, so the line ends right
    ' after "Message= ".
    sb.AppendLine(String.Format("    Message= {0}", Message))
    Return sb.ToString
  End Function
End Class
