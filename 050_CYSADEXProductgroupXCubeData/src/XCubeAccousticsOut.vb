''' <summary>
''' Holds the same four fan spectra as the input class, plus a fifth spectrum for case radiation.
''' </summary>
Public Class XCubeAccousticsOut
	Public Property FanSupplyAcousticsPull As AcousticsFrequencies
	Public Property FanSupplyAcousticsPush As AcousticsFrequencies
	Public Property FanExtractAcousticsPull As AcousticsFrequencies
	Public Property FanExtractAcousticsPush As AcousticsFrequencies
	Public Property CaseRadiation As AcousticsFrequencies
End Class
