' Holds the outcome of one fan calculation as a flat set of public fields and renders it as text.
' GetFanReply builds an instance from a ResultFan by copying and converting values from its
' CalculationData. It also picks sixteen band levels, eight each from the inlet and outlet
' weighted spectra, by their frequency. ToString then writes every field in declaration order,
' whether GetFanReply set it or not. The class keeps no shared state, so each call works only on
' its own arguments or instance.
Imports System.Text

''' <summary>
''' The LW5 fields hold the inlet spectrum and the LW6 fields the outlet spectrum, as GetFanReply
''' fills them.
''' </summary>
Public Class FanResult
    ''' <summary>
    ''' Copied from the nArticleNo argument rather than taken from the calculation result.
    ''' </summary>
    Public ArticleNo As Integer
    Public TYPE As String
    ''' <summary>
    ''' These three sizes stay 0 after GetFanReply and print as 0 in ToString.
    ''' </summary>
    Public INSTALLATION_HEIGHT_MM As Integer
    Public INSTALLATION_LENGTH_MM As Integer
    Public INSTALLATION_WIDTH_MM As Integer
    ''' <summary>
    ''' Filled from CalculationData.TotalPressure after all the band lookups.
    ''' </summary>
    Public totalPressureIncrease As Double
    Public totalEfficiency As Double
    ''' <summary>
    ''' GetFanReply fills this from StaticEfficiency.
    ''' </summary>
    Public motorEfficiency As Double
    ''' <summary>
    ''' LWA comes from SoundPressure, LWA5 from SoundPowerInlet and LWA6 from SoundPowerOutlet.
    ''' </summary>
    Public LWA As Double
    Public LWA5 As Double
    Public LWA6 As Double
    ''' <summary>
    ''' The suffix is the X value matched in the spectrum, so LW5_250 holds Y of the first inlet
    ''' point with X = 250.
    ''' </summary>
    Public LW5_63 As Double
    Public LW5_125 As Double
    Public LW5_250 As Double
    Public LW5_500 As Double
    Public LW5_1000 As Double
    Public LW5_2000 As Double
    Public LW5_4000 As Double
    Public LW5_8000 As Double
    Public LW6_63 As Double
    Public LW6_125 As Double
    Public LW6_250 As Double
    Public LW6_500 As Double
    Public LW6_1000 As Double
    Public LW6_2000 As Double
    Public LW6_4000 As Double
    Public LW6_8000 As Double
    Public controlVoltage As String
    ''' <summary>
    ''' RotationSpeed as delivered, in 1/min; it is also the divisor in the motorTorque formula.
    ''' </summary>
    Public fanSpeed As Double
    Public shaftPower As Double
    Public electricCurrent As Double
    Public motorTorque As Double

    ''' <summary>
    ''' resultFan, its CalculationData and both weighted spectra are read without checks, so any of
    ''' them being Nothing throws before a result is returned. Worked example: InputPower 1500 at
    ''' RotationSpeed 3000 gives shaftPower 1.5 and motorTorque 1500 * 30 / (π * 3000) ≈ 4.77,
    ''' because the torque uses the undivided InputPower. A RotationSpeed of 0 makes the torque a
    ''' floating-point infinity, or NaN when InputPower is also 0.
    ''' </summary>
    Public Shared Function GetFanReply(nArticleNo As Integer, resultFan As ResultFan) As FanResult
        ' TYPE, the INSTALLATION_* sizes and controlVoltage are never set here and keep their
        ' defaults. InputPower is divided by 1000, so 1500 becomes 1.5. motorTorque is InputPower
        ' over the angular speed of RotationSpeed (1/min), in N·m.
        Dim reply As FanResult = New FanResult() With {
                .ArticleNo = nArticleNo,
                .fanSpeed = resultFan.CalculationData.RotationSpeed,
                .shaftPower = resultFan.CalculationData.InputPower / 1000,
                .electricCurrent = resultFan.CalculationData.Current,
                .totalEfficiency = resultFan.CalculationData.TotalEfficiency,
                .motorTorque = resultFan.CalculationData.InputPower * 30 / (Math.PI * resultFan.CalculationData.RotationSpeed),
                .motorEfficiency = resultFan.CalculationData.StaticEfficiency,
                .LWA = resultFan.CalculationData.SoundPressure,
                .LWA5 = resultFan.CalculationData.SoundPowerInlet,
                .LWA6 = resultFan.CalculationData.SoundPowerOutlet
    }
        ' Each band takes the first point whose X equals the band frequency exactly, and any later
        ' duplicates are ignored. When no point matches, FirstOrDefault yields the default of the
        ' element type, and reading Y then fails if that default is Nothing.
        reply.LW5_63 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 63).FirstOrDefault().Y
        ' If the spectrum's element type is a structure, a missing band does not fail but reads
        ' the Y of a default point. Each line starts enumerating the spectrum afresh, so the
        ' sequence is walked once per band.
        reply.LW5_125 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 125).FirstOrDefault().Y
        reply.LW5_250 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 250).FirstOrDefault().Y
        reply.LW5_500 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 500).FirstOrDefault().Y
        reply.LW5_1000 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 1000).FirstOrDefault().Y
        reply.LW5_2000 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 2000).FirstOrDefault().Y
        reply.LW5_4000 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 4000).FirstOrDefault().Y
        reply.LW5_8000 = resultFan.CalculationData.WeightedSpectrumInlet.Where(Function(x) x.X = 8000).FirstOrDefault().Y
        ' These lines use the outlet spectrum, while the LW5 lines above use the inlet spectrum.
        reply.LW6_63 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 63).FirstOrDefault().Y
        reply.LW6_125 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 125).FirstOrDefault().Y
        reply.LW6_250 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 250).FirstOrDefault().Y
        reply.LW6_500 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 500).FirstOrDefault().Y
        reply.LW6_1000 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 1000).FirstOrDefault().Y
        reply.LW6_2000 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 2000).FirstOrDefault().Y
        reply.LW6_4000 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 4000).FirstOrDefault().Y
        reply.LW6_8000 = resultFan.CalculationData.WeightedSpectrumOutlet.Where(Function(x) x.X = 8000).FirstOrDefault().Y
        reply.totalPressureIncrease = resultFan.CalculationData.TotalPressure
        Return reply
    End Function
    ''' <summary>
    ''' Writes one line per field. Numbers are formatted with the current culture, unlike the
    ''' invariant request string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim builder As StringBuilder = New StringBuilder
        ' Each field gets its own line, indented two spaces, in declaration order; AppendLine also
        ' leaves a newline after the last line.
        builder.AppendLine(String.Format("  ArticleNo: {0}", ArticleNo))
        ' After GetFanReply, TYPE is Nothing, and String.Format renders a Nothing argument as an
        ' empty string, so this line ends at the colon.
        builder.AppendLine(String.Format("  TYPE: {0}", TYPE))
        builder.AppendLine(String.Format("  INSTALLATION_HEIGHT_MM: {0}", INSTALLATION_HEIGHT_MM))
        builder.AppendLine(String.Format("  INSTALLATION_LENGTH_MM: {0}", INSTALLATION_LENGTH_MM))
        builder.AppendLine(String.Format("  INSTALLATION_WIDTH_MM: {0}", INSTALLATION_WIDTH_MM))
        builder.AppendLine(String.Format("  totalPressureIncrease: {0}", totalPressureIncrease))
        builder.AppendLine(String.Format("  totalEfficiency: {0}", totalEfficiency))
        builder.AppendLine(String.Format("  motorEfficiency: {0}", motorEfficiency))
        builder.AppendLine(String.Format("  LWA: {0}", LWA))
        builder.AppendLine(String.Format("  LWA5: {0}", LWA5))
        builder.AppendLine(String.Format("  LWA6: {0}", LWA6))
        builder.AppendLine(String.Format("  LW5_63: {0}", LW5_63))
        builder.AppendLine(String.Format("  LW5_125: {0}", LW5_125))
        builder.AppendLine(String.Format("  LW5_250: {0}", LW5_250))
        builder.AppendLine(String.Format("  LW5_500: {0}", LW5_500))
        builder.AppendLine(String.Format("  LW5_1000: {0}", LW5_1000))
        builder.AppendLine(String.Format("  LW5_2000: {0}", LW5_2000))
        builder.AppendLine(String.Format("  LW5_4000: {0}", LW5_4000))
        builder.AppendLine(String.Format("  LW5_8000: {0}", LW5_8000))
        builder.AppendLine(String.Format("  LW6_63: {0}", LW6_63))
        builder.AppendLine(String.Format("  LW6_125: {0}", LW6_125))
        builder.AppendLine(String.Format("  LW6_250: {0}", LW6_250))
        builder.AppendLine(String.Format("  LW6_500: {0}", LW6_500))
        builder.AppendLine(String.Format("  LW6_1000: {0}", LW6_1000))
        builder.AppendLine(String.Format("  LW6_2000: {0}", LW6_2000))
        builder.AppendLine(String.Format("  LW6_4000: {0}", LW6_4000))
        builder.AppendLine(String.Format("  LW6_8000: {0}", LW6_8000))
        ' Like TYPE, this prints empty unless a caller sets it after GetFanReply.
        builder.AppendLine(String.Format("  controlVoltage: {0}", controlVoltage))
        builder.AppendLine(String.Format("  fanSpeed: {0}", fanSpeed))
        builder.AppendLine(String.Format("  shaftPower: {0}", shaftPower))
        builder.AppendLine(String.Format("  electricCurrent: {0}", electricCurrent))
        ' A zero fanSpeed from GetFanReply shows up here as the current culture's text for
        ' infinity or NaN.
        builder.AppendLine(String.Format("  motorTorque: {0}", motorTorque))
        Return builder.ToString()
    End Function
End Class
