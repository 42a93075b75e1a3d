''' <summary>
''' Holds the six numeric inputs of a calculation: volume flow, external pressure drop, and a
''' temperature and relative humidity for both a winter and a summer case. The values can be set
''' through the properties or passed all at once to the six-argument constructor in that order:
''' flow, pressure drop, winter temperature, winter humidity, summer temperature, summer humidity.
''' They can also be copied field by field from another instance, which must not be Nothing.
''' ToString writes one indented "name= value" line per field in the same order, with the flow
''' labelled Volumenstrom.
''' </summary>
Public Class InputData
	Public Property Volumeflow As Double
	Public Property ExternalPressureDrop As Double

	Public Property TemperatureWinter As Double
	Public Property RelativeHumidityWinter As Double

	Public Property TemperatureSummer As Double
	Public Property RelativeHumiditySummer As Double

	Public Sub New()
	End Sub

	Public Sub New(volumeflow As Double, externalPressureDrop As Double, temperatureWinter As Double, relativeHumidityWinter As Double, temperatureSummer As Double, relativeHumiditySummer As Double)
		Me.Volumeflow = volumeflow
		Me.ExternalPressureDrop = externalPressureDrop
		Me.TemperatureWinter = temperatureWinter
		Me.RelativeHumidityWinter = relativeHumidityWinter
		Me.TemperatureSummer = temperatureSummer
		Me.RelativeHumiditySummer = relativeHumiditySummer
	End Sub

	Public Sub New(inputdata As InputData)
		Me.Volumeflow = inputdata.Volumeflow
		Me.ExternalPressureDrop = inputdata.ExternalPressureDrop
		Me.TemperatureWinter = inputdata.TemperatureWinter
		Me.RelativeHumidityWinter = inputdata.RelativeHumidityWinter
		Me.TemperatureSummer = inputdata.TemperatureSummer
		Me.RelativeHumiditySummer = inputdata.RelativeHumiditySummer
	End Sub

	Public Overrides Function ToString() As String
		Dim strb As System.Text.StringBuilder = New System.Text.StringBuilder()
		strb.AppendLine(String.Format("     Volumenstrom= {0}", Volumeflow))
		strb.AppendLine(String.Format("     ExternalPressureDrop= {0}", ExternalPressureDrop))
		strb.AppendLine(String.Format("     TemperatureWinter= {0}", TemperatureWinter))
		strb.AppendLine(String.Format("     RelativeHumidityWinter= {0}", RelativeHumidityWinter))
		strb.AppendLine(String.Format("     TemperatureSummer= {0}", TemperatureSummer))
		strb.AppendLine(String.Format("     RelativeHumiditySummer= {0}", RelativeHumiditySummer))

		Return strb.ToString()
	End Function
End Class
