''' <summary>
''' Holds the input for one X-Cube calculation: supply and extract air streams, heat recovery type,
''' heater/cooler and chiller choice, coil inputs, pre-heater, unit type, filter class and device
''' division. The parameterless constructor creates fresh objects for both air streams, both coils,
''' the pre-heater and the unit type, and sets PwwAirPressureDrop to NaN, FilterClass to F7 and
''' DeviceDivision to P1. The long constructor builds the two InputData records from twelve scalars
''' and stores the given coils and pre-heater. It does not set XcubeType, PwwAirPressureDrop,
''' FilterClass or DeviceDivision, which keep their type defaults instead of NaN, F7 and P1.
''' </summary>
Public Class XCubeInput

    Public Sub New()
        Me.SupplyAirData = New InputData
        Me.ExtractAirData = New InputData
        Me.PwwInHeater = New CoilIn
        Me.PwwInCooler = New CoilIn
        Me.PreHeater = New XCubePreHeaterData
        Me.XcubeType = New XCubeType
        Me.PwwAirPressureDrop = Double.NaN
        Me.FilterClass = FilterClassEnum.F7
        Me.DeviceDivision = DeviceDivisionEnums.P1
    End Sub

    Public Sub New(
        supplyAirVolumeflow As Double,
        supplyAirExternalPressureDrop As Double,
        supplyAirTemperatureWinter As Double,
        supplyAirRelativeHumidityWinter As Double,
        supplyAirTemperatureSummer As Double,
        supplyAirRelativeHumiditySummer As Double,
        extractAirVolumeflow As Double,
        extractAirExternalPressureDrop As Double,
        extractAirTemperatureWinter As Double,
        extractAirRelativeHumidityWinter As Double,
        extractAirTemperatureSummer As Double,
        extractAirRelativeHumiditySummer As Double,
        kindOfHeatRecovery As KindOfHeatRecovery,
        kindOfHeaterOrCooler As KindOfCoil,
        chillerSelection As ChillerSelection,
        pwwInHeater As CoilIn,
        pwwInCooler As CoilIn,
        preHeater As XCubePreHeaterData
    )
        Dim supplyAir As New InputData With {
            .Volumeflow = supplyAirVolumeflow,
            .ExternalPressureDrop = supplyAirExternalPressureDrop,
            .TemperatureWinter = supplyAirTemperatureWinter,
            .RelativeHumidityWinter = supplyAirRelativeHumidityWinter,
            .TemperatureSummer = supplyAirTemperatureSummer,
            .RelativeHumiditySummer = supplyAirRelativeHumiditySummer
        }

        Dim extractAir As New InputData With {
            .Volumeflow = extractAirVolumeflow,
            .ExternalPressureDrop = extractAirExternalPressureDrop,
            .TemperatureWinter = extractAirTemperatureWinter,
            .RelativeHumidityWinter = extractAirRelativeHumidityWinter,
            .TemperatureSummer = extractAirTemperatureSummer,
            .RelativeHumiditySummer = extractAirRelativeHumiditySummer
        }

        Me.SupplyAirData = supplyAir
        Me.ExtractAirData = extractAir
        Me.KindOfHeatRecovery = kindOfHeatRecovery
        Me.KindOfHeaterOrCooler = kindOfHeaterOrCooler
        Me.ChillerSelection = chillerSelection
        Me.PwwInHeater = pwwInHeater
        Me.PwwInCooler = pwwInCooler
        Me.PreHeater = preHeater
    End Sub


    Public Property KindOfHeatRecovery As KindOfHeatRecovery
    Public Property SupplyAirData As InputData
    Public Property ExtractAirData As InputData
    Public Property KindOfHeaterOrCooler As KindOfCoil
    Public Property ChillerSelection As ChillerSelection
    Public Property PwwInHeater As CoilIn
    Public Property PwwInCooler As CoilIn
    Public Property PreHeater As XCubePreHeaterData
    Public Property XcubeType As XCubeType
    Public Property PwwAirPressureDrop As Double
    Public Property FilterClass As FilterClassEnum
    Public Property DeviceDivision As DeviceDivisionEnums
End Class
