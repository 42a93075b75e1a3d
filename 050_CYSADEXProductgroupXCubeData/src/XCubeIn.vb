' Gathers the input for one XCube calculation from either an XCubeInput or another XCubeIn. Both
' constructors fill the same fields in the same way. Each air data set is wrapped in a new
' InputData. Each heater or cooler coil input is wrapped in a new CoilIn only when the source has
' one, and every other field is assigned directly.
Imports CYSADEX.Core.Services

Public Class XCubeIn
	Public Property SupplyAirData As InputData
	Public Property ExtractAirData As InputData
	Public Property KindOfHeaterOrCooler() As KindOfCoil
	Public Property ChillerSelection As ChillerSelection
	Public Property PwwInHeater() As CoilIn
	Public Property PwwInCooler() As CoilIn
	Public Property PreHeaterData() As XCubePreHeaterData
	Public Property XcubeType() As XCubeType
	Public Property AirPressureDropDropHeaterCooler() As Double

	Public Sub New(xcubeinput As XCubeInput)
		SupplyAirData = New InputData(xcubeinput.SupplyAirData)
		ExtractAirData = New InputData(xcubeinput.ExtractAirData)
		KindOfHeaterOrCooler = xcubeinput.KindOfHeaterOrCooler
		ChillerSelection = xcubeinput.ChillerSelection
		PreHeaterData = xcubeinput.PreHeater
		XcubeType = xcubeinput.XcubeType
		' The source names this value PwwAirPressureDrop, and here it is stored as
		' AirPressureDropDropHeaterCooler.
		AirPressureDropDropHeaterCooler = xcubeinput.PwwAirPressureDrop

		' When the source has no heater or cooler input, that property stays Nothing.
		If (xcubeinput.PwwInHeater IsNot Nothing) Then PwwInHeater = New CoilIn(xcubeinput.PwwInHeater)
		If (xcubeinput.PwwInCooler IsNot Nothing) Then PwwInCooler = New CoilIn(xcubeinput.PwwInCooler)
	End Sub

	''' <summary>
	''' The copy constructor assigns PreHeaterData and ChillerSelection directly, so if these are
	''' reference types, the copy shares them with the source.
	''' </summary>
	Public Sub New(xcubein As XCubeIn)
		SupplyAirData = New InputData(xcubein.SupplyAirData)
		ExtractAirData = New InputData(xcubein.ExtractAirData)
		KindOfHeaterOrCooler = xcubein.KindOfHeaterOrCooler
		ChillerSelection = xcubein.ChillerSelection
		PreHeaterData = xcubein.PreHeaterData
		XcubeType = xcubein.XcubeType
		AirPressureDropDropHeaterCooler = xcubein.AirPressureDropDropHeaterCooler

		If (xcubein.PwwInHeater IsNot Nothing) Then PwwInHeater = New CoilIn(xcubein.PwwInHeater)
		If (xcubein.PwwInCooler IsNot Nothing) Then PwwInCooler = New CoilIn(xcubein.PwwInCooler)
	End Sub
End Class
