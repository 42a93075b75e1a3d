''' <summary>
''' Binds a LabControlData model to the lab-control view by exposing order-code parts as overridable
''' properties: size comes from part 02, the end type from part 01 option 03, and six volume-flow
''' fields from part 08. SetRelevantOperatingValuesInternal fills the min, nominal and max
''' volume-flow options from user inputs, falling back to limits in the current result-table row,
''' and writes only options that are changeable and whose value differs. Range bounds come from the
''' model's series data repository divided by 3.6, or from the options' own ranges when the
''' repository is empty. Series data is looked up by the series alias with "-Ex" removed, plus the
''' size. Acoustic, noise, filter and cladding features are switched off by constant overrides.
''' </summary>
Public Class AkExVariBindingData
	Inherits LabControlBindingDataBase

	''' <summary>
	''' The constructor runs in a fixed order: the base constructor stores the model, cladding is
	''' set up, and the silencer filter result is copied from the model before
	''' AdjustOrdercodeChanges(True) is called, so that call sees both already in place.
	''' </summary>
	Public Sub New(ByVal model As Data.LabControlData)
		MyBase.New(model)
		Me.InitializeCladding()
		Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
		MyBase.AdjustOrdercodeChanges(True)
	End Sub

#Region "Base overrides"

	''' <summary>
	''' The getter always returns the series alias of the new order code, and the setter discards
	''' any assigned value, so writes from the view have no effect.
	''' </summary>
	Public Overrides Property SerieCladdingAndSilencer As String
		Get
			Return MyBase._model.NewOrdercode.SerieAlias
		End Get
		Set(value As String)
			'do nothing
		End Set
	End Property

	''' <summary>
	''' True only when option 03 of part 01 exists and its current signature key equals "FL" in an
	''' ordinal, case-insensitive comparison, so "fl" also matches; a missing option gives False.
	''' </summary>
	Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
		Get
			Dim o As Core.Model.IOC.IOrderCodeOption = MyBase._model.NewOrdercode.GetPart("01").GetOption("03")
			Return If(o Is Nothing, False, String.Compare("FL", o.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0)
		End Get
	End Property

	''' <summary>
	''' Same lookup as IsFlangedAtBothEnds but matches the key "BK"; since one key cannot equal both
	''' strings, at most one of the two properties is True.
	''' </summary>
	Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
		Get
			Dim o As Core.Model.IOC.IOrderCodeOption = MyBase._model.NewOrdercode.GetPart("01").GetOption("03")
			Return If(o Is Nothing, False, String.Compare("BK", o.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0)
		End Get
	End Property

	''' <summary>
	''' The constant-volume-flow page is offered only for a Vari control whose model has no
	''' controller component.
	''' </summary>
	Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
		Get
			Return Me.IsVariControl AndAlso Not MyBase._model.HasControllerComponent
		End Get
	End Property

	''' <summary>
	''' Size is the presentation text of part 02 option 01, and setting it passes the text to
	''' SetCurrent on that option; this text is also the suffix of the series key built in
	''' SetSeriesData.
	''' </summary>
	Public Overrides Property Size() As String
		Get
			Return MyBase._model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get
		Set(ByVal value As String)
			MyBase._model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

	''' <summary>
	''' A field counts as visible for every access state except Invisible, so Fix and Changeable
	''' options are both shown; V2 to V6 follow the same rule with options 02 to 06 of part 08.
	''' </summary>
	Public Overrides ReadOnly Property V1Visible() As Boolean
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Invisible
		End Get
	End Property

	''' <summary>
	''' The title is cleaned for display: "{" is dropped, "}" becomes a backslash, and underscores
	''' and dots are removed, so "{V}_{min}" becomes "V\min\". V2 to V6 titles are cleaned the same
	''' way.
	''' </summary>
	Public Overrides ReadOnly Property V1Titel() As String
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V2Visible() As Boolean
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible
		End Get
	End Property

	Public Overrides ReadOnly Property V2Titel() As String
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V3Visible() As Boolean
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Invisible
		End Get
	End Property

	Public Overrides ReadOnly Property V3Titel() As String
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property


	Public Overrides ReadOnly Property V4Visible() As Boolean
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Invisible
		End Get
	End Property

	Public Overrides ReadOnly Property V4Titel() As String
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property


	Public Overrides ReadOnly Property V5Visible() As Boolean
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Invisible
		End Get
	End Property

	Public Overrides ReadOnly Property V5Titel() As String
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property


	Public Overrides ReadOnly Property V6Visible() As Boolean
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Invisible
		End Get
	End Property

	Public Overrides ReadOnly Property V6Titel() As String
		Get
			'volumeflow gleich OC/Opt (Fallunterscheidung)
			Return MyBase._ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	''' <summary>
	''' Size values of this series are typed as Integer in the size column.
	''' </summary>
	Protected Overrides ReadOnly Property SizeColumnType As System.Type
		Get
			Return GetType(Integer)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' The key is the series alias with every "-Ex" removed, followed by the Size text; alias
		' "AB-Ex" with size "250" gives "AB250". The entry found under that key becomes the
		' model's series data.
		Me._model.SetSeriesData(Me._model.SeriesDataRepository(Me._model.NewOrdercode.SerieAlias.Replace("-Ex", "") & Me.Size))
	End Sub

	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		' Fills part 08 options 01, 02 and 03 (min, nominal, max). Both cells "lsMinFrom" and
		' "lsMaxTo" of the result row must hold numbers, because they are converted to Double.
		Dim resindex As Integer = Me.ResultRowIndex()
		Dim lowerValLimit As Double = Me._resultTable.Rows(resindex)("lsMinFrom")
		Dim upperValLimit As Double = Me._resultTable.Rows(resindex)("lsMaxTo")
		Dim minOpt As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "01")
		Dim medOpt As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "02")
		Dim maxOpt As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "03")

		' Nothing is written unless part 08 as a whole is Changeable or Fix; each option is still
		' checked for Changeable inside SetVolumeFlowAsCurrentSignatureValue.
		If Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Changeable Or Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Fix Then


			' In constant mode the minimum is forced to the row's lower limit, and any entered
			' VolumeFlowMin is ignored.
			If MyBase.ConstantVolumeFlow Then
				'Volumeflow wird gleich gesetzt
				Me.SetVolumeFlowAsCurrentSignatureValue(lowerValLimit, lowerValLimit, minOpt)
			Else
				' Otherwise an entered minimum wins, and a NaN minimum falls back to the lower
				' limit.
				Me.SetVolumeFlowAsCurrentSignatureValue(MyBase.VolumeFlowMin, lowerValLimit, minOpt)
			End If

			'wenn kein gültiger Wert für Nennvolumen eingegeben, neuen gültigen nennvolumen ermitteln
			Dim tempMedVf As Double
			' With no nominal value entered, the nominal is placed near the middle of the range,
			' each end taken from user input or, if NaN, from the row limits. Int floors the
			' half-width: for 100 and 401, (0.5 + 301) / 2 = 150.75, floored to 150, which gives
			' 250.
			If Double.IsNaN(MyBase.VolumeFlow2) Then
				'wenn Min vorgegeben
				Dim lowerLimit As Double = If(Double.IsNaN(MyBase.VolumeFlowMin), lowerValLimit, MyBase.VolumeFlowMin)
				Dim upperLimit As Double = If(Double.IsNaN(MyBase.VolumeFlowMax), upperValLimit, MyBase.VolumeFlowMax)
				tempMedVf = lowerLimit + Int((0.5 + upperLimit - lowerLimit) / 2)
			Else
				'wenn Nennvolumen gültig
				tempMedVf = MyBase.VolumeFlow2
			End If

			' The nominal gets no fallback value, because tempMedVf has already been resolved
			' above.
			Me.SetVolumeFlowAsCurrentSignatureValue(tempMedVf, Double.NaN, medOpt)
			' The maximum uses the entered VolumeFlowMax, or the row's upper limit when that is
			' NaN.
			Me.SetVolumeFlowAsCurrentSignatureValue(MyBase.VolumeFlowMax, upperValLimit, maxOpt)
		End If
	End Sub

	'SetVolumeflowValue
	''' <summary>
	''' Setzt den Volumeflow-Au(sgabe)-Pack-Value auf den gültigen Eingabewert, wenn dieser einen gültigen Datenbankwert vorgegeben hat
	''' </summary>
	''' <param name="InpValue"></param>
	''' <param name="DataValue"></param>
	''' <param name="opt"></param>
	''' <remarks></remarks>
	Private Overloads Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
		' The input is used unless it is NaN, in which case the fallback is used. The current
		' value is read as a string: an empty string counts as NaN, and any other text is parsed
		' by CDbl under current culture rules.
		Dim tempVolumeflow As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
		Dim CurrVal As String = opt.CurrentSignature.GetValue(Of String)()
		Dim tempCurrent As Double = If(CurrVal = String.Empty, Double.NaN, CDbl(CurrVal))
		Dim test As Boolean = (opt.AccessState = Core.Model.Enumeration.AccessState.Changeable)
		' Double.Equals treats NaN as equal to NaN, unlike =, so an empty current value with a NaN
		' target is left alone, while any other difference counts as a change.
		Dim test1 As Boolean = Not tempCurrent.Equals(tempVolumeflow)
		If test _
			AndAlso test1 Then

			' The method writes only to a Changeable option and only on a real change, so running
			' it again with unchanged values writes nothing.
			opt.SetCurrentSignatureValue(tempVolumeflow, True)

		End If
	End Sub

	'SetVolumeFlowAsCurrentSignatureValue
#End Region

#Region "Cached Range Properties"

	'Volumenstrom1
	Public Overrides ReadOnly Property ControlModeOption() As Core.Model.IOC.IOrderCodeOption
		Get
			' This binding exposes no control-mode option, and callers receive Nothing.
			Return Nothing
		End Get
	End Property


#End Region

#Region "Range properties"

	''' <summary>
	''' V1 and V3 range bounds are recomputed on every read, with nothing cached.
	''' </summary>
	Public Overrides ReadOnly Property V1RangeMin() As Double
		Get
			Return SetV1RangeMin()
		End Get
	End Property


	Public Overrides ReadOnly Property V1RangeMax() As Double
		Get
			Return SetV1RangeMax()
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMin() As Double
		Get
			Return SetV3RangeMin()
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMax() As Double
		Get
			Return SetV3RangeMax()
		End Get
	End Property

	'Maximaler Volumenstrom Bereich max
	Private Function SetV3RangeMax() As Double
		' With series data loaded, the bound is the largest VolumeFlowMaxMax across every
		' repository entry, not only the current size, divided by 3.6, so 720 gives 200. With an
		' empty repository, the range max of option 03 is returned unscaled.
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
		Else
			Return GetOption("08", "03").Range.Max
		End If
	End Function

	'Maximaler Volumenstrom Bereich min
	Private Function SetV3RangeMin() As Double
		' This is the smallest VolumeFlowMinMax across all entries, divided by 3.6; with an empty
		' repository it falls back to the range min of option 03.
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
		Else
			Return GetOption("08", "03").Range.Min
		End If
	End Function

	'Minimaler Volumenstrom Bereich Min
	Private Function SetV1RangeMin() As Double
		' This is the smallest VolumeFlowMinMin across all entries, divided by 3.6; otherwise it
		' is the range min of option 01.
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
		Else
			Return GetOption("08", "01").Range.Min
		End If
	End Function

	'Minimaler Volumenstrom Bereich Max
	Private Function SetV1RangeMax() As Double
		' This is the largest VolumeFlowMaxMin across all entries, divided by 3.6; otherwise it is
		' the range max of option 01.
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
		Else
			Return GetOption("08", "01").Range.Max
		End If
	End Function


	''' <summary>
	''' This and the following flags are constants. They switch off acoustic input and data,
	''' cladding, pressure-drop input, generated and radiated noise, the filter group, the silencer
	''' filter and volume-flow relevance, and they keep the first split container collapsed.
	''' </summary>
	Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides ReadOnly Property CanHaveCladding As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsDeltaPInputRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsGeneratedNoiseInputRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsRadiatedNoiseInputRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsRadiatedNoiseOutputRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsSilencerFilterRelevant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean
		Get
			Return False
		End Get
	End Property

#End Region

End Class
