' Carries the air and fluid conditions for a coil as Double properties. An instance can start at
' defaults, be copied from another CoilIn, or be filled from an XCubeCoilData. ToString writes
' each property as one indented name= value line.
Imports System.Text

Public Class CoilIn

    Public Property AirInletTemperature As Double
    Public Property AirInletHumidity As Double
    Public Property AirInletVolume As Double
    Public Property AirOutletTemperature As Double
    Public Property FluidInletTemperature As Double
    Public Property FluidOutletTemperature As Double
    Public Property FluidGlycol As Double

    Public Sub New()
        'Konstruktor wird benötigt fur die Vordefinition(Menuauswahl) von Data.
        '(Kann man auch anders lösen -> einfach drinnelassen)
    End Sub
    ''' <summary>
    ''' Copies all seven properties. Passing Nothing is allowed and gives an instance whose values
    ''' all stay 0.0, the same as the parameterless constructor.
    ''' </summary>
    Public Sub New(pwwin As CoilIn)

        If pwwin IsNot Nothing Then
            Me.AirInletTemperature = pwwin.AirInletTemperature
            Me.AirInletHumidity = pwwin.AirInletHumidity
            Me.AirInletVolume = pwwin.AirInletVolume
            Me.AirOutletTemperature = pwwin.AirOutletTemperature
            Me.FluidInletTemperature = pwwin.FluidInletTemperature
            Me.FluidOutletTemperature = pwwin.FluidOutletTemperature
            Me.FluidGlycol = pwwin.FluidGlycol
        End If
    End Sub

    ''' <summary>
    ''' AirInletVolume has no source here and stays 0.0. There is no Nothing check, so a missing
    ''' heaterdata fails on the first property read.
    ''' </summary>
    Public Sub New(heaterdata As XCubeCoilData)
        Me.AirInletTemperature = heaterdata.DownstreamTemperatureIn
        Me.AirInletHumidity = heaterdata.DownstreamRelHumidityIn
        Me.AirOutletTemperature = heaterdata.DownstreamTemperatureOut
        Me.FluidInletTemperature = heaterdata.MediaTemperatureIn
        Me.FluidOutletTemperature = heaterdata.MediaTemperatureOut
        Me.FluidGlycol = heaterdata.MediaGlycolpart

        ' This runs after the copy, so when CalculatedWRGSelection is True the inlet temperature
        ' and humidity just taken from heaterdata are overwritten with NaN. The outlet and fluid
        ' values keep their copied numbers.
        If heaterdata.CalculatedWRGSelection = True Then
            Me.AirInletTemperature = Double.NaN
            Me.AirInletHumidity = Double.NaN
        End If
    End Sub


    ''' <summary>
    ''' Numbers are formatted with the current culture, so decimal separators vary and NaN appears
    ''' as that culture's NaN symbol.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim result As New StringBuilder()
        result.AppendLine($"    AirInletTemperature= {AirInletTemperature}")
        result.AppendLine($"    AirInletHumidity= {AirInletHumidity}")
        result.AppendLine($"    AirInletVolume= {AirInletVolume}")
        result.AppendLine($"    AirOutletTemperature= {AirOutletTemperature}")
        result.AppendLine($"    FluidInletTemperature= {FluidInletTemperature}")
        result.AppendLine($"    FluidOutletTemperature= {FluidOutletTemperature}")
        result.AppendLine($"    FluidGlycol= {FluidGlycol}")
        Return result.ToString()
    End Function

End Class
