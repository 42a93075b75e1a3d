''' <summary>
''' Grid presentation of a filled weather grid cell; the cell is selectable only while its data's
''' Area is at most 8,000,000.
''' </summary>
Public Class WeatherGridTechnicalDataGridPresentation
    Inherits BaseTechnicalDataGridPresentation(Of IWeatherGridTechnicalData, ConstructionType)
    Implements IWeatherGridTechnicalDataGridPresentation

    Sub New(technicalData As IWeatherGridTechnicalData)
        MyBase.New(technicalData)
    End Sub

    Public Overrides ReadOnly Property IsSelectable() As Boolean
        Get
            Return TechnicalData.Area <= 8000000.0
        End Get
    End Property
End Class
