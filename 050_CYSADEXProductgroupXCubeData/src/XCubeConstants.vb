''' <summary>
''' Holds shared read-only values for the XCube calculations: air density, an external pressure
''' limit in Pa and air pressure in hPa, three integer settings for the rotor calculation, normed
''' supply and extract temperatures and humidities, and values for SFP and endpoint pressure loss.
''' </summary>
Public Class XCubeConstants
    Public Shared ReadOnly AirDensity As Double = 1.2
    Public Shared ReadOnly MaxExternalPressureLost As Double = 700 '[Pa]
    Public Shared ReadOnly AirPressure As Double = 1013 '[hPa|mbar]

    'Klingenburg (KL) and Coriolis 
    Public Shared ReadOnly KlingenburgStorageType As Integer = 1

    Public Shared ReadOnly KlingenburgShaftHeight As Integer = 16 'Irgendein Hallenfaktor zur Berechnung des Wirkungsgrad am Rotor

    Public Shared ReadOnly KlingenburgFoilThickness As Integer = 5

    Public Shared ReadOnly NormedRelativeHumiditySupply As Double = 0
    Public Shared ReadOnly NormedRelativeHumidityExtract As Double = 0
    Public Shared ReadOnly NormedTemperatureSupply As Double = 5
    Public Shared ReadOnly NormedTemperatureExtract As Double = 25

    Public Shared ReadOnly SfpAddOnValue As Double = 300
    Public Shared ReadOnly PressureLostAtEndpoint As Double = 200
End Class
