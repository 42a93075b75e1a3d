' Binds a LabControlData model to order code options for one control type. Size lives in part 02
' option 01, cladding in part 01 option 01, and the volume flow options V1 to V6 in part 08. The
' constructor prepares cladding and silencer filter state before AdjustOrdercodeChanges runs.
' SetRelevantOperatingValuesInternal reads the minimum and maximum flows from the row chosen by
' ResultRowIndex and writes V1, V2 and V3 through one helper that changes only writeable options.
' The range properties aggregate the whole series data repository, or use the option ranges when
' the repository is empty.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class EnConstBindingData
	Inherits LabControlBindingDataBase

#Region " Constructor "

	''' <summary>
	''' Initializes a new instance of the <see cref="T:System.Object"></see> class.
	''' </summary>
	Public Sub New(ByVal model As LabControlData)
		' _model is not assigned in this class but is read on the next lines, so the base
		' constructor must set it first; AdjustOrdercodeChanges runs last, after cladding and the
		' silencer filter result are in place.
		MyBase.New(model)
		Me.InitializeCladding()
		Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
		AdjustOrdercodeChanges(True)
	End Sub

#End Region

#Region "overrides"

	''' <summary>
	''' Linear scan of the result table that stops at the first row matching both the model's
	''' diameter and its cladding flag; an empty table gives False.
	''' </summary>
	Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
		Dim mActResult As Boolean

		mActResult = False

		For mRowIndex As Integer = 0 To _resultTable.Rows.Count - 1
			Dim mResultRow As DataRow = _resultTable.Rows(mRowIndex)
			Dim Size As String = CType(mResultRow("Size"), String)
			Dim HasCladding As Boolean = CType(mResultRow("WithCladding"), Boolean)

			' Size is compared as text, which fits SizeColumnType returning String, so "250" and
			' "250.0" count as different sizes.
			If Size = _model.Diameter AndAlso HasCladding = _model.HasCladding Then
				mActResult = True
				Exit For
			End If
		Next
		Return mActResult
	End Function

	Public Overrides Property SerieCladdingAndSilencer As String
		Get
			Dim mActResult As String = String.Empty
			' Series alias followed by the current cladding presentation; a silencer, when
			' present, appends its series and the order code part before the first "/".
			mActResult = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation

			If _model.SilencerData IsNot Nothing Then
				With _model.SilencerData
					' Example: Series "AB" and OrderCode "AB100/X" give "+AB 100", because the
					' series text is removed from "AB100"; the whole result is trimmed.
					mActResult = (mActResult & String.Format("+{0} {1}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""))).Trim()
				End With
			End If
			Return mActResult
		End Get
		Set(ByVal value As String)
			' Any text starting with "END" selects cladding option "D"; anything else selects
			' "None".
			Dim ActCladding As Boolean = value.StartsWith("END")
			_model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(ActCladding, "D", "None"))
		End Set
	End Property

	''' <summary>
	''' Specifies if it is a full flanged control
	''' </summary>
	Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Specifies whether the constant flow page will be shown or not
	''' </summary>
	'''' <value>
	''' 	<c>true</c> if constant volume flow page is enabled; otherwise, <c>false</c>.
	''' </value>
	Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
		Get
			' The constant flow page shows only for a Vari control that has no controller
			' component.
			Return (IsVariControl AndAlso (Not _model.HasControllerComponent))
		End Get
	End Property

	''' <summary>
	''' Gets o sets the Size property
	''' </summary>
	''' <value>The size.</value>
	Public Overrides Property Size As String
		Get
			' Size is stored as the current presentation of part 02 option 01, and SetSeriesData
			' builds its repository key from it.
			Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get

		Set(ByVal value As String)
			_model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

	''' <summary>
	''' Gets a value indicating whether V1 can be seen.
	''' </summary>
	''' <value>
	''' 	<c>true</c> if [V1 visible]; otherwise, <c>false</c>.
	''' </value>
	Public Overrides ReadOnly Property V1Visible As Boolean
		Get
			' An option counts as visible in every access state except Invisible; V2 to V6 use the
			' same rule on options 02 to 06.
			Return (_ordercode.GetPart("08").GetOption("01").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	''' <summary>
	''' Gets the title of the V1.
	''' </summary>
	Public Overrides ReadOnly Property V1Titel As String
		Get
			' The title is cleaned by removing "{", "_" and "." and turning "}" into "\"; for
			' example "{V}_1." becomes "V\1".
			Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V2Visible As Boolean
		Get
			Return (_ordercode.GetPart("08").GetOption("02").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	Public Overrides ReadOnly Property V2Titel As String
		Get
			Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V3Visible As Boolean
		Get
			Return (_ordercode.GetPart("08").GetOption("03").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	Public Overrides ReadOnly Property V3Titel As String
		Get
			Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V4Visible As Boolean
		Get
			Return (_ordercode.GetPart("08").GetOption("04").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	Public Overrides ReadOnly Property V4Titel As String
		Get
			Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V5Visible As Boolean
		Get
			Return (_ordercode.GetPart("08").GetOption("05").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	Public Overrides ReadOnly Property V5Titel As String
		Get
			Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Public Overrides ReadOnly Property V6Visible As Boolean
		Get
			Return (_ordercode.GetPart("08").GetOption("06").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	Public Overrides ReadOnly Property V6Titel As String
		Get
			Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
		End Get
	End Property

	Protected Overrides ReadOnly Property SizeColumnType As Type
		Get
			Return GetType(String)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' The repository key is "EN" plus the current size, so size "250" looks up "EN250".
		_model.SetSeriesData(_model.SeriesDataRepository("EN" & Size))
	End Sub

#End Region

#Region "ControlMode"

	''' <summary>
	''' Takes the table limits from the row picked by ResultRowIndex and writes V1 (minimum), V2
	''' (middle) and V3 (maximum), falling back to the table limits where a user value is NaN.
	''' </summary>
	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		Dim row As Integer = ResultRowIndex()

		Dim ValueMin As Double = CDbl(_resultTable.Rows(row)("lsMinFrom"))
		Dim ValueMax As Double = CDbl(_resultTable.Rows(row)("lsMaxTo"))
		Dim V1 As OrderCodeOption = GetOption("08", "01")
		Dim V2 As OrderCodeOption = GetOption("08", "02")
		Dim V3 As OrderCodeOption = GetOption("08", "03")

		' Nothing is written unless part 08 is Writeable or Changeable; the helper then also
		' requires each option itself to be Writeable.
		Dim mV08AccessState As Core.Model.Enumeration.AccessState = _ordercode.GetPart("08").AccessState

		If mV08AccessState = Core.Model.Enumeration.AccessState.Writeable _
			OrElse mV08AccessState = Core.Model.Enumeration.AccessState.Changeable Then
			' With constant volume flow, V1 always takes the table minimum and the user's
			' VolumeFlowMin is ignored.
			If Me.ConstantVolumeFlow Then
				SetVolumeFlowAsCurrentSignatureValue(ValueMin, ValueMin, V1)
			Else
				SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMin, ValueMin, V1)
			End If

			Dim val2 As Double
			If Double.IsNaN(Me.VolumeFlow2) Then
				Dim mMinVal As Double = If(Double.IsNaN(Me.VolumeFlowMin), ValueMin, Me.VolumeFlowMin)
				Dim mMaxVal As Double = If(Double.IsNaN(Me.VolumeFlowMax), ValueMax, Me.VolumeFlowMax)
				' Rounded midpoint: with min 100 and max 251, (0.5 + 151) / 2 = 75.75, Int gives
				' 75, so V2 = 175.
				val2 = mMinVal + Int((0.5 + mMaxVal - mMinVal) / 2.0)
			Else
				val2 = Me.VolumeFlow2
			End If
			' NaN as the fallback means V2 never falls back to a table value; it is only NaN when
			' the table limits are NaN.
			SetVolumeFlowAsCurrentSignatureValue(val2, Double.NaN, V2)
			SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, ValueMax, V3)
		End If
	End Sub

	''' <summary>
	''' Uses InpValue unless it is NaN, in which case DataValue is used; the signature is rewritten
	''' only when that value differs from the current one.
	''' </summary>
	Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)
		Dim mValueToSet As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
		Dim sig = opt.CurrentSignature
		Dim sigStr As String = sig.GetValue(Of String)()
		' An empty signature is read as NaN, so any real value counts as a change.
		Dim revSignatureValue As Double = If(sigStr = String.Empty, Double.NaN, CDbl(sigStr))

		Dim mOptionIsWriteable As Boolean = (opt.AccessState = Core.Model.Enumeration.AccessState.Writeable)
		' Double.Equals treats NaN as equal to NaN, unlike the = operator, so NaN against an empty
		' signature causes no write.
		Dim mSigCurrentValueDiffers As Boolean = Not (revSignatureValue.Equals(mValueToSet))

		' A Changeable option passes the part-level gate in SetRelevantOperatingValuesInternal but
		' is not written here.
		If mOptionIsWriteable Then
			If mSigCurrentValueDiffers Then
				opt.SetCurrentSignatureValue(mValueToSet, True)
			End If
		End If
	End Sub

#End Region ' ControlMode

#Region " Control mode option "

	''' <summary>
	''' Gets the control mode option. This control type has none.
	''' </summary>
	Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
		Get
			Return Nothing
		End Get
	End Property

#End Region ' Control mode option

#Region "V1, V2, V3 Range"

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

	Private Function SetV3RangeMax() As Double
		' These four functions only compute a value and change no state. Each one aggregates every
		' entry in the repository, not only the current size, and divides by 3.6.
		If _model.SeriesDataRepository.Count > 0 Then
			' Example: entries with VolumeFlowMaxMax 360 and 720 give 720 / 3.6 = 200.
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
	''' Gets the min volume flow 1
	''' </summary>
	Private Function SetV1RangeMin() As Double
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
		Else
			Return GetOption("08", "01").Range.Min
		End If
	End Function

	''' <summary>
	''' Gets the max volume flow 1
	''' </summary>
	Private Function SetV1RangeMax() As Double
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
		Else
			Return GetOption("08", "01").Range.Max
		End If
	End Function

#End Region ' V1, V2, V3 Range

End Class
