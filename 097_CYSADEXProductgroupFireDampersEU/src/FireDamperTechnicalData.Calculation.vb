Imports CYSADEX.Data.Models

''' <summary>
''' The values that every damper kind fills in its constructor and reads in its calculations: the
''' coefficient row of the series, the inflow and free areas in m², the blade and stop profile
''' dimensions in m and the coefficients of the series.
''' </summary>
Partial Public MustInherit Class FireDamperTechnicalData

    Protected CalcData As FireDampers_DataLegacy
    Protected _context As TechnicalContext

    Protected A_anstroem As Double
    Protected A_Frei As Double
    Protected A_KlappenBlatt As Double
    Protected H_Klappenblatt As Double
    Protected H_Anschlagprofil As Double
    Protected vFree As Double
    Protected Zeta As Double
    Protected DLwges As Double
    Protected SRAWeight As Double

    Protected K1 As Double
    Protected K2 As Double
    Protected K3 As Double
    Protected K4 As Double
    Protected K5 As Double
    Protected K6 As Double
    Protected K7 As Double

    Protected MustOverride ReadOnly Property HasCalcData As Boolean Implements IFireDamperTechnicalData.HasCalcData

    Protected MustOverride ReadOnly Property HasSmokeDetector As Boolean

    Protected MustOverride ReadOnly Property Serie As String

    Private ReadOnly Property SerieOfDamper As String Implements IFireDamperTechnicalData.Serie
        Get
            Return Serie
        End Get
    End Property

End Class
