' Passes one grid technical-data controller to both the range input and the jalousie input,
' keeping them in sync.
Imports CYSADEX.Productgroup.Jalousie.Data
Public Class WeatherGridPageInputControl
    Public WriteOnly Property GridController As IWeatherGridTechnicalDataController

        Set(value As IWeatherGridTechnicalDataController)
            rangeInputControl.GridController = value
            jalousieInputControl.GridController = value
        End Set
    End Property
End Class
