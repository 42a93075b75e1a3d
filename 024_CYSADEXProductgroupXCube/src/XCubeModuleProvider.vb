' Supplies XCube modules and the default XCube data for a new position. Both module factories
' build a fresh XCubeModule and initialize it from the given data or order code. GetDataBySerie
' builds a new XCubeData tagged with the plug-in name and fills it with fixed defaults for flows,
' pressures, winter and summer air, coils, preheater and humidifier, while the option fields are
' read from the order code.
Imports System
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI

Public Class XCubeModuleProvider

    Inherits EmptyModuleProvider

    Public Sub New()
        ' This name is handed to every XCubeData created in CreateXCubeData.
        MyBase.PlugInName = "XCube"
    End Sub


    Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
        Dim module_ As XCubeModule = New XCubeModule()
        module_.Initialize(data)
        Return module_
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule
        Dim module_ As XCubeModule = New XCubeModule()
        module_.Initialize(orderCode)
        Return module_
    End Function

    Public Overrides Function GetDataBySerie(ByVal orderCode As ICode) As IProductData
        orderCode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
        Return CreateXCubeData(orderCode)
    End Function

    Private Function CreateXCubeData(ByVal orderCode As ICode) As IProductData
        Dim xcubeProductData As XCubeData = New XCubeData(orderCode, MyBase.PlugInName)

        ' inputs
        Dim inputData As XCubeInputData = xcubeProductData.XCubeInputData
        inputData.SupplyAirVolumeflow = 361 ' muss vor SupplyAirPressure gesetzt werden, da bei GlobalValue-Change sonst berechnet wird und Reset nicht funktioniert
        inputData.SupplyAirPressure = 250
        inputData.ExtractAirVolumeflow = 361 ' muss vor ExtractAirPressure gesetzt werden, da bei GlobalValue-Change sonst berechnet wird und Reset nicht funktioniert
        inputData.ExtractAirPressure = 250

        ' air properties
        Dim airDataWinter As XCubeAirPropertiesData = xcubeProductData.XCubeAirData.WinterAirProperties
        airDataWinter.SupplyAirTemperature = -12
        ' Copied after the winter supply temperature is set, so both start at -12; moving this
        ' above the assignment would copy the earlier value.
        xcubeProductData.XCubeAirData.EditWinterSupplyTemp = airDataWinter.SupplyAirTemperature

        airDataWinter.SupplyAirHumidity = 80
        airDataWinter.ExtractAirTemperature = 22
        airDataWinter.ExtractAirHumidity = 40
        Dim airDataSummer As XCubeAirPropertiesData = xcubeProductData.XCubeAirData.SummerAirProperties
        airDataSummer.SupplyAirTemperature = 32
        airDataSummer.SupplyAirHumidity = 40
        airDataSummer.ExtractAirTemperature = 26
        airDataSummer.ExtractAirHumidity = 50

        ' Options
        Dim optionsData As XCubeOptionsData = xcubeProductData.XCubeOptionsData
        ' Unlike the other defaults, the options depend on the order code, so two codes can yield
        ' different option values.
        optionsData.HeatRecoveryType = XCubeOrderCodeHelper.GetHeatRecoveryTypeByOrderCode(orderCode)
        optionsData.OperatingSide = XCubeOrderCodeHelper.GetOperatingSideByOrderCode(orderCode)
        optionsData.DeviceDivision = XCubeOrderCodeHelper.GetDeviceDivisionByOrderCode(orderCode)
        optionsData.FilterClass = XCubeOrderCodeHelper.GetFilterClassByOrderCode(orderCode)
        optionsData.Feet = XCubeOrderCodeHelper.GetFeetByOrderCode(orderCode)

        ' Heater
        Dim heaterData As XCubeCoilData = xcubeProductData.XCubeHeaterData
        ' Inlet temperature and humidity are Double.NaN rather than a number; only the outlet
        ' target and the medium values get numbers here.
        heaterData.DownstreamTemperatureIn = Double.NaN
        heaterData.DownstreamTemperatureOut = 24
        heaterData.DownstreamRelHumidityIn = Double.NaN
        heaterData.CalculatedWRGSelection = True
        heaterData.HeaterTypeSelection = KindOfCoil.PWW_Modul
        ' Medium runs from 55 in to 35 out, a drop of 20, with no glycol.
        heaterData.MediaTemperatureIn = 55
        heaterData.MediaTemperatureOut = 35
        heaterData.MediaGlycolpart = 0

        ' Preheater
        Dim preheaterData As XCubePreHeaterData = xcubeProductData.XCubePreHeaterData
        preheaterData.PreHeaterTypeSelection = KindOfHeatRegister.Water
        preheaterData.TemperatureOut = -6
        ' Preheater raises -12 to -6, and its -12 inlet matches the winter supply temperature set
        ' above.
        preheaterData.TemperatureIn = -12

        ' Cooler
        Dim coolerData As XCubeCoilData = xcubeProductData.XCubeChillerData
        coolerData.DownstreamTemperatureIn = Double.NaN
        coolerData.DownstreamTemperatureOut = 18
        coolerData.DownstreamRelHumidityIn = Double.NaN
        coolerData.CalculatedWRGSelection = True
        coolerData.ChillerTypeSelection = ChillerSelection.Water
        ' Cooling medium enters at 6 and leaves at 12, the reverse of the heater's falling medium
        ' temperatures.
        coolerData.MediaTemperatureIn = 6
        coolerData.MediaTemperatureOut = 12
        coolerData.MediaGlycolpart = 0

        ' Humidifier
        Dim humidifierData As XCubeHumidifierData = xcubeProductData.XCubeHumidifierData
        ' Inlet and outlet values are identical (24/24, 50/50, 60/60).
        humidifierData.TemperatureIn = 24
        humidifierData.TemperatureOut = 24
        humidifierData.RelHumidityIn = 50
        humidifierData.RelHumidityOut = 50
        humidifierData.AbsHumidityIn = 60
        humidifierData.AbsHumidityOut = 60
        humidifierData.HumidifierSelection = HumidifierSelection.Steam
        humidifierData.CalculatedWRGSelection = True

        ' Result
        xcubeProductData.XCubeResultData.XCubeResults = New List(Of CYSADEX.Productgroup.XCube.Data.Calculator.XCubeResult)()
        xcubeProductData.XCubeResultData.CurrentResultSelection = Nothing
        ' Every new position starts with a quantity of 1.
        xcubeProductData.Quantity = 1
        Return xcubeProductData
    End Function

End Class
