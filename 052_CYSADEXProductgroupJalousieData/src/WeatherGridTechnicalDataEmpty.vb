' Placeholder weather-grid technical data that carries only a height and width: area reads as NaN,
' the volume-flow, duct-velocity and variant setters do nothing, and setting the construction type
' throws because it comes with the variant.
Option Strict On
Imports CYSADEX.Data.Models


Public Class WeatherGridTechnicalDataEmpty
    Inherits BaseTechnicalData(Of ConstructionType, WG_BerechnungLegacy, WG_TechnischeDatenLegacy)
    Implements IWeatherGridTechnicalData

    Public Overrides ReadOnly Property Area As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides Sub SetVolumeflow(volumeflow As Double)
    End Sub

    Public Overrides Sub SetDuctVelocity(ductVelocity As Double, volumeflowBase As Double)
    End Sub

    Public Overrides Sub SetConstructionType(constructionType As ConstructionType)
        Throw New InvalidOperationException("Construction type is part of variant. Please set variant instead.")
    End Sub

    Public Sub SetVariant(coefficients As WG_BerechnungLegacy, technicalData As WG_TechnischeDatenLegacy) Implements IWeatherGridTechnicalData.SetVariant
    End Sub

    ''' <summary>
    ''' Stores the size directly in the base class fields; no other value is set here.
    ''' </summary>
    Public Sub New(height As Integer, width As Integer)
        _Height = height
        _Width = width
    End Sub
End Class
