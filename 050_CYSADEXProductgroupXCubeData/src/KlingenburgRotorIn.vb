''' <summary>
''' Collects the inputs for a rotary-wheel calculation. The supply and extract air data and the air
''' pressure come from a HeatRecoveryIn, and the wheel-specific settings come as separate arguments.
''' The constructor is the only place where all the properties are filled. ToString prints the
''' scalar settings under German labels, then the two air-data blocks, each after a marker line.
''' </summary>
Public Class KlingenburgRotorIn
  Public Property SupplyAirData As InputData
  Public Property ExtractAirData As InputData
  Public Property AirPressure As Double
  Public Property WheelDiameter As Double
  Public Property StorageType As Integer
  Public Property FoilThickness As Double
  Public Property ShaftHeight As Double
  Public Property Season As Season
  ''' <summary>
  ''' The parameter order differs from the assignment order, and the wheel diameter comes last. A
  ''' Nothing heatrecoveryinput fails on the first line with a NullReferenceException.
  ''' </summary>
  Public Sub New(ByVal heatrecoveryinput As HeatRecoveryIn, ByVal seasonValue As Season, ByVal storageTypeValue As Integer, ByVal foilThicknessValue As Double, ByVal shaftHeightValue As Double, ByVal wheelDiameterValue As Double)
    Me.SupplyAirData = New InputData(heatrecoveryinput.SupplyAirData)
    Me.ExtractAirData = New InputData(heatrecoveryinput.ExtractAirData)
    Me.AirPressure = heatrecoveryinput.AirPressure
    Me.StorageType = storageTypeValue
    Me.FoilThickness = foilThicknessValue
    Me.ShaftHeight = shaftHeightValue
    Me.Season = seasonValue
    Me.WheelDiameter = wheelDiameterValue
  End Sub
  Public Overrides Function ToString() As String
    Dim sb = New System.Text.StringBuilder()
    sb.AppendLine(String.Format("    AirPressure= {0}", AirPressure))
    sb.AppendLine(String.Format("    Raddurchmesser= {0}", WheelDiameter))
    ' StorageType is an Integer code, printed as is under the label Speichermasse.
    sb.AppendLine(String.Format("    Speichermasse= {0}", StorageType))
    sb.AppendLine(String.Format("    Foliendicke= {0}", FoilThickness))
    sb.AppendLine(String.Format("    Wellenhöhe= {0}", ShaftHeight))
    sb.AppendLine(String.Format("    Saison= {0}", Me.Season))
    sb.AppendLine("    --SupplyAirData--")
    sb.AppendLine(String.Format("    {0}", SupplyAirData.ToString()))
    sb.AppendLine("    --ExtractAirData--")
    sb.AppendLine(String.Format("    {0}", ExtractAirData.ToString()))
    Return sb.ToString
  End Function
End Class
