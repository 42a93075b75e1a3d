' Holds the results of one coil calculation for later reading or display. The constructor gives
' most numeric results NaN, so a value the calculation never sets stays NaN rather than passing
' for a real zero. The two air pressure drops are the exception and start at 0. Text fields start
' empty, the warning list starts empty, and the failure flag starts false. ToString writes only a
' subset of the results, one "name = value" line each.
Imports CYSADEX.Core.ProductData

Public Class CoilOut
	Public Property AirOutTemperature() As Double
	Public Property AirOutHumidity() As Double
	Public Property AirPressureDrop() As Double
	Public Property AirPressureDropDry() As Double
	Public Property Power() As Double
	Public Property Voltage() As String
	Public Property Current() As String
	Public Property HeatingTemperatureMax() As Double
	Public Property CoolingTemperatureMin() As Double
	Public Property AirVelocity() As Double
	Public Property Capacity() As Double
	Public Property LiquidOutTemperature() As Double
	Public Property LiquidVelocity() As Double
	Public Property LiquidPressureDrop() As Double
	Public Property LiquidVolumeFlow() As Double
	Public Property NumberOfRows() As Double
	Public Property FinPitch() As Double
	Public Property AirInletTemp() As Double
	Public Property AirInletHumidity() As Double
	Public Property WarningMessage() As List(Of IProductDataWarnings)
	Public Property CalculationFailed() As Boolean
	Public Property ElectricHeaterAirVelocity() As Double

	''' <summary>
	''' Constructor for CoilOut
	''' </summary>
	Public Sub New()
		AirOutHumidity = Double.NaN
		AirOutTemperature = Double.NaN
		' Because the air pressure drops start at 0 and not NaN, adding them to other drops gives
		' a number even when the coil never set them.
		AirPressureDrop = 0
		AirPressureDropDry = 0
		Power = Double.NaN
		Voltage = String.Empty
		Current = String.Empty
		HeatingTemperatureMax = Double.NaN
		CoolingTemperatureMin = Double.NaN
		AirVelocity = Double.NaN
		Capacity = Double.NaN
		LiquidOutTemperature = Double.NaN
		LiquidVelocity = Double.NaN
		LiquidPressureDrop = Double.NaN
		' LiquidVolumeFlow and FinPitch get no value here, so they keep the Double default of 0
		' and not NaN.
		NumberOfRows = Double.NaN
		AirInletTemp = Double.NaN
		AirInletHumidity = Double.NaN
		ElectricHeaterAirVelocity = Double.NaN
		' The list exists from the start, so warnings can be added without first checking for
		' Nothing.
		WarningMessage = New List(Of IProductDataWarnings)
		CalculationFailed = False
	End Sub

	''' <summary>
	''' Grabs the results for some important parameters in the CoilOut object.
	''' </summary>
	''' <returns> All info as a string. </returns>
	Public Overrides Function ToString() As String
		' NaN results print as the current culture's NaN text, and numbers use its decimal
		' separator.
		Dim strb As New System.Text.StringBuilder

		strb.AppendLine(String.Format("    AirOutTemperature = {0}", AirOutTemperature))
		strb.AppendLine(String.Format("    AirOutHumidity = {0}", AirOutHumidity))
		strb.AppendLine(String.Format("    AirPressureDrop = {0}", AirPressureDrop))
		strb.AppendLine(String.Format("    AirPressureDropDry = {0}", AirPressureDropDry))
		strb.AppendLine(String.Format("    Power = {0}", Power))
		strb.AppendLine(String.Format("    Voltage = {0}", Voltage))
		strb.AppendLine(String.Format("    Current = {0}", Current))
		strb.AppendLine(String.Format("    Highest heating temperature  = {0}", HeatingTemperatureMax))
		strb.AppendLine(String.Format("    Lowest cool temperature  = {0}", CoolingTemperatureMin))
		strb.AppendLine(String.Format("    Electric heater air velocity  = {0}", ElectricHeaterAirVelocity))
		Return strb.ToString

	End Function
End Class
