''' <summary>
''' Holds the input and output shapes of a heat-recovery calculation. HeatRecoveryIn builds new
''' InputData objects from the supply and extract air data of an XCubeIn and keeps the air pressure
''' beside them. HeatRecoveryOut gathers four HeatRecoveryOutSeason results (summer, winter, normed,
''' normed balanced) plus class, pressure-drop and efficiency values, and exposes the first season
''' message it finds. HeatRecoveryOutSeason maps either a KlingenburgRotorOut or a
''' KlingenburgPlateOut result onto one common set of properties, or copies another season, so later
''' code reads rotor and plate results the same way.
''' </summary>
Public Class HeatRecoveryIn
    Public Property SupplyAirData As InputData
    Public Property ExtractAirData As InputData

    Public Property AirPressure As Double

    ''' <summary>
    ''' xcubeinput must not be Nothing; each air side goes through its own new InputData built from
    ''' the matching XCubeIn property.
    ''' </summary>
    Public Sub New(xcubeinput As XCubeIn, airpressure As Double)
        SupplyAirData = New InputData(xcubeinput.SupplyAirData)
        ExtractAirData = New InputData(xcubeinput.ExtractAirData)
        Me.AirPressure = airpressure
    End Sub
End Class
Public Class HeatRecoveryOut
    Public Property Summer As HeatRecoveryOutSeason
    Public Property Winter As HeatRecoveryOutSeason
    Public Property Normed As HeatRecoveryOutSeason
    Public Property NormedBalanced As HeatRecoveryOutSeason
    Public Property HClass As HClass
    Public Property PressureDropNormedSupply As Double
    Public Property PressureDropNormedExtract As Double
    Public Property EnergyEfficiencyValue As Double

    ''' <summary>
    ''' Returns the first non-empty message in the fixed order Summer, Winter, Normed,
    ''' NormedBalanced, or String.Empty if none has one. Checking stops at the first hit, so a later
    ''' season may be Nothing only when an earlier one already carries a message; otherwise reading
    ''' it throws.
    ''' </summary>
    Public ReadOnly Property Message As String
        Get
            If (Not String.IsNullOrEmpty(Summer.Message)) Then
                Return Summer.Message
            ElseIf (Not String.IsNullOrEmpty(Winter.Message)) Then
                Return Winter.Message
            ElseIf (Not String.IsNullOrEmpty(Normed.Message)) Then
                Return Normed.Message
            ElseIf (Not String.IsNullOrEmpty(NormedBalanced.Message)) Then
                Return NormedBalanced.Message
            End If
            Return String.Empty
        End Get
    End Property
End Class
Public Class HeatRecoveryOutSeason
    Public Property BackRadiatedHeat As Double
    Public Property BackRadiatedHeatSupply As Double
    Public Property BackRadiatedHeatExtract As Double
    Public Property SupplyAirTemperature As Double
    Public Property SupplyAirRelativeHumidity As Double
    Public Property ExtractAirTemperature As Double
    Public Property ExtractAirRelativeHumidity As Double
    Public Property SupplyAirTotalPower As Double
    Public Property SupplyAirCondense As Double
    Public Property SupplyPressureDropOperatingState As Double
    Public Property SupplyPressureDropStandardDensity As Double
    Public Property TypeKey As String
    Public Property Message As String

    '== Constructor ==
    ''' <summary>
    ''' HeatRecoveryOutSeason-Constructor (Klingenburg-Rotor)
    ''' </summary>
    ''' <param name="klingenburgout">DorsaTorclient-Objekt</param>
    Public Sub New(klingenburgout As KlingenburgRotorOut)
        ' BackRadiatedHeat and BackRadiatedHeatSupply both take RueckwaermzahlZuluft, so for a
        ' rotor result the two hold the same number.
        BackRadiatedHeat = klingenburgout.RueckwaermzahlZuluft
        SupplyAirTemperature = klingenburgout.TemperaturZuluftAustritt
        SupplyAirRelativeHumidity = klingenburgout.RelativeFeuchteZuluftAustritt
        ExtractAirTemperature = klingenburgout.TemperaturAbluftAustritt
        ExtractAirRelativeHumidity = klingenburgout.RelativeFeuchteAbluftAustritt
        SupplyAirTotalPower = klingenburgout.WaermeleistungGesamtZuluft
        ' Condensate from both sides is added into one value: 0.4 on one side and 0.1 on the other
        ' give 0.5.
        SupplyAirCondense = klingenburgout.KondensatmengeAufDerZuluftseite + klingenburgout.KondensatmengeAufDerAbluftseite
        ' No standard-density pressure drop is read here, so SupplyPressureDropStandardDensity
        ' stays 0 for rotor results.
        SupplyPressureDropOperatingState = klingenburgout.DruckverlustZuluftBetriebszustand

        BackRadiatedHeatSupply = klingenburgout.RueckwaermzahlZuluft
        BackRadiatedHeatExtract = klingenburgout.RueckwaermzahlAbluft
        TypeKey = klingenburgout.TypeKey
        Message = klingenburgout.Message
    End Sub

    ''' <summary>
    ''' HeatRecoveryOutSeason-Constructor (Klingenburg-Plateheatexchanger)
    ''' </summary>
    ''' <param name="klingenburgout">DorsaTorclient-Objekt</param>
    Public Sub New(klingenburgout As KlingenburgPlateOut)
        ' BackRadiatedHeat and BackRadiatedHeatSupply both come from AustauschgradTrockenZuluft,
        ' matching how the rotor constructor fills the pair.
        BackRadiatedHeat = klingenburgout.AustauschgradTrockenZuluft
        SupplyAirTemperature = klingenburgout.TemperaturZuluftAustritt
        SupplyAirRelativeHumidity = klingenburgout.RelativeFeuchteZuluftAustritt
        ExtractAirTemperature = klingenburgout.TemperaturAbluftAustritt
        ExtractAirRelativeHumidity = klingenburgout.RelativeFeuchteAbluftAustritt
        SupplyAirTotalPower = klingenburgout.WaermeleistungTrockenZuluft
        SupplyAirCondense = klingenburgout.KondensatmengeZuluftseite + klingenburgout.KondensatmengeAbluftseite
        SupplyPressureDropOperatingState = klingenburgout.DruckverlustZuluftBetriebszustand
        SupplyPressureDropStandardDensity = klingenburgout.DruckverlustZuluftStandardDichte

        BackRadiatedHeatSupply = klingenburgout.AustauschgradTrockenZuluft
        BackRadiatedHeatExtract = klingenburgout.AustauschgradTrockenAbluft
        ' TypeKey is not assigned for plate results, so it stays Nothing and readers of TypeKey
        ' must allow for that.
        Message = klingenburgout.Message
    End Sub

    ''' <summary>
    ''' Copies each of the thirteen properties from another season, so changing the new object
    ''' leaves the source untouched; the source must not be Nothing.
    ''' </summary>
    Public Sub New(heatrecoveryoutseason As HeatRecoveryOutSeason)
        BackRadiatedHeat = heatrecoveryoutseason.BackRadiatedHeat
        SupplyAirTemperature = heatrecoveryoutseason.SupplyAirTemperature
        SupplyAirRelativeHumidity = heatrecoveryoutseason.SupplyAirRelativeHumidity
        ExtractAirTemperature = heatrecoveryoutseason.ExtractAirTemperature
        ExtractAirRelativeHumidity = heatrecoveryoutseason.ExtractAirRelativeHumidity
        SupplyAirTotalPower = heatrecoveryoutseason.SupplyAirTotalPower
        SupplyAirCondense = heatrecoveryoutseason.SupplyAirCondense
        SupplyPressureDropOperatingState = heatrecoveryoutseason.SupplyPressureDropOperatingState
        SupplyPressureDropStandardDensity = heatrecoveryoutseason.SupplyPressureDropStandardDensity

        BackRadiatedHeatSupply = heatrecoveryoutseason.BackRadiatedHeatSupply
        BackRadiatedHeatExtract = heatrecoveryoutseason.BackRadiatedHeatExtract
        TypeKey = heatrecoveryoutseason.TypeKey
        Message = heatrecoveryoutseason.Message
    End Sub

    ''' <summary>
    ''' Builds a multi-line text with one four-space-indented "label: value" line per entry;
    ''' interpolation formats numbers with the current culture, so decimal separators depend on the
    ''' machine's locale.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb = New System.Text.StringBuilder

        sb.AppendLine($"    BackRadiatedHeat: {BackRadiatedHeat}")
        sb.AppendLine($"    BackRadiatedHeatSupply: {BackRadiatedHeatSupply}")
        sb.AppendLine($"    BackRadiatedHeatExtract: {BackRadiatedHeatExtract}")
        sb.AppendLine($"    SupplyAirTemperature: {SupplyAirTemperature}")
        sb.AppendLine($"    SupplyAirRelativeHumidity: {SupplyAirRelativeHumidity}")
        sb.AppendLine($"    SupplyPressureDropOperatingState: {SupplyPressureDropOperatingState}")
        sb.AppendLine($"    ExtractAirTemperature: {ExtractAirTemperature}")
        sb.AppendLine($"    ExtractAirRelativeHumidity: {ExtractAirRelativeHumidity}")
        sb.AppendLine($"    SuppyAirTotalPower: {SupplyAirTotalPower}")
        sb.AppendLine($"    SupplyAirCondense: {SupplyAirCondense}")
        sb.AppendLine($"    ExtractPressureDrop: {SupplyPressureDropOperatingState}")
        sb.AppendLine($"    Message: {Message}")
        Return sb.ToString
    End Function
End Class
