' Computes octave-band sound power and pressure levels from eight per-band parameter rows that a
' repository returns for series, extension, size, type and cladding. GetParams fetches and checks
' the rows. PowerLevel then turns the rows, the pressure difference and each duct's flow into
' per-band levels and sums the ducts. Generated power can subtract the insertion-loss rows, and
' pressure levels add each band's correction. The series and extension are fixed at construction
' and shared by every query.
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Math.Formulars.VolumeFlowFormulas
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' Octave levels of the dual-duct TVM controller. Warm and cold duct each give a level per band
''' from the AcousticVFCParam rows of the size (Typ 0 generated, 1 radiated, 2 silencer insertion
''' loss, as in AcousticTypes); both are summed energetically.
''' </summary>
Public Class TVMAcousticCalculator
	Implements IAcousticCalculator

	''' <summary>
	''' These fixed amounts are subtracted from every radiated band, 9 in total. For example, a band
	''' of 50 with correction 2 gives 50 - 4 - 5 + 2 = 43.
	''' </summary>
	Private Const CeilingAttenuation As Double = 4
	Private Const RoomAttenuation As Double = 5

	''' <summary>
	''' These are parsed once from the order code, and every repository query passes both.
	''' </summary>
	Private m_Serie As String
	Private m_SerieExt As String
	Private m_Service As IAcousticVFCParamRepository

	''' <summary>
	''' The order code's series gives the rows read, e.g. "TVM-S" reads series TVM with extension S.
	''' </summary>
	Public Sub New(orderCode As IOrderCode, service As IAcousticVFCParamRepository)
		' A missing order code falls back to series TVM. Split with count 2 cuts only at the first
		' dash, so "TVM-S-X" gives "TVM" and "S-X".
		Dim parts = If(orderCode Is Nothing, "TVM", orderCode.Serie).Split({"-"c}, 2)
		m_Serie = parts(0)
		' Without a dash, the extension is the empty string, which is passed to the repository as
		' it is.
		m_SerieExt = If(parts.Length > 1, parts(1), String.Empty)
		m_Service = service
	End Sub

	Private Function GetParams(size As Integer, typ As AcousticTypes, withCladding As Boolean) As List(Of AcousticVFCParamLegacy)
		' The AcousticTypes value is passed as its integer.
		Dim params = m_Service.GetParams(m_Serie, m_SerieExt, size, CInt(typ), withCladding).ToList()
		' Exactly eight rows, one per octave band, are required. Every later step indexes bands 0
		' to 7, so any other count throws ArgumentOutOfRangeException here.
		If params.Count <> 8 Then
			Throw New ArgumentOutOfRangeException("Anzahl Parametersaetze nicht korrekt: " & params.Count.ToString)
		End If
		Return params
	End Function

	''' <summary>
	''' Energetic sum of the levels of both ducts; a duct without flow adds nothing.
	''' </summary>
	Private Function PowerLevel(params As List(Of AcousticVFCParamLegacy), deltaP As Double, volumeFlow As Double, volumeFlow2 As Double) As Double()
		' Missing coefficients become NaN rather than zero, so a band without data is carried as
		' NaN into the formulas.
		Dim kVol = params.Select(Function(p) p.K_vol_ValueOrNaN).ToArray
		Dim kDp = params.Select(Function(p) p.K_dp_ValueOrNaN).ToArray
		Dim c = params.Select(Function(p) p.C_ValueOrNaN).ToArray
		Dim levels As New List(Of Double())
		' Each duct with positive flow adds an eight-band array, and zero or negative flow is
		' skipped. A single-duct call, with VolumeFlow2 at its default of 0, therefore sums one
		' array.
		For Each flow In {volumeFlow, volumeFlow2}
			If flow > 0 Then
				levels.Add(AcousticFormulars.SumOfTwoLogs(kVol, flow, kDp, deltaP, c))
			End If
		Next
		' For each band i, this takes that band from every duct's array and combines the values
		' with LogOfSumOfLogs. If both flows are zero, each band gets what LogOfSumOfLogs returns
		' for an empty array.
		Return Enumerable.Range(0, 8).Select(Function(i) AcousticFormulars.LogOfSumOfLogs(levels.Select(Function(l) l(i)).ToArray)).ToArray
	End Function

	Public Function GetGeneratedOctaveSoundPowerLevel(size As Integer, DeltaP As Double, VolumeFlow As Double, WithSilencer As Boolean, Optional VolumeFlow2 As Double = 0) As Double() Implements IAcousticCalculator.GetGeneratedOctaveSoundPowerLevel
		' Generated rows are always read without cladding.
		Dim result = PowerLevel(GetParams(size, AcousticTypes.Generated, False), DeltaP, VolumeFlow, VolumeFlow2)
		If WithSilencer Then
			Dim insertionLoss = GetInsertionLossOctave(size)
			' Each band's insertion loss is subtracted by position. For example, 60 with a loss of
			' 12 gives 48.
			result = result.Select(Function(level, i) level - insertionLoss(i)).ToArray
		End If
		Return result
	End Function

	Public Function GetRadiatedOctaveSoundPowerLevel(size As Integer, DeltaP As Double, VolumeFlow As Double, WithCladding As Boolean, Optional VolumeFlow2 As Double = 0) As Double() Implements IAcousticCalculator.GetRadiatedOctaveSoundPowerLevel
		' WithCladding selects the radiated rows, and both ducts are summed as for generated
		' power.
		Return PowerLevel(GetParams(size, AcousticTypes.Radiated, WithCladding), DeltaP, VolumeFlow, VolumeFlow2)
	End Function

	''' <summary>
	''' Sound pressure per band: the power level plus the band's correction of the generated rows.
	''' </summary>
	Public Function GetGeneratedOctaveSoundPressureLevel(LW As Double(), size As Integer, VolumeFlow As Double, Optional VolumeFlow2 As Double = 0) As Double() Implements IAcousticCalculator.GetGeneratedOctaveSoundPressureLevel
		Dim params = GetParams(size, AcousticTypes.Generated, False)
		' A missing Korrektur counts as 0. If LW has more than eight entries, params(i) throws.
		Return LW.Select(Function(level, i) level + params(i).Korrektur.GetValueOrDefault).ToArray
	End Function

	''' <summary>
	''' Radiated sound pressure per band: the power level less ceiling and room attenuation, plus
	''' the band's correction.
	''' </summary>
	Public Function GetRadiatedOctaveSoundPressureLevel(LW As Double(), size As Integer, VolumeFlow As Double, Optional VolumeFlow2 As Double = 0) As Double() Implements IAcousticCalculator.GetRadiatedOctaveSoundPressureLevel
		' Correction rows are always the radiated rows without cladding, whichever rows produced
		' LW.
		Dim params = GetParams(size, AcousticTypes.Radiated, False)
		Return LW.Select(Function(level, i) level - CeilingAttenuation - RoomAttenuation + params(i).Korrektur.GetValueOrDefault).ToArray
	End Function

	Public Function GetInsertionLossOctave(size As Integer) As Double() Implements IAcousticCalculator.GetInsertionLossOctave
		' Each band's De value is the insertion loss, and it is NaN where missing.
		Return GetParams(size, AcousticTypes.InsertionLoss, False).Select(Function(p) p.De_ValueOrNaN).ToArray
	End Function

	Public Function GetAverageGeneratedSoundLevel(size As Integer, VolumeFlow As Double, listGeneratedSoundLevel() As Double, Optional VolumeFlow2 As Double = 0) As Double Implements IAcousticCalculator.GetAverageGeneratedSoundLevel
		' Octave receives the power levels together with the pressure levels derived from them,
		' and yields LPA.
		Return New Octave(listGeneratedSoundLevel, GetGeneratedOctaveSoundPressureLevel(listGeneratedSoundLevel, size, VolumeFlow, VolumeFlow2)).LPA
	End Function

	Public Function GetAverageRadiatedSoundLevel(WithCladding As Boolean, listRadiatedSoundLevel() As Double) As Double Implements IAcousticCalculator.GetAverageRadiatedSoundLevel
		' The value comes from AcousticFormulars.Lp_Rad applied to the per-band radiated levels.
		Return AcousticFormulars.Lp_Rad(listRadiatedSoundLevel)
	End Function

	Public Function GetAverageInsertionLossRadiated(lp_Ab As Double, listLwAb() As Double) As Double Implements IAcousticCalculator.GetAverageInsertionLossRadiated
		Throw New NotSupportedException()
	End Function

	Public Function GetAverageInsertionLossGenerated(lp_Str As Double, listLwStr() As Double) As Double Implements IAcousticCalculator.GetAverageInsertionLossGenerated
		Throw New NotSupportedException()
	End Function

	Public Function GetAverageInsertionLossRadiated_TZTA(hasCladding As Boolean, NominalSize As String, Vol As Double, dpStat As Double, size As String) As Double Implements IAcousticCalculator.GetAverageInsertionLossRadiated_TZTA
		Throw New NotSupportedException()
	End Function

	Public Function GetAverageInsertionLossGenerated_TZTA(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.GetAverageInsertionLossGenerated_TZTA
		Throw New NotSupportedException()
	End Function

	Public Function GetAverageInsertionLossGenerated_TZTA_TS(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.GetAverageInsertionLossGenerated_TZTA_TS
		Throw New NotSupportedException()
	End Function

	Public Function CalcLWA_Generated_TS(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.CalcLWA_Generated_TS
		Throw New NotSupportedException()
	End Function

	Public Function CalcLWA_Radiated(hasCladding As Boolean, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.CalcLWA_Radiated
		Throw New NotSupportedException()
	End Function

	Public Function CalcLW_Generated_TS(serie As String, NominalSize As String, Vol As Double, AEff As Double, dPDyn As Double) As Dictionary(Of String, Double) Implements IAcousticCalculator.CalcLW_Generated_TS
		Throw New NotSupportedException()
	End Function

	Public Function CalcLWA_Generated_TZTA(serie As String, NominalSize As String, Vol As Double, dpStat As Double) As Double Implements IAcousticCalculator.CalcLWA_Generated_TZTA
		Throw New NotSupportedException()
	End Function

End Class
