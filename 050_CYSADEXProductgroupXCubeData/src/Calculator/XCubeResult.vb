' Turns one calculator output (XCubeOut) into a result object by copying its values into public
' properties. The winter and summer heat recovery parts are each wrapped in an XCubeWrgResult, and
' the five acoustic spectra are each wrapped in an AcousticsFrequencies. Scalar values, classes
' and labels are copied as they are, while the V-class range table goes through a setter that
' builds its own copy. The parameterless constructor gives a nearly empty instance whose
' properties are set one by one instead.
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Extensions

Imports System.Runtime.Serialization

Namespace Calculator
Public Class XCubeResult
	''' <summary>
	''' The DataMember attribute is on the backing field, not the property. The property hands the
	''' list in and out without copying it, so the caller and this result share the same list
	''' instance.
	''' </summary>
	<DataMember()>
	Private _Warnings As List(Of IProductDataWarnings)

	Public Property Warnings As List(Of IProductDataWarnings)
		Get
			Return _Warnings
		End Get
		Set(value As List(Of IProductDataWarnings))
			_Warnings = value
		End Set
	End Property

	''' <summary>
	''' Holds the copy that the VClassRanges setter builds. It stays Nothing until a non-Nothing
	''' dictionary is assigned.
	''' </summary>
	Private Property _VClassRanges As Dictionary(Of VClass, Tuple(Of Double, Double))

	''' <summary>
	''' xcubeout and its Winter and Summer parts must not be Nothing, because their members are read
	''' directly here and in the wrappers.
	''' </summary>
	Public Sub New(xcubeout As XCubeOut)
		Me.WrgValuesWinter = New XCubeWrgResult(xcubeout.Winter)
		Me.WrgValuesSummer = New XCubeWrgResult(xcubeout.Summer)

		' Each spectrum (push and pull for extract and supply air, plus case radiation) gets its
		' own AcousticsFrequencies instance.
		Me.AkustikAbluftDruck = New AcousticsFrequencies(xcubeout.AcousticsPushExtractAir)
		Me.AkustikZuluftDruck = New AcousticsFrequencies(xcubeout.AcousticsPushSupplyAir)
		Me.AkustikAbluftSaug = New AcousticsFrequencies(xcubeout.AcousticsPullExtractAir)
		Me.AkustikZuluftSaug = New AcousticsFrequencies(xcubeout.AcousticsPullSupplyAir)
		Me.AbstrahlungGehaeuse = New AcousticsFrequencies(xcubeout.AcousticsCaseRadiation)

		Me.Abmessungen = xcubeout.Size.ToString()
		Me.Anschlussleistung = xcubeout.TotalFanPower
		Me.FanPowerSupply = xcubeout.FanPowerSupply
		Me.FanPowerExtract = xcubeout.FanPowerExtract
		Me.FanSpeedSupply = xcubeout.FanSpeedSupply
		Me.FanSpeedExtract = xcubeout.FanSpeedExtract
		Me.FanPressureIncreaseSupply = xcubeout.FanPressureIncreaseSupply
		Me.FanPressureIncreaseExtract = xcubeout.FanPressureIncreaseExtract
		Me.EnergyLabel = xcubeout.EnergyLabel
		Me.EuroventLabel = xcubeout.EuroventLabel
		Me.EnergyEfficiencyValue = xcubeout.EnergyEfficiencyValue
		Me.Geschwindigkeit = xcubeout.SpeedOfSupplyAir
		Me.Gewicht = xcubeout.TotalWeight
		Me.HKlasse = xcubeout.HClass
		Me.Nennvolumenstrom = xcubeout.StandardVolumeFlow
		Me.PKlasse = xcubeout.PClass
		Me.PClassSupply = xcubeout.PClassSupply
		Me.PClassExtract = xcubeout.PClassExtract
		Me.Rueckwaermezahl = xcubeout.BackRadiatedHeat
		Me.Schallleistungspegel = xcubeout.Accoustics
		Me.SFPWert = xcubeout.SfpClass
		' This assignment runs through the copying setter, so the result keeps a dictionary of its
		' own. A Nothing table from the output leaves VClassRanges as Nothing.
		Me.VClassRanges = xcubeout.VClassRanges
		Me.SFPWert = xcubeout.SfpValue
		Me.SFPvWert = xcubeout.SfpVValue
		Me.SFPvSupplyWert = xcubeout.SfpVSupplyValue
		Me.SFPvExtractWert = xcubeout.SfpVExtractValue
		Me.SFPClass = xcubeout.SfpClass
		Me.SFPvClass = xcubeout.SfpvClass
		Me.SFPvSupplyClass = xcubeout.SfpVSupplyClass
		Me.SFPvExtractClass = xcubeout.SfpVExtractClass
		Me.Message = xcubeout.Message
		' MessageType is always cleared here, whatever the output held; only Message is taken
		' over.
		Me.MessageType = String.Empty
		Me.VKlasse = xcubeout.VClass
		Me.VKlasseSupply = xcubeout.VSupplyClass
		Me.VKlasseExtract = xcubeout.VExtractClass
		Me.ReportData = xcubeout.ReportData
		Me.PWWOut = xcubeout.PWWOutHeater
		Me.EcoDesign2016Complied = xcubeout.EcoDesign2016Complied
		Me.EcoDesign2018Complied = xcubeout.EcoDesign2018Complied
		Me.StaticEfficiencyOperatingPoint = xcubeout.StaticEfficiencyOperatingPoint
		Me.StaticEfficiencyEU327 = xcubeout.StaticEfficiencyEU327
		' The type key is read from the winter part only and passed through the StripBad
		' extension.
		WrgType = xcubeout.Winter.TypeKey.StripBad
		' Every instance built from an output starts with an empty, non-Nothing warning list.
		Warnings = New List(Of IProductDataWarnings)
	End Sub

	''' <summary>
	''' Only the two heat recovery results are created here. Warnings, VClassRanges, the acoustic
	''' spectra and the other reference properties stay Nothing until they are set.
	''' </summary>
	Public Sub New()
		Me.WrgValuesWinter = New XCubeWrgResult()
		Me.WrgValuesSummer = New XCubeWrgResult()
	End Sub


	''' <summary>
	''' Neither constructor sets XCubeType.
	''' </summary>
	Public Property XCubeType As XCubeType

	Public Property Nennvolumenstrom As Double

	Public Property Rueckwaermezahl As Double

	Public Property Anschlussleistung As Double

	Public Property FanPowerSupply As Double

	Public Property FanPowerExtract As Double

	Public Property FanSpeedSupply As Double

	Public Property FanSpeedExtract As Double

	Public Property FanPressureIncreaseSupply As Double

	Public Property FanPressureIncreaseExtract As Double

	Public Property Abmessungen As String

	Public Property Gewicht As Double

	Public Property Geschwindigkeit As Double

	Public Property HKlasse As HClass

	Public Property PKlasse As PClass

	Public Property PClassSupply As PClass

	Public Property PClassExtract As PClass

	Public Property SFPWert As Double

	Public Property SFPvWert As Double

	Public Property SFPvSupplyWert As Double

	Public Property SFPvExtractWert As Double

	Public Property SFPClass As SFPClass

	Public Property SFPvClass As SFPClass

	Public Property SFPvSupplyClass As SFPClass

	Public Property SFPvExtractClass As SFPClass

	Public Property Schallleistungspegel As Double

	Public Property WrgValuesWinter As XCubeWrgResult

	Public Property WrgValuesSummer As XCubeWrgResult

	Public Property VClassRanges As Dictionary(Of VClass, Tuple(Of Double, Double))
		Get
			Return _VClassRanges
		End Get
		Set(value As Dictionary(Of VClass, Tuple(Of Double, Double)))
			' Assigning Nothing is ignored, so an earlier table is kept rather than cleared.
			If value Is Nothing Then
				Return
			End If

			' A fresh dictionary with fresh tuples keeps later changes to the caller's dictionary
			' from reaching this result. For example, a key mapped to (0.0, 1.5) becomes a new
			' entry with a new Tuple(0.0, 1.5). Keys stay unique because they come from a
			' dictionary. A Nothing tuple value would throw on item.Value.Item1.
			_VClassRanges = New Dictionary(Of VClass, Tuple(Of Double, Double))()

			For Each item As KeyValuePair(Of VClass, Tuple(Of Double, Double)) In value
				_VClassRanges.Add(item.Key, New Tuple(Of Double, Double)(item.Value.Item1, item.Value.Item2))
			Next
		End Set
	End Property

	Public Property EnergyLabel As EnergyLabel

	Public Property EuroventLabel As Core.Forms.EuroventClass

	Public Property EnergyEfficiencyValue As Double

	Public Property Message As String

	Public Property MessageType As String

	Public Property VKlasse As VClass

	Public Property VKlasseSupply As VClass

	Public Property VKlasseExtract As VClass

	Public Property AkustikZuluftDruck As AcousticsFrequencies

	Public Property AkustikZuluftSaug As AcousticsFrequencies

	Public Property AkustikAbluftDruck As AcousticsFrequencies

	Public Property AkustikAbluftSaug As AcousticsFrequencies

	Public Property AbstrahlungGehaeuse As AcousticsFrequencies

	Public Property ReportData As ReportData

	Public Property PWWOut As CoilOut

	Public Property EcoDesign2016Complied As Boolean?

	Public Property EcoDesign2018Complied As Boolean?

	Public Property StaticEfficiencyOperatingPoint As Double

	Public Property StaticEfficiencyEU327 As Double

	Public Property WrgType As String
End Class
End Namespace
