' Binds a LabControlData model to order code options in the same layout as EnConstBindingData:
' size in part 02 option 01, cladding in part 01 option 01 and volume flow options in part 08. The
' series text it shows has every "-Ex" removed, while its setter checks for an "END-Ex" prefix to
' choose cladding. SetRelevantOperatingValuesInternal only calls ResultRowIndex, so this class
' writes no volume flow values itself. The range properties aggregate the whole series data
' repository, or fall back to the option ranges when it is empty.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data


Public Class EnExConstBindingData
	Inherits LabControlBindingDataBase

#Region " Constructor "

	''' <summary>
	''' Initializes a new instance of the <see cref="T:System.Object"></see> class.
	''' </summary>
	Public Sub New(ByVal model As LabControlData)
		' The base constructor must set _model before InitializeCladding and the silencer filter
		' copy use it; AdjustOrdercodeChanges(True) comes last.
		MyBase.New(model)
		Me.InitializeCladding()
		Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
		AdjustOrdercodeChanges(True)
	End Sub

#End Region

#Region "overrides"


	Public Overrides Property SerieCladdingAndSilencer As String
		Get
			Dim mActResult As String = String.Empty
			' Same text as the non-Ex variant: series alias, cladding presentation and an optional
			' "+series code" silencer part taken before the first "/".
			mActResult = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation

			If _model.SilencerData IsNot Nothing Then
				With _model.SilencerData
					mActResult = (mActResult & String.Format("+{0} {1}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""))).Trim()
				End With
			End If
			' Every "-Ex" in the combined text is removed, including any inside the silencer part.
			Return mActResult.Replace("-Ex", "")
		End Get
		Set(ByVal value As String)
			' Only text starting with "END-Ex" selects cladding "D"; plain "END" selects "None"
			' here.
			Dim ActCladding As Boolean = value.StartsWith("END-Ex")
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
	''' Gets o sets the Size property
	''' </summary>
	''' <value>The size.</value>
	Public Overrides Property Size As String
		Get
			' Size is read from and written to part 02 option 01 as its presentation text, which
			' SetSeriesData then uses.
			Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get

		Set(ByVal value As String)
			_model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property

	Public Overrides ReadOnly Property V1Visible As Boolean
		Get
			' Visible means any access state other than Invisible; options 02 to 06 follow below
			' with the same rule.
			Return (_ordercode.GetPart("08").GetOption("01").AccessState <> Global.CYSADEX.Core.Model.Enumeration.AccessState.Invisible)
		End Get
	End Property

	Public Overrides ReadOnly Property V1Titel As String
		Get
			' Braces, underscores and dots are cleaned the same way for all six titles: "{V}_1."
			' becomes "V\1".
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
			' String matches the text comparison of the Size column in
			' ResultListContainsOrdercodeMatch.
			Return GetType(String)
		End Get
	End Property

	Protected Overrides Sub SetSeriesData()
		' Uses the same "EN" prefix key as the non-Ex class, so size "250" reads repository entry
		' "EN250".
		_model.SetSeriesData(_model.SeriesDataRepository("EN" & Size))
	End Sub

#End Region


#Region "ControlMode"

	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		' ResultRowIndex is called, but its result is not used to set V1, V2 or V3.
		ResultRowIndex()
	End Sub

#End Region ' ControlMode

	Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
		Dim mActResult As Boolean

		mActResult = False

		' Returns True at the first row whose Size text equals the model diameter and whose
		' WithCladding equals the model's cladding flag; an empty table gives False.
		For mRowIndex As Integer = 0 To _resultTable.Rows.Count - 1
			Dim mResultRow As DataRow = _resultTable.Rows(mRowIndex)
			Dim Size As String = CType(mResultRow("Size"), String)
			Dim HasCladding As Boolean = CType(mResultRow("WithCladding"), Boolean)

			If Size = _model.Diameter AndAlso HasCladding = _model.HasCladding Then
				mActResult = True
				Exit For
			End If
		Next
		Return mActResult
	End Function

#Region " Control mode option "

	''' <summary>
	''' Gets the control mode option. This control type has none.
	''' </summary>
	Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
		Get
			' Callers get Nothing and must handle a missing control mode option.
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
		' Aggregates every repository entry, whatever the current size, and divides by 3.6; an
		' empty repository uses the V3 option range instead.
		If _model.SeriesDataRepository.Count > 0 Then
			Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
		Else
			Return GetOption("08", "03").Range.Max
		End If
	End Function

	Private Function SetV3RangeMin() As Double
		If _model.SeriesDataRepository.Count > 0 Then
			' Lowest VolumeFlowMinMax across entries: 180 and 360 give 180 / 3.6 = 50.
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
			' V1's lower bound uses the smallest VolumeFlowMinMin, and its upper bound uses the
			' largest VolumeFlowMaxMin.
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
