' Adapts a lab-control data model to the TVR series for binding. The series string is the order
' code's series alias plus option "02" of part "01", the size lives in part "02", and the six
' options of part "08" appear as volume flows V1 to V6. After a result row is chosen,
' SetRelevantOperatingValuesInternal writes V1, V2 and V3 into editable options, using the row's
' lsMinFrom and lsMaxTo where the user values are NaN. The V1 and V3 ranges come from every series
' repository entry, and the control mode is read from part "05".
Imports CYSADEX.Core.Model

Public Class TvrExVariBindingData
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
	''' gibt Serie mit Verkleidungsart und ggf. Schalldämpferserie, z.B. "DBA1D+RSD75.4"
	''' </summary>
	Public Overrides Property SerieCladdingAndSilencer As String
		Get
			Dim s As String = String.Empty
			' Alias "TVR" and option presentation "D" give "TVRD". Silencer data appends "+Series
			' rest/xLength", where rest is the order code before the first slash with the series
			' text removed. Assignments are discarded because the setter is empty.
			s = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation
			If _model.SilencerData IsNot Nothing Then
				With _model.SilencerData
					s &= $"+{ .Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{ .Length}"
				End With
			End If

			Return s
		End Get
		Set(value As String)
			'not used
		End Set
	End Property

	''' <summary>
	''' gibt an, ob die Option "Beide Seiten geflanscht" zutrifft
	''' </summary>
	Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
		Get
			' The both-ends-flanged option never applies to this series.
			Return False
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
			' Size is stored in and read from part "02" option "01", so getter and setter stay in
			' step.
			_model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

	Public Overrides ReadOnly Property V1Visible() As Boolean
		Get
			' Vn is backed by option n of part "08" and is hidden only while that option is
			' Locked.
			Return Not (_ordercode.GetPart("08").GetOption("01").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Locked)
		End Get
	End Property

	Public Overrides ReadOnly Property V1Titel() As String
		Get
			' Display titles drop "{", "_" and "." and turn "}" into a backslash, so "{V_1.x}"
			' becomes "V1x\".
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
			Return GetType(Int32)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' The repository key is "TVR" plus the size, e.g. "TVR250".
		_model.SetSeriesData(_model.SeriesDataRepository("TVR" & Size))
	End Sub

	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		' The selected row's lsMinFrom and lsMaxTo stand in for NaN user values of V1 and V3.
		Dim index As Integer = ResultRowIndex()
		Dim lsMinFrom As Double = CDbl(_resultTable.Rows(index)("lsMinFrom"))
		Dim lsMaxTo As Double = CDbl(_resultTable.Rows(index)("lsMaxTo"))

		Dim ocOnV1 As OC.OrderCodeOption = GetOption("08", "01")
		Dim ocOnV2 As OC.OrderCodeOption = GetOption("08", "02")
		Dim ocOnV3 As OC.OrderCodeOption = GetOption("08", "03")

		' Writes happen only while part "08" is Editable or PreConfigured, and then only to
		' options that are Editable themselves.
		If _ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable Or
			_ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.PreConfigured Then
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
				' The default V2 is the floored midpoint, so v1 = 50 and v3Max = 150 give 50 +
				' Int(100.5 / 2) = 50 + 50 = 100.
				v3Min = v1 + Int((0.5 + v3Max - v1) / 2)
			Else
				v3Min = VolumeFlow2
			End If
			SetVolumeFlowAsCurrentSignatureValue(v3Min, Double.NaN, ocOnV2)
			SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, lsMaxTo, ocOnV3)
		End If
	End Sub

	''' <summary>
	''' Uses InpValue unless it is NaN, then compares with the stored signature, where empty text
	''' reads as NaN and NaN equals NaN under Double.Equals. Only a changed value is written, and
	''' only into an Editable option.
	''' </summary>
	Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)
		Dim value As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
		With opt
			Dim sigValue As String = .CurrentSignature.GetValue(Of String)
			Dim result As Double = If(sigValue = String.Empty, Double.NaN, CDbl(sigValue))
			Dim writeValue As Boolean = .AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable
			Dim valueAlreadySet As Boolean = Not result.Equals(value)
			If writeValue AndAlso valueAlreadySet Then
				.SetCurrentSignatureValue(value, True)
			End If
		End With
	End Sub

	Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
		Get
			' Control mode comes from option "01" of part "05".
			Return GetOption("05", "01")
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
	''' Ranges cover all repository entries, not only the current size. V3 max is the largest
	''' VolumeFlowMaxMax divided by 3.6, so 720 gives 200. An empty repository falls back to the
	''' option's configured range.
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
	''' V1 min takes the smallest VolumeFlowMinMin and V1 max the largest VolumeFlowMaxMin; V3 min
	''' takes the smallest VolumeFlowMinMax; each is divided by 3.6.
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

#End Region

End Class
