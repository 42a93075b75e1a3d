''' <summary>
''' The grid presentation of one size, with the technical data of type D that it shows.
''' </summary>
Public Interface IBaseTechnicalDataGridPresentation(Of D, CT)
	Inherits IBaseTechnicalDataGridPresentationNG
	ReadOnly Property TechnicalData() As D
End Interface

Public Interface IWeatherGridTechnicalDataGridPresentation
	Inherits IBaseTechnicalDataGridPresentation(Of IWeatherGridTechnicalData, ConstructionType)
End Interface

Public Interface IWeatherGridTechnicalDataController
	Inherits IBaseTechnicalDataController(Of IWeatherGridTechnicalData, ConstructionType)
End Interface
