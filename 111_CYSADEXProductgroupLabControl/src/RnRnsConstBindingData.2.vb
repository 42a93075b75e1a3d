' Adapts a lab-control data model to the RN and RNS series by reading and writing its order code.
' Part "01" holds series and cladding, part "02" the size, and the six options of part "08" the
' volume flows shown as V1 to V6. The series and size strings built here feed the result-table
' lookup. On a miss, that lookup retries without the silencer and then with the RN/RNS prefix
' swapped, writing the swapped series back into the order code. Once a row is chosen,
' SetRelevantOperatingValuesInternal uses its lsMinFrom and lsMaxTo as fallbacks while it writes
' V1, V2 and V3. The V1 and V3 ranges come from the whole series repository, divided by 3.6.
Imports CYSADEX.Core.Model

Public Class RnRnsConstBindingData
	Inherits LabControlBindingDataBase

#Region "CTOR"

	''' <summary>
	''' Cladding is initialised and the silencer filter result is copied from the model before
	''' AdjustOrdercodeChanges(True) runs.
	''' </summary>
	Public Sub New(model As Data.LabControlData)
		MyBase.New(model)
		InitializeCladding()
		CurrentSilencerFilterResult = _model.SilencerfilterResult
		Me.AdjustOrdercodeChanges(True)
	End Sub

#End Region

#Region "Methods / Overrides"

	''' <summary>
	''' The constant volume flow page is offered only when IsVariControl holds and the model has no
	''' controller component.
	''' </summary>
	Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
		Get
			Return IsVariControl AndAlso Not _model.HasControllerComponent
		End Get
	End Property

	Public Overrides ReadOnly Property CanHaveSilencer As Boolean
		Get
			' A sub-item whose part "01" signature key is "RNS" never gets a silencer; in every
			' other case the model decides.
			If IsProductSubItem AndAlso _model.NewOrdercode.GetPart("01").CurrentSignature.SignaturKey = "RNS" Then
				Return False
			End If
			Return _model.CanHaveSilencer
		End Get
	End Property

	''' <summary>
	''' gibt Serie mit Verkleidungsart und ggf. Schalldämpferserie, z.B. "DBA1D+RSD75.4"
	''' </summary>
	Public Overrides Property SerieCladdingAndSilencer As String
		Get
			' Built from the part "01" signature presentation plus its option "01" presentation,
			' so "RN" and "D" give "RND". With silencer data, Series "X", OrderCode "X100/5" and
			' Length 500 append "+X 100/x500": the series text is removed from the order code part
			' before the first slash.
			Dim s As String = String.Empty
			s = _model.NewOrdercode.GetPart("01").CurrentSignature.Presentation & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
			If _model.SilencerData IsNot Nothing Then
				With _model.SilencerData
					s &= $"+{ .Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{ .Length}"
				End With
			End If

			Return s
		End Get
		Set(value As String)
			' Only the prefix is read. "RNS…" selects series RNS and anything else selects RN. The
			' cladding option becomes "D" only for values starting with "RND", otherwise "None".
			' Any silencer suffix in the value is ignored.
			Dim serie As String = If(value.StartsWith("RNS"), "RNS", "RN")
			Dim cladding As Boolean = value.StartsWith("RND")

			Dim p As Core.Model.IOC.IOrderCodePart = _model.NewOrdercode.GetPart("01")
			p.SetCurrent(serie)
			p.GetOption("01").SetCurrent(If(cladding, "D", "None"))
		End Set
	End Property

	Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
		Get
			' String.Compare without options is case-sensitive, so only an exact "BK" presentation
			' of option "03" counts.
			Return String.Compare("BK", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation) = 0
		End Get
	End Property

	''' <summary>
	''' gibt Größe des Gerätes, z.B. "225"
	''' </summary>
	Public Overrides Property Size As String
		Get
			'Return size from Signature, so it´s a quick solution
			Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get
		Set(value As String)
			' The getter reads the same option, so Size always reflects what was last written into
			' part "02" option "01".
			_model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

	Public Overrides ReadOnly Property V1Visible() As Boolean
		Get
			' Vn is backed by option n of part "08"; the field is hidden only when that option is
			' Locked, and any other access state keeps it visible.
			Return Not (_ordercode.GetPart("08").GetOption("01").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V1Titel() As String
		Get
			' Titles are cleaned for display: "{", "_" and "." are removed and "}" becomes a
			' backslash, so "{V_min}" becomes "Vmin\".
			Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V2Visible() As Boolean
		Get
			Return Not (_ordercode.GetPart("08").GetOption("02").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V2Titel() As String
		Get
			Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V3Visible() As Boolean
		Get
			Return Not (_ordercode.GetPart("08").GetOption("03").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V3Titel() As String
		Get
			Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V4Visible() As Boolean
		Get
			Return Not (_ordercode.GetPart("08").GetOption("04").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V4Titel() As String
		Get
			Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V5Visible() As Boolean
		Get
			Return Not (_ordercode.GetPart("08").GetOption("05").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V5Titel() As String
		Get
			Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V6Visible() As Boolean
		Get
			Return Not (_ordercode.GetPart("08").GetOption("06").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V6Titel() As String
		Get
			Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Protected Overrides ReadOnly Property SizeColumnType As Type
		Get
			' The result table's size column is typed Int32 even though Size is exposed as a
			' string.
			Return GetType(Int32)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' The repository key is "RN" plus the size, e.g. "RN225", for both the RN and RNS series.
		_model.SetSeriesData(_model.SeriesDataRepository("RN" & Size))
	End Sub

	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		' lsMinFrom and lsMaxTo of the row at ResultRowIndex stand in for V1 and V3 whenever the
		' user values are NaN.
		Dim index As Integer = ResultRowIndex()
		Dim lsMinFrom As Double = CDbl(_resultTable.Rows(index)("lsMinFrom"))
		Dim lsMaxTo As Double = CDbl(_resultTable.Rows(index)("lsMaxTo"))

		Dim ocOnV1 As OC.OrderCodeOption = GetOption("08", "01")
		Dim ocOnV2 As OC.OrderCodeOption = GetOption("08", "02")
		Dim ocOnV3 As OC.OrderCodeOption = GetOption("08", "03")

		' Nothing is written unless part "08" is Editable or PreConfigured. Each option is checked
		' again for Editable inside SetVolumeFlowAsCurrentSignatureValue.
		If _ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable Or
			_ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.PreConfigured Then
			' With constant volume flow, V1 is forced to the row's lsMinFrom regardless of
			' VolumeFlowMin.
			If ConstantVolumeFlow = True Then
				SetVolumeFlowAsCurrentSignatureValue(lsMinFrom, lsMinFrom, ocOnV1)
			Else
				SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, lsMinFrom, ocOnV1)
			End If
			Dim v1 As Double
			Dim v3Max As Double
			Dim v3Min As Double
			If Double.IsNaN(VolumeFlow2) Then
				v1 = If(Double.IsNaN(VolumeFlowMin), lsMinFrom, VolumeFlowMin)
				v3Max = If(Double.IsNaN(VolumeFlowMax), lsMaxTo, VolumeFlowMax)
				' Without a V2 entry, V2 defaults to the floored midpoint of V1 and V3. For
				' example, v1 = 100 and v3Max = 301 give 100 + Int(201.5 / 2) = 100 + 100 = 200.
				v3Min = v1 + Int((0.5 + v3Max - v1) / 2)
			Else
				v3Min = VolumeFlow2
			End If
			' V2 gets NaN as its fallback because v3Min has already been resolved above.
			SetVolumeFlowAsCurrentSignatureValue(v3Min, Double.NaN, ocOnV2)
			SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, lsMaxTo, ocOnV3)
		End If

	End Sub

	''' <summary>
	''' Uses InpValue, or DataValue when InpValue is NaN. It writes only when the option is Editable
	''' and the value differs from the stored signature. An empty stored value reads as NaN, and
	''' Double.Equals treats NaN as equal to NaN, so a NaN value over an empty signature writes
	''' nothing. CDbl parses the stored text by the current culture.
	''' </summary>
	Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)
		Dim value As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
		With opt
			Dim sigValue As String = .CurrentSignature.GetValue(Of String)
			Dim result As Double = If(sigValue = String.Empty, Double.NaN, CDbl(sigValue))
			Dim writeValue As Boolean = .AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable
			' valueAlreadySet holds True when the stored value differs from value, which is the
			' case that triggers the write.
			Dim valueAlreadySet As Boolean = Not result.Equals(value)
			If writeValue AndAlso valueAlreadySet Then
				.SetCurrentSignatureValue(value, True)
			End If
		End With
	End Sub

	''' <inheritdoc />
	Public Overrides Function GetResultRowBySeriesAndSize(serieCladdingAndSilencerLocal As String, sizeLocal As String) As DataRow
		' SingleOrDefault throws if several rows share the same Size and Serie. It returns Nothing
		' when no row matches, and that starts the fallbacks below.
		Dim result = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(Function(dr As DataRow) CStr(dr("Size")) = sizeLocal AndAlso CStr(dr("Serie")) = serieCladdingAndSilencerLocal)
		If result Is Nothing Then
			' The second try matches on the first element returned by RemoveSilencerFromSerie.
			Dim serieCladdingAndSilencerLocalWs = RemoveSilencerFromSerie(serieCladdingAndSilencerLocal)
			result = ResultTable.Rows.OfType(Of DataRow).SingleOrDefault(Function(dr As DataRow) CStr(dr("Size")) = sizeLocal AndAlso CStr(dr("Serie")) = serieCladdingAndSilencerLocalWs(0))
			If result Is Nothing Then
				' The last try swaps the prefix, so "RND" becomes "RNSD" and "RNSD" becomes "RND".
				' The swapped series is assigned to SerieCladdingAndSilencer before the base
				' lookup, so this lookup also changes the order code.
				If serieCladdingAndSilencerLocal.StartsWith("RNS") Then
					serieCladdingAndSilencerLocal = serieCladdingAndSilencerLocal.Replace("RNS", "RN")
				ElseIf serieCladdingAndSilencerLocal.StartsWith("RN") Then
					serieCladdingAndSilencerLocal = serieCladdingAndSilencerLocal.Replace("RN", "RNS")
				End If
				SerieCladdingAndSilencer = serieCladdingAndSilencerLocal
				result = MyBase.GetResultRowBySeriesAndSize(serieCladdingAndSilencerLocal, sizeLocal)
			End If
		End If

		Return result
	End Function

	Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
		Get
			' This series has no control mode option, so callers receive Nothing.
			Return Nothing
		End Get
	End Property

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

	''' <summary>
	''' Ranges span every repository entry, not only the current size. V3 max is the largest
	''' VolumeFlowMaxMax divided by 3.6, so 1800 gives 500. With an empty repository, the option's
	''' own range is used.
	''' </summary>
	Private Function SetV3RangeMax() As Double

		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
		Else
			Return GetOption("08", "03").Range.Max
		End If

	End Function

	Private Function SetV3RangeMin() As Double

		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
		Else
			Return GetOption("08", "03").Range.Min
		End If

	End Function

	''' <summary>
	''' V1 min takes the smallest VolumeFlowMinMin, V1 max the largest VolumeFlowMaxMin and V3 min
	''' the smallest VolumeFlowMinMax, each divided by 3.6.
	''' </summary>
	Private Function SetV1RangeMin() As Double

		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
		Else
			Return GetOption("08", "01").Range.Min
		End If

	End Function

	Private Function SetV1RangeMax() As Double

		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
		Else
			Return GetOption("08", "01").Range.Max
		End If

	End Function

	''' <inheritdoc />
	Public Overrides Function IsValidResult(dataRow As DataRow) As Boolean
		' Outside a product sub-item every row is accepted. Inside one, the row's SeriesBase must
		' equal the presentation of part 0's signature, and its trimmed Size must equal Size.
		If Not IsProductSubItem Then
			Return True
		End If

		Return _model.NewOrdercode.GetPart(0).CurrentSignature.Presentation = dataRow("SeriesBase").ToString() AndAlso Size = dataRow("Size").ToString().Trim()
	End Function

	''' <inheritdoc />
	Public Overrides ReadOnly Property IsCladdingFilterRelevant As Boolean
		Get
			Return MyBase.IsCladdingFilterRelevant
		End Get
	End Property

#End Region

End Class
