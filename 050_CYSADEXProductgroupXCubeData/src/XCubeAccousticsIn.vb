''' <summary>
''' Holds four fan sound spectra as AcousticsFrequencies values: the supply fan and the extract fan,
''' each in pull and push arrangement.
''' </summary>
Public Class XCubeAccousticsIn
	Public Property FanSupplyAcousticsPull As AcousticsFrequencies
	Public Property FanSupplyAcousticsPush As AcousticsFrequencies
	Public Property FanExtractAcousticsPull As AcousticsFrequencies
	Public Property FanExtractAcousticsPush As AcousticsFrequencies
End Class
