' Binds the TVZ and TVR series of the lab control to a LabControlData model by reading and writing
' order-code parts. Part 01 gives the series and cladding text, part 02 the size, part 05 the
' control mode, and part 08 six volume-flow fields with their visibility and titles. SetSeriesData
' selects a series record keyed by the series prefix plus the current size.
' SetRelevantOperatingValuesInternal then writes three volume flows into part 08 from series
' values or result-table tolerances. The range properties bound V1 and V3 from the whole series
' repository, or from the option ranges when it is empty.
#Region "usings"

Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

#End Region

#Region "TVZ"
''' <summary>
''' Binding data for the TVZ series; part 08 options 01, 02 and 03 carry the volume flows V1, V2 and
''' V3 that SetRelevantOperatingValuesInternal writes.
''' </summary>
Public Class TvzVariBindingData
	Inherits LabControlBindingDataBase


#Region "C'tor"


	''' <summary>
	''' The base is built from the model first, then cladding is initialised and the silencer filter
	''' result is copied from the model, and only after both does AdjustOrdercodeChanges(True) run.
	''' </summary>
	Public Sub New(ByVal model As LabControlData)
		MyBase.New(model)
		Me.InitializeCladding()

		Me.CurrentSilencerFilterResult = Me._model.SilencerfilterResult

		Me.AdjustOrdercodeChanges(True)
	End Sub

#End Region

#Region "Seriescladding`"

	Public Overrides Property SerieCladdingAndSilencer() As String
		Get
			Dim result As String = String.Empty
			' The text is the series alias followed by the presentation of part 01 option 01; for
			' example alias "TVZ" with presentation "D" gives "TVZD", the prefix the setter tests
			' for.
			result = $"{Me._model.NewOrdercode.SerieAlias}{Me._model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation}"

			If Me._model.SilencerData IsNot Nothing Then
				With Me._model.SilencerData
					' Appends the silencer order code up to its first slash with every occurrence
					' of the silencer series removed; Series "X" and OrderCode "X250/1" append "+X
					' 250", and Trim drops the trailing space when nothing is left after the
					' series is removed.
					result = (result & $"+{.Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}").Trim
				End With
			End If
			Return result
		End Get
		Set(ByVal value As String)
			' Any value not starting with "TVZD", an empty string included, sets part 01 option 01
			' to "None"; a Nothing value raises an exception at StartsWith.
			Dim tvzdSelected = value.StartsWith("TVZD")
			Me._model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(tvzdSelected, "D", "None"))
		End Set
	End Property

#End Region

	Public Overrides ReadOnly Property IsFlangedAtBothEnds() As Boolean
		Get
			'Type A only
			Return False
		End Get
	End Property
	''' <summary>
	''' Size is read and written through _model.NewOrdercode, while the visibility and title
	''' properties below read _ordercode; the same text forms the series-data key in SetSeriesData.
	''' </summary>
	Public Overrides Property Size() As String
		Get
			Return Me._model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get
		Set(ByVal value As String)
			Me._model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

#Region "Visibility & Titles"

	Public Overrides ReadOnly Property V1Visible() As Boolean
		Get
			' Only the Hidden state hides the field; Visible, ReadOnly and every other access
			' state count as visible.
			Return Not (Me._ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property
	Public Overrides ReadOnly Property V1Titel() As String
		Get
			' Titles are cleaned for display: opening braces, underscores and dots are removed and
			' a closing brace becomes a backslash, so "V_{1}" becomes "V1\".
			Return Me._ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property
	Public Overrides ReadOnly Property V2Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property
	Public Overrides ReadOnly Property V2Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property
	Public Overrides ReadOnly Property V3Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property
	Public Overrides ReadOnly Property V3Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property
	Public Overrides ReadOnly Property V4Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property
	Public Overrides ReadOnly Property V4Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property
	Public Overrides ReadOnly Property V5Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property
	Public Overrides ReadOnly Property V5Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property
	Public Overrides ReadOnly Property V6Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property
	Public Overrides ReadOnly Property V6Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

#End Region


#Region "SeriesData"

	''' <summary>
	''' Reports to the base class that size values are of type Integer.
	''' </summary>
	Protected Overrides ReadOnly Property SizeColumnType As Type
		Get
			Return GetType(Integer)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' The key is "TVZ" followed by the current Size text, so size "250" looks up "TVZ250".
		Me._model.SetSeriesData(Me._model.SeriesDataRepository($"TVZ{Size}"))
	End Sub

#End Region

#Region "SetRelevantOperatingValues"

	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		' Both tolerances come from the row of _resultTable at ResultRowIndex: lsMinFrom is the
		' fallback for V1 and lsMaxTo the fallback for V3.
		Dim resultRelatedIndex = Me.ResultRowIndex
		Dim ruleToleranceMin As Double = Me._resultTable.Rows(resultRelatedIndex).Item("lsMinFrom")
		Dim ruleToleranceMax As Double = Me._resultTable.Rows(resultRelatedIndex).Item("lsMaxTo")

		Dim o1 As OrderCodeOption = GetOption("08", "01")
		Dim o2 As OrderCodeOption = GetOption("08", "02")
		Dim o3 As OrderCodeOption = GetOption("08", "03")

		' Nothing is written when part 08 is in any state other than Visible or ReadOnly.
		If Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Visible Or Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ReadOnly Then

			' With constant volume flow both arguments are the rule minimum, so V1 takes lsMinFrom
			' whatever the series data holds; otherwise V1 takes VolumeFlowMin, falling back to
			' lsMinFrom when that is NaN.
			If Me.ConstantVolumeFlow = True Then

				'Constant volume flow!
				SetVolumeFlowAsCurrentSignatureValue(ruleToleranceMin, ruleToleranceMin, o1)

			Else

				'Note: for Mode 1, only set current volume flow value if it is different from its current value
				SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, ruleToleranceMin, o1)

			End If

			Dim v2Min As Double
			Dim v2Max As Double
			Dim v2Value As Double

			' V2 comes straight from VolumeFlow2 when it is a number; otherwise it is computed
			' between the V1 and V3 values, each falling back to its rule tolerance. V2 is passed
			' with NaN as fallback, so it is written as v2Value whenever that is a number.
			If Double.IsNaN(VolumeFlow2) = True Then

				'No second value --> Calculate a value between VV1 and VV3
				v2Min = If(Double.IsNaN(VolumeFlowMin), ruleToleranceMin, VolumeFlowMin)
				v2Max = If(Double.IsNaN(VolumeFlowMax), ruleToleranceMax, VolumeFlowMax)
				' Int floors the half span after a 0.5 bias: v2Min 100 and v2Max 300 give
				' Int(200.5 / 2) = Int(100.25) = 100, so V2 is 200; v2Max 303 gives Int(101.75) =
				' 101, so V2 is 201.
				v2Value = v2Min + Int((0.5 + v2Max - v2Min) / 2)

			Else

				'Use second value from SeriesData
				v2Value = VolumeFlow2

			End If

			'Volume flow 2
			SetVolumeFlowAsCurrentSignatureValue(v2Value, Double.NaN, o2)

			' V3 takes VolumeFlowMax, or lsMaxTo when VolumeFlowMax is NaN.
			SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, ruleToleranceMax, o3)

		End If

	End Sub

	''' <summary>
	''' Writes the chosen value into the option's current signature only when the option itself is
	''' Visible and the value differs from the one it holds.
	''' </summary>
	Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)

		'We have new value(s) and must apply it!
		Dim CurValue As Double
		' NewValue is InpValue unless that is NaN, in which case DataValue is used; when both are
		' NaN the new value is NaN.
		Dim NewValue As Double

		'Use either InpValue (valid) or DataValue
		NewValue = If(Double.IsNaN(InpValue), DataValue, InpValue)

		'Now compare current value (which we read from the current option) against the value to assign
		Dim oldValue As String = opt.CurrentSignature.GetValue(Of String)()
		' An empty signature reads as NaN; any other text is converted with CType, so non-numeric
		' text raises an exception here.
		CurValue = If(oldValue = String.Empty, Double.NaN, CType(oldValue, Double))

		' A ReadOnly option keeps its value, even though the caller also proceeds when part 08 as
		' a whole is ReadOnly.
		Dim fixedValue As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Visible
		' Double.Equals treats NaN as equal to NaN, so an empty current value with a NaN new value
		' counts as unchanged and nothing is written; current "120" against 120 is likewise left
		' alone.
		Dim valueChanged As Boolean = Not CurValue.Equals(NewValue)

		If fixedValue Then
			If valueChanged Then
				'New value different? Set new value!
				opt.SetCurrentSignatureValue(NewValue, True)
			End If
		End If

	End Sub

#End Region

	''' <summary>
	''' The control mode is held in part 05 option 01.
	''' </summary>
	Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
		Get
			Return Me.GetOption("05", "01")
		End Get
	End Property

	''' <summary>
	''' The V1 and V3 bounds are recomputed on every read by the private functions below; nothing is
	''' cached.
	''' </summary>
	Public Overrides ReadOnly Property V1RangeMin() As Double
		Get
			Return Me.SetV1RangeMin
		End Get
	End Property

	Public Overrides ReadOnly Property V1RangeMax() As Double
		Get
			Return Me.SetV1RangeMax
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMin() As Double
		Get
			Return Me.SetV3RangeMin
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMax() As Double
		Get
			Return Me.SetV3RangeMax
		End Get
	End Property

	''' <summary>
	''' Upper V3 bound: the largest VolumeFlowMaxMax over all repository entries divided by 3.6, so
	''' 720 gives 200; with an empty repository the range maximum of option 08/03 is returned
	''' without division.
	''' </summary>
	Private Function SetV3RangeMax() As Double
		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
		Else
			Return Me.GetOption("08", "03").Range.Max
		End If
	End Function

	''' <summary>
	''' Lower V3 bound: the smallest VolumeFlowMinMax over all repository entries divided by 3.6, or
	''' the range minimum of option 08/03 when the repository is empty.
	''' </summary>
	Private Function SetV3RangeMin() As Double
		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
		Else
			Return Me.GetOption("08", "03").Range.Min
		End If
	End Function

	''' <summary>
	''' V1 spans from the smallest VolumeFlowMinMin to the largest VolumeFlowMaxMin, and V3 from the
	''' smallest VolumeFlowMinMax to the largest VolumeFlowMaxMax, taken over every repository entry
	''' rather than only the one chosen by SetSeriesData.
	''' </summary>
	Private Function SetV1RangeMin() As Double
		'        Minmin              maxmin
		'   +------+                  +--+
		'x  | x  V1|               V3.| x|
		'   +------+                  +--+
		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
		Else
			Return Me.GetOption("08", "01").Range.Min
		End If
	End Function

	''' <summary>
	''' Upper V1 bound: the largest VolumeFlowMaxMin divided by 3.6, or the range maximum of option
	''' 08/01 when the repository is empty.
	''' </summary>
	Private Function SetV1RangeMax() As Double
		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
		Else
			Return Me.GetOption("08", "01").Range.Max
		End If
	End Function

End Class

#End Region

#Region "Tvr_L.cls"

''' <summary>
''' Binding data for the TVR series; it follows TvzVariBindingData except that the cladding text
''' reads part 01 option 02 and adds the silencer length, and the series key uses the prefix "TVR".
''' </summary>
Public Class TvrExVariBindingData
	Inherits LabControlBindingDataBase


#Region "C'tor"

	''' <summary>
	''' Same order as for TVZ: base, cladding, silencer filter result, then
	''' AdjustOrdercodeChanges(True).
	''' </summary>
	Public Sub New(ByVal model As LabControlData)
		MyBase.New(model)
		Me.InitializeCladding()

		Me.CurrentSilencerFilterResult = Me._model.SilencerfilterResult

		Me.AdjustOrdercodeChanges(True)
	End Sub

#End Region

#Region "Seriescladding"

	Public Overrides Property SerieCladdingAndSilencer() As String
		Get
			Dim result As String = String.Empty
			' The text is the series alias followed by the presentation of part 01 option 02.
			result = $"{Me._model.NewOrdercode.SerieAlias}{Me._model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation}"

			If Me._model.SilencerData IsNot Nothing Then
				With Me._model.SilencerData
					' Series "X", OrderCode "X250/1" and Length 1000 append "+X 250/x1000"; no
					' Trim is applied here.
					result &= $"+{.Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{.Length}"
				End With
			End If
			Return result
		End Get
		Set(ByVal value As String)

		End Set
	End Property

#End Region

	Public Overrides ReadOnly Property IsFlangedAtBothEnds() As Boolean
		Get
			'Type A only
			Return False
		End Get
	End Property

	''' <summary>
	''' Size is stored in part 02 option 01 and also forms the series-data key.
	''' </summary>
	Public Overrides Property Size() As String
		Get
			Return Me._model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get
		Set(ByVal value As String)
			Me._model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

#Region "Visibility & Titles"

	Public Overrides ReadOnly Property V1Visible() As Boolean
		Get
			' Only the Hidden state hides V1; the other five fields follow the same rule for
			' options 02 to 06.
			Return Not (Me._ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property

	Public Overrides ReadOnly Property V1Titel() As String
		Get
			' Same title cleaning as for TVZ, so "V_{1}" becomes "V1\".
			Return Me._ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V2Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property

	Public Overrides ReadOnly Property V2Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V3Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property

	Public Overrides ReadOnly Property V3Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V4Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property

	Public Overrides ReadOnly Property V4Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V5Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property

	Public Overrides ReadOnly Property V5Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V6Visible() As Boolean
		Get
			Return Not (Me._ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.Hidden)
		End Get
	End Property

	Public Overrides ReadOnly Property V6Titel() As String
		Get
			Return Me._ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

#End Region

#Region "SeriesData"

	Protected Overrides ReadOnly Property SizeColumnType As Type
		Get
			Return GetType(Integer)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' The key is "TVR" followed by the size, so size "250" looks up "TVR250".
		Me._model.SetSeriesData(Me._model.SeriesDataRepository($"TVR{Size}"))
	End Sub


#End Region

#Region "SetRelevantOperatingValues"

	''' <summary>
	''' Same flow as for TVZ: V1 from the rule minimum or VolumeFlowMin, V2 from VolumeFlow2 or a
	''' computed middle value, V3 from VolumeFlowMax or the rule maximum, all only when part 08 is
	''' Visible or ReadOnly.
	''' </summary>
	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		Dim resultRelatedIndex = Me.ResultRowIndex
		Dim ruleToleranceMin As Double = Me._resultTable.Rows(resultRelatedIndex).Item("lsMinFrom")
		Dim ruleToleranceMax As Double = Me._resultTable.Rows(resultRelatedIndex).Item("lsMaxTo")

		Dim o1 As OrderCodeOption = GetOption("08", "01")
		Dim o2 As OrderCodeOption = GetOption("08", "02")
		Dim o3 As OrderCodeOption = GetOption("08", "03")

		If Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Visible Or Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ReadOnly Then

			If Me.ConstantVolumeFlow = True Then

				'Constant volume flow!
				SetVolumeFlowAsCurrentSignatureValue(ruleToleranceMin, ruleToleranceMin, o1)

			Else

				'Note: for Mode 1, only set current volume flow value if it is different from its current value
				SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, ruleToleranceMin, o1)

			End If

			Dim v2Min As Double
			Dim v2Max As Double
			Dim v2Value As Double

			If Double.IsNaN(VolumeFlow2) = True Then

				'No second value --> Calculate a value between VV1 and VV3
				v2Min = If(Double.IsNaN(VolumeFlowMin), ruleToleranceMin, VolumeFlowMin)
				v2Max = If(Double.IsNaN(VolumeFlowMax), ruleToleranceMax, VolumeFlowMax)
				' With v2Min 50 and v2Max 151, Int(101.5 / 2) = Int(50.75) = 50, so V2 is 100.
				v2Value = v2Min + Int((0.5 + v2Max - v2Min) / 2)

			Else

				'Use second value from SeriesData
				v2Value = VolumeFlow2

			End If

			'Volume flow 2 (TVR only)
			SetVolumeFlowAsCurrentSignatureValue(v2Value, Double.NaN, o2)

			SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, ruleToleranceMax, o3)

		End If

	End Sub

	''' <summary>
	''' Writes only to a Visible option and only when the value changes; NaN input falls back to
	''' DataValue.
	''' </summary>
	Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)

		'We have new value(s) and must apply it!
		Dim CurValue As Double
		Dim NewValue As Double

		'Use either InpValue (valid) or DataValue
		NewValue = If(Double.IsNaN(InpValue), DataValue, InpValue)

		'Now compare current value (which we read from the current option) against the value to assign
		Dim oldValue As String = opt.CurrentSignature.GetValue(Of String)()
		' An empty signature reads as NaN, so it matches a NaN new value and no write happens.
		CurValue = If(oldValue = String.Empty, Double.NaN, CType(oldValue, Double))

		Dim fixedValue As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Visible
		Dim valueChanged As Boolean = Not CurValue.Equals(NewValue)

		If fixedValue Then
			If valueChanged Then
				'New value different? Set new value!
				opt.SetCurrentSignatureValue(NewValue, True)
			End If
		End If

	End Sub

#End Region

	Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
		Get
			Return Me.GetOption("05", "01")
		End Get
	End Property

	Public Overrides ReadOnly Property V1RangeMin() As Double
		Get
			Return Me.SetV1RangeMin
		End Get
	End Property

	Public Overrides ReadOnly Property V1RangeMax() As Double
		Get
			Return Me.SetV1RangeMax
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMin() As Double
		Get
			Return Me.SetV3RangeMin
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMax() As Double
		Get
			Return Me.SetV3RangeMax
		End Get
	End Property

	''' <summary>
	''' Largest VolumeFlowMaxMax over all entries divided by 3.6, or the option 08/03 range maximum
	''' when the repository is empty.
	''' </summary>
	Private Function SetV3RangeMax() As Double

		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
		Else
			Return Me.GetOption("08", "03").Range.Max
		End If
	End Function

	Private Function SetV3RangeMin() As Double

		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
		Else
			Return Me.GetOption("08", "03").Range.Min
		End If
	End Function

	''' <summary>
	''' Smallest VolumeFlowMinMin over all entries divided by 3.6, or the option 08/01 range minimum
	''' when the repository is empty.
	''' </summary>
	Private Function SetV1RangeMin() As Double
		'        Minmin              maxmin
		'   +------+                  +--+
		'x  | x  V1|               V3.| x|
		'   +------+                  +--+

		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
		Else
			Return Me.GetOption("08", "01").Range.Min
		End If
	End Function

	Private Function SetV1RangeMax() As Double

		If Me._model.SeriesDataRepository.Count > 0 Then
			Return Me._model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
		Else
			Return Me.GetOption("08", "01").Range.Max
		End If
	End Function

End Class

#End Region
