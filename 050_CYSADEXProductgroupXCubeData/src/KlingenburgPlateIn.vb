' Holds the input for one heat-recovery calculation: each air stream wrapped in InputData, the air
' pressure taken from a HeatRecoveryIn, and season, GSType and package width passed alongside.
' ToString renders all of it as indented trace lines, nesting each stream's own ToString under its
' header.
Imports System.Text

Public Class KlingenburgPlateIn

    Property SupplyAirData As InputData

    Property ExtractAirData As InputData

    Public Property AirPressure As Double

    Public Property GSType As Double

    Public Property Paketwidth As Double

    Public Property Season As Season

    ''' <summary>
    ''' Reads SupplyAirData, ExtractAirData and AirPressure from heatrecoveryinput at once, so
    ''' passing Nothing throws here; the other three values are stored as given.
    ''' </summary>
    Public Sub New(heatrecoveryinput As HeatRecoveryIn, ByVal season As Season, ByVal gsType As Double, ByVal paketwidth As Double)
        Me.SupplyAirData = New InputData(heatrecoveryinput.SupplyAirData)
        Me.ExtractAirData = New InputData(heatrecoveryinput.ExtractAirData)
        Me.AirPressure = heatrecoveryinput.AirPressure
        Me.GSType = gsType
        Me.Paketwidth = paketwidth
        Me.Season = season
    End Sub


    Public Overrides Function ToString() As String

        Dim sb As New StringBuilder
        sb.AppendLine(String.Format("    AirPressure= {0}", Me.AirPressure))
        sb.AppendLine(String.Format("    GSType= {0}", Me.GSType))
        sb.AppendLine(String.Format("    Paketwidth= {0}", Me.Paketwidth))
        sb.AppendLine(String.Format("    Saison= {0}", Me.Season))
        sb.AppendLine(String.Format("    --SupplyAirData--"))
        sb.AppendLine(String.Format("    {0}", Me.SupplyAirData.ToString()))
        sb.AppendLine(String.Format("    --ExtractAirData--"))
        sb.AppendLine(String.Format("    {0}", Me.ExtractAirData.ToString()))

        Return sb.ToString
    End Function
End Class
