''' <summary>
''' Binds a lab-control model to its order code and exposes the values a UI can bind to: connection
''' flags, size, volume-flow titles, visibility and ranges. Most getters read the order code live.
''' Part 02 option 01 holds the size, part 08 options 01 to 06 drive V1 to V6, and part 01 option 03
''' decides the connection flags. SetRelevantOperatingValuesInternal takes the current result-table
''' row and writes volume flows back into part 08, using table limits wherever a user value is NaN.
''' The range getters prefer the series data repository and fall back to the option ranges when it
''' is empty. The acoustic, noise, cladding, filter, pressure and volume-flow relevance flags are
''' fixed at False, and ControlModeOption returns Nothing.
''' </summary>
Public Class AkVariBindingData : Inherits LabControlBindingDataBase

  ''' <summary>
  ''' The base constructor runs first, then cladding is initialised and the model's silencer filter
  ''' result is copied. AdjustOrdercodeChanges(True) runs last, after that state is in place.
  ''' </summary>
  Public Sub New(model As Data.LabControlData)
    MyBase.New(model)
    Me.InitializeCladding()
    Me.CurrentSilencerFilterResult = Me._model.SilencerfilterResult
    Me.AdjustOrdercodeChanges(True)
  End Sub

  Public Overrides Property SerieCladdingAndSilencer As String
    Get
      ' The caption is the serie alias alone, with no cladding or silencer suffix, and the setter
      ' discards whatever is assigned.
      Return Me._model.NewOrdercode.SerieAlias
    End Get
    Set(value As String)
      'not needed
    End Set
  End Property

  ''' <summary>
  ''' Only for VARI valid spec.
  ''' </summary>
  Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
    Get
      ' Returns True when the current signature key of part 01 option 03 is "FL" in any letter
      ' case. If the option is absent, the result is False.
      Dim Opt As Core.Model.IOC.IOrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("03")
      If Opt IsNot Nothing Then
        Return String.Compare("FL", Opt.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0  '   clstxtTVR.txt053; //%FLN=DIN 24145 FL …Flanschanschluss; „DIN 24155 FL“ ist eingetragen
      Else
        Return False
      End If
    End Get
  End Property

  ''' <summary>
  ''' Only for VARI valid spec.
  ''' </summary>
  Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
    Get
      Dim Opt As Core.Model.IOC.IOrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("03")
      If Opt IsNot Nothing Then
        ' Uses the same option as IsFlangedAtBothEnds but compares against "BK", so at most one of
        ' the two flags can be True at a time.
        Return String.Compare("BK", Opt.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0
      Else
        Return False
      End If
    End Get
  End Property

  Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
    Get
      ' The page is enabled for a vari control only when the model has no controller component.
      Return IsVariControl AndAlso Not _model.HasControllerComponent
    End Get
  End Property

  Public Overrides Property Size As String
    Get
      ' Size is the presentation text of part 02 option 01, and the setter hands the string
      ' straight to SetCurrent.
      Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(value As String)
      _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
    End Set
  End Property

  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      ' Any access state other than UNAVAILABLE, including ENABLED and INPUT, counts as visible.
      Return Not _ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel As String
    Get
      ' Cleans the option title for display. For example, "{V}_min." becomes "V\min": braces open
      ' to nothing, "}" becomes a backslash, and underscores and dots are dropped.
      Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  ''' <summary>
  ''' V2 to V6 repeat the V1 pattern on part 08 options 02 to 06 in order.
  ''' </summary>
  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Protected Overrides ReadOnly Property SizeColumnType As Type
    Get
      ' Result-table sizes are typed as Integer here, whereas TvmVariBindingData uses String.
      Return GetType(Integer)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' The repository key joins the serie alias and the size, so alias "X" with size "200" looks up
    ' "X200".
    Me._model.SetSeriesData(Me._model.SeriesDataRepository(Me._model.NewOrdercode.SerieAlias & Me.Size))
  End Sub

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    Dim i As Integer = Me.ResultRowIndex
    ' Only the lower limit of the minimum and the upper limit of the maximum are read from the
    ' selected result row.
    Dim MinFrom As Double = Me._resultTable.Rows(i)("lsMinFrom")
    Dim MaxTo As Double = Me._resultTable.Rows(i)("lsMaxTo")

    Dim VMin As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "01")
    Dim VMiddle As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "02")
    Dim VMax As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "03")

    ' Nothing is written unless part 08 as a whole is ENABLED or INPUT.
    If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ENABLED Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.INPUT Then

      If ConstantVolumeFlow Then
        ' In constant mode both arguments are MinFrom, so the minimum option ignores VolumeFlowMin
        ' and takes the table value.
        SetVolumeFlowAsCurrentSignatureValue(MinFrom, MinFrom, VMin)
      Else
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, MinFrom, VMin)
      End If

      Dim VMi As Double
      ' With no explicit middle value, the midpoint is taken between the user min/max or the table
      ' limits. For example, MinFrom 100 and MaxTo 500 give 100 + Int(400.5 / 2) = 300.
      If (Double.IsNaN(VolumeFlow2)) Then
        Dim _VmF As Double = If(Double.IsNaN(VolumeFlowMin), MinFrom, VolumeFlowMin)
        Dim _VmT As Double = If(Double.IsNaN(VolumeFlowMax), MaxTo, VolumeFlowMax)
        VMi = _VmF + Int((0.5 + _VmT - _VmF) / 2)
      Else
        VMi = VolumeFlow2
      End If

      ' VMi is already resolved, so NaN is passed as the fallback.
      SetVolumeFlowAsCurrentSignatureValue(VMi, Double.NaN, VMiddle)

      ' The maximum option takes VolumeFlowMax, or MaxTo when that is NaN.
      SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, MaxTo, VMax)
    End If
  End Sub

  ''' <summary>
  ''' Chooses InpValue unless it is NaN, then DataValue, and writes the result into the option's
  ''' signature only when needed.
  ''' </summary>
  Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
    Dim _result As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

    Dim signatureValue As String = opt.CurrentSignature.GetValue(Of String)()
    ' An empty signature is treated as NaN. Otherwise CDbl parses the text using the current
    ' culture.
    Dim _value As Double = If(signatureValue = String.Empty, Double.NaN, CDbl(signatureValue))

    Dim AccessStateOK As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.ENABLED
    ' Double.Equals treats two NaNs as equal, so a NaN result over an empty signature causes no
    ' write.
    Dim ValueUnequal As Boolean = Not _value.Equals(_result)
    ' The per-option check requires ENABLED, so an option in INPUT state is left untouched even
    ' when its part passes the INPUT gate.
    If AccessStateOK Then
      If ValueUnequal Then
        opt.SetCurrentSignatureValue(_result, True)
      End If
    End If
  End Sub

  Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
    Get
      ' This variant has no control mode option; TvmVariBindingData returns part 05 option 01
      ' instead.
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMin As Double
    Get
      ' The range getters compute their value on every read and store nothing.
      Return SetV1RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMax As Double
    Get
      Return SetV1RangeMax()
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMin As Double
    Get
      Return SetV3RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMax As Double
    Get
      Return SetV3RangeMax()
    End Get
  End Property

  Private Function SetV3RangeMax() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      ' The maximum is taken across every repository entry, not just the current series, then
      ' divided by 3.6. For example, a largest VolumeFlowMaxMax of 3600 yields 1000.
      Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
    Else
      ' With an empty repository, the range comes from the V3 order-code option.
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

  'Note: we do not share private TOOL/SILENCER data in here
  ''' <summary>
  ''' Wird für das Aktivieren der Gruppenbox für akustische Daten in den tabOutput und tabActual wird übernommen
  ''' </summary>
  Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Wird für das Anzeigen der Gruppenbox für akustische Daten im tabSilencer und tabOutput übernommen
  ''' </summary>
  Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
    Get
      ' The split container is reported as collapsed for this variant.
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Wird für aktivieren des Tabs <tabCladdingYesNo> übernommen (gleichzeitig wird eine VerkleidungsCombo erzeugt <cmbCladding>).
  ''' </summary>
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

  ''' <summary>
  ''' <list type="bullet">
  ''' <item>TABS: <para><paramref name="tabTune"/></para> </item>
  ''' <item>for TOOL: return <para>Nothing (done in ProductVM)</para></item>
  ''' </list>
  ''' </summary>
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
      ' Volume flow is not relevant here; TvmVariBindingData returns True.
      Return False
    End Get
  End Property

End Class
