Namespace Calculator
    Public Class ReportAirData
        Public Property PressureLostAtStart As Double
        Public Property PressureLostAtEnd As Double
        Public Property PressureLostAtWorkingPoint As Double ''schmutzbeiwert * Aktueller Druckverlust (Basic.drutotal) 
        Public Property PressureLostTotal As Double ''PressureLostAtStart + PressureLostAtWorkingPoint + PressureLostAtEnd
        Public Property FilterSurface As Double
        Public Property FilterCount As String
        Public Property FanType As String
        Public Property FanPower As Double
        Public Property EnginePower As Double
        Public Property EngineVoltage As String
        Public Property EngineAmpere As Double
        Public Property WrgPressureDropNormed As Double
        Public Property WrgNormedThermalEfficiency As Double
        Public Property WrgNormedThermalEfficiencyBallanced As Double
        Public Property SpeedOfAir As Double
        Public Property FilterClass As String
        Public Property FanTotalEfficiency As Double
    End Class

    Public Class ReportData
        ''' <summary>
        ''' Both air sides are created with every instance, so callers can set their fields without
        ''' a Nothing check; the preheater and coil data below stay Nothing until assigned.
        ''' </summary>
        Public Property SupplyData As New ReportAirData
        Public Property ExtractData As New ReportAirData
        Public Property Isolation As Double
        Public Property ChannelDockingWidth As Double
        Public Property ChannelDockingHeight As Double
        Public Property PreHeaterData As XCubePreHeaterData
        Public Property HeaterData As CoilOut
        Public Property CoolerData As CoilOut

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Result of the XCube WRG Rotor
    ''' </summary>
    Public Class XCubeWrgResult
        ''' <summary>Temperatur Zuluft hinter WRG in Grad C.</summary>
        Public Property SupplyTemperaturHinterWRG As Double
        ''' <summary>Relative Feuchte Zuluft hinter WRG in %.</summary>
        Public Property SupplyRelFeuchteHinterWRG As Double
        ''' <summary>Temperatur Abluft hinter WRG in Grad C.</summary>
        Public Property ExtractTemperaturHinterWRG As Double
        ''' <summary>Relative Feuchte Abluft hinter WRG in %.</summary>
        Public Property ExtractRelFeuchteHinterWRG As Double
        ''' <summary>Trockene Rückwärmzahl WRG.</summary>
        Public Property TrockeneRueckwaermzahl As Double
        ''' <summary>Wärmeleistung Q in kW.</summary>
        Public Property WaermeleistungQ As Double
        ''' <summary>Wasserkondensation in kg/h</summary>
        Public Property Wasserkondensation As Double
        ''' <summary>Luftdruckverlust ZUL in Pa.</summary>
        Public Property SupplyPressureDrop As Double

        ''' <summary>
        ''' Leaves every value at 0 for the caller to fill in.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Constructing of XCubeWrgResult from HeatRecoveryOutSeason. 
        ''' </summary>
        ''' <param name="season">Source Information from Calculate() method.</param>
        Public Sub New(season As HeatRecoveryOutSeason)
            ' A Nothing season throws a NullReferenceException on this first read. Heat output and
            ' condensation are taken from the supply side only; no extract-side figure is copied
            ' for them.
            SupplyRelFeuchteHinterWRG = season.SupplyAirRelativeHumidity
            SupplyTemperaturHinterWRG = season.SupplyAirTemperature
            ExtractRelFeuchteHinterWRG = season.ExtractAirRelativeHumidity
            ExtractTemperaturHinterWRG = season.ExtractAirTemperature
            TrockeneRueckwaermzahl = season.BackRadiatedHeat
            Wasserkondensation = season.SupplyAirCondense
            WaermeleistungQ = season.SupplyAirTotalPower
            ' Only the supply pressure drop at the operating state is kept; this result holds no
            ' extract-side pressure drop.
            SupplyPressureDrop = season.SupplyPressureDropOperatingState


        End Sub
    End Class


End Namespace
