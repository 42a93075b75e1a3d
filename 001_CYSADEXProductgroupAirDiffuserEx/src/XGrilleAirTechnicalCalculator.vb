' Supplies the grille's air-technical formulas: the area lost to webs, the free geometric area,
' the velocity from volume flow, the induction and the temperature difference at a distance.
' GetSteg gives the deduction that GetAGeo subtracts, and the resulting area divides the flow in
' GetVGeo. Calculate computes nothing itself and only packages the values it receives.
Imports System.Math

''' <summary>
''' This calculator is used by
''' <see cref="XGrilleDataRefresher">X-Grille data refresher</see>.
''' </summary>
Public Class XGrilleAirTechnicalCalculator
    ''' <summary>
    ''' Represens the X-Grille technical calculation engine
    ''' </summary>
    Public Function Calculate(AirVelocity As Double, DeltaTemperatureZ As Double, Induction As Double,
                              ResultVelocityDistanceL As Double, AreaGeometrisch As Double) As XGrilleTechnicalOut
        Return New XGrilleTechnicalOut With {
            .VelocityEff = AirVelocity,
            .DeltaTemperature = DeltaTemperatureZ,
            .Induction = Induction,
            .ResultVelocityDistanceL = ResultVelocityDistanceL,
            .AGeo = AreaGeometrisch
        }
    End Function

    Private Function GetStegL(length As Double) As Double
        ' Example: a length of 1025 gives 998/1000·0.015 = 0.01497.
        Return (length - 27) / 1000 * 0.015
    End Function

    Private Function GetStegH(isAlu As Boolean, height As Double) As Double
        ' Aluminium webs use the factor 0.022 and steel webs use 0.012.
        Dim factor As Double = IIf(isAlu, 0.022, 0.012)
        Return (height - 27) / 1000 * factor
    End Function

    Public Function GetSteg(length As Double, height As Double,
                            isAlu As Boolean) As Double
        Dim stegH As Double = 0
        ' The height-direction web counts only above a length of 625. The length-direction web
        ' counts only for aluminium, except at height 125. For example, aluminium at 1025×225
        ' gives 0.004356 + 0.01497 = 0.019326.
        If length > 625 Then
            stegH = GetStegH(isAlu, height)
        End If
        Dim stegL As Double = 0
        If isAlu Then
            If height = 125 Then
                stegL = 0
            Else
                stegL = GetStegL(length)
            End If
        End If

        Return stegL + stegH
    End Function
    ''' <summary>
    ''' Gets the airvelocity from an airvolumeflow and an area in m²
    ''' </summary>
    ''' <param name="volumeflow">the Volumeflow</param>
    ''' <param name="AreaGeo">the area</param>
    ''' <returns>airvelocity</returns>
    Public Function GetVGeo(volumeflow As Double, AreaGeo As Double) As Double
        Return volumeflow / AreaGeo / 1000
    End Function

    ''' <summary>
    ''' Gets the geometric area
    ''' </summary>
    Public Function GetAGeo(length As Double, height As Double, ASteg As Double) As Double
        ' AGeo = (a-27) · (b-27) / 1000000 - ASteg
        Return (length - 27) * (height - 27) / 1000000 - ASteg
    End Function

    Public Default ReadOnly Property Induction(AreaGeometrisch As Double,
                                               _DistanceL As Double,
                                               withCeilingEffect As Boolean) As Double
        Get
            ' Without ceiling effect, the result is divided by 0.71, which raises it by about 41%.
            ' A distance of 0 makes the base ratio infinite.
            Return 0.444 * (Math.Sqrt(AreaGeometrisch) / _DistanceL) ^ (-0.95) / (If(withCeilingEffect, 1, 0.71))
        End Get
    End Property

    Public ReadOnly Property ResultDeltaTemperatureL(AreaGeometrisch As Double, DistanceL As Double, deltaTemperatureZ As Double, withCeilingEffect As Boolean) As Double
        Get
            ' Here the ceiling factor multiplies instead of divides, so omitting the ceiling
            ' effect lowers the result to 71%.
            Return 4.4 * Math.Sqrt(AreaGeometrisch) / DistanceL * deltaTemperatureZ * (If(withCeilingEffect, 1, 0.71))
        End Get
    End Property
End Class
