' Binds a lab-control model to the order code for a variant whose sizes are text and which can
' carry cladding and a silencer. The serie/cladding/silencer caption is assembled from the order
' code and parsed back by prefix. CurrentSerieAndCladding rewrites that caption to match the
' model's cladding type before passing it to ChangeSelectionInternal. V1, V3, V4 and V5 map to
' part 08 options 01 to 04 with translated titles, and V2 and V6 are hidden.
' SetRelevantOperatingValuesInternal fills those four options from user volume flows or
' result-table limits. The VolumeFlowConstant setter recalculates results while order-code
' notifications are suspended.
Imports System.Text
Imports CommonServiceLocator

Public Class TvmVariBindingData : Inherits LabControlBindingDataBase

  ''' <summary>
  ''' Resolved from ServiceLocator.Current once per instance during construction, so a missing
  ''' registration makes construction fail.
  ''' </summary>
  Private ReadOnly translator As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)

  ''' <summary>
  ''' Uses the same construction order as AkVariBindingData: base, cladding, filter result, then
  ''' AdjustOrdercodeChanges(True).
  ''' </summary>
  Public Sub New(model As Data.LabControlData)
    MyBase.New(model)
    Me.InitializeCladding()
    Me.CurrentSilencerFilterResult = Me._model.SilencerfilterResult
    Me.AdjustOrdercodeChanges(True)
  End Sub

  ''' <summary>
  ''' Wird für das Anzeigen der Tabseite <list type="bullet">
  ''' <item>tabDesignLength_RoomAcoustics_Variation: <para><paramref name="tabLiningVariation"/></para></item>
  ''' <item>tabTarget: <para><paramref name="tabCustom"/></para></item>
  ''' </list>
  ''' </summary>
  Public Overrides ReadOnly Property AreVolumeFlowsWarmColdRelevant As Boolean
    Get
      ' Warm and cold flows matter only when the flow is not constant.
      Return Not ConstantVolumeFlow
    End Get
  End Property

  Public Overrides ReadOnly Property VolumnflowInputDataAsString As String
    Get
      Dim _result As String = String.Empty
      If ConstantVolumeFlow Then
        ' Double.Equals treats NaN as equal to NaN, so this test skips an unset value.
        If Not VolumeFlowConstant.Equals(Double.NaN) Then
          _result = ExtendCaption(_result, "V\", VolumeFlowConstant, Tools.Interchange.clsUnits.eUnit.M3_PER_H, "=")
        End If
      Else
        ' Only visible entries with a set value are appended, and V2 is left out because it is
        ' hidden in this variant.
        If V1Visible Then If Not VolumeFlowMin.Equals(Double.NaN) Then _result = ExtendCaption(_result, V1Titel, VolumeFlowMin, Tools.Interchange.clsUnits.eUnit.M3_PER_H, "=")
        If V3Visible Then If Not VolumeFlowMax.Equals(Double.NaN) Then _result = ExtendCaption(_result, V3Titel, VolumeFlowMax, Tools.Interchange.clsUnits.eUnit.M3_PER_H, "=")
        If V4Visible Then If Not VolumeFlowMinCold.Equals(Double.NaN) Then _result = ExtendCaption(_result, V4Titel, VolumeFlowMinCold, Tools.Interchange.clsUnits.eUnit.M3_PER_H, "=")
        If V5Visible Then If Not VolumeFlowMaxCold.Equals(Double.NaN) Then _result = ExtendCaption(_result, V5Titel, VolumeFlowMaxCold, Tools.Interchange.clsUnits.eUnit.M3_PER_H, "=")
      End If
      ' A non-empty caption is wrapped as "[" + text + " ]", while an empty one stays empty.
      If _result <> String.Empty Then _result = "[" & _result & " ]"
      Return _result
    End Get
  End Property

  Public Overrides Property SerieCladdingAndSilencer As String
    Get
      Dim _result As New StringBuilder
      _result.Append(_model.NewOrdercode.SerieAlias)
      ' With cladding presentation "D" and silencer series S, the caption reads "TVM-D+S" when the
      ' alias is "TVM".
      If _model.HasCladding Then _result.AppendFormat("-{0}", _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation)
      If _model.SilencerData IsNot Nothing Then _result.AppendFormat("+{0}", _model.SilencerData.Series)
      Return _result.ToString
    End Get
    Set(value As String)
      ' The setter looks only at the "TVM-D" prefix: a match selects "D" and anything else selects
      ' "None". The silencer suffix is ignored.
      Dim _withCladding As Boolean = value.StartsWith("TVM-D")
      _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(_withCladding, "D", "None"))
    End Set
  End Property

  Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Property Size As String
    Get
      Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(value As String)
      _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
    End Set
  End Property

  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel As String
    Get
      Dim _title As String = _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      ' The title is cleaned in the same way as in AkVariBindingData before it is translated.
      Return translator.Translate(_title)
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      ' The V3 to V5 properties read part 08 options 02 to 04, one position below their V number.
      Return Not _ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel As String
    Get
      Dim _title As String = _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(_title)
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel As String
    Get
      Dim _title As String = _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(_title)
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.UNAVAILABLE
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel As String
    Get
      Dim _title As String = _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(_title)
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel As String
    Get
      Return String.Empty
    End Get
  End Property

  Protected Overrides ReadOnly Property SizeColumnType As Type
    Get
      Return GetType(String)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' The key is "TVM" followed by the size, for example "TVM200", and does not depend on
    ' SerieAlias.
    Me._model.SetSeriesData(Me._model.SeriesDataRepository("TVM" & Me.Size))
  End Sub

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    Dim i As Integer = Me.ResultRowIndex()
    Dim MinFrom As Double = Me._resultTable.Rows(i)("lsMinFrom")
    Dim MinTo As Double = Me._resultTable.Rows(i)("lsMinTo")
    Dim MaxFrom As Double = Me._resultTable.Rows(i)("lsMaxFrom")
    Dim MaxTo As Double = Me._resultTable.Rows(i)("lsMaxTo")

    Dim VMin As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "01")
    Dim VMiddle As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "02")
    Dim VMax As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "03")
    Dim VMaxCold As Core.Model.OC.OrderCodeOption = Me.GetOption("08", "04")

    If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ENABLED OrElse _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.INPUT Then

      If ConstantVolumeFlow Then

        ' In constant mode only the second option takes a user value (VolumeFlowMax). The others
        ' take table limits, and Exit Sub skips the variable-flow assignments.
        SetVolumeFlowAsCurrentSignatureValue(Double.NaN, MaxFrom, VMin)
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, MaxTo, VMiddle)
        SetVolumeFlowAsCurrentSignatureValue(Double.NaN, MinFrom, VMax)
        SetVolumeFlowAsCurrentSignatureValue(Double.NaN, MaxTo, VMaxCold)

        Exit Sub
      End If
      ' In variable mode each option prefers its user value and falls back to its table column.
      SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, MaxFrom, VMin)
      SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, MaxTo, VMiddle)
      SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMinCold, MinFrom, VMax)
      SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMaxCold, MinTo, VMaxCold)
    End If
  End Sub

  ''' <summary>
  ''' Behaves the same as the AkVariBindingData helper: input over data, empty signature as NaN, and
  ''' a write only when the option is ENABLED and the value differs.
  ''' </summary>
  Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, opt As Core.Model.OC.OrderCodeOption)
    Dim _result As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

    Dim signatureValue As String = opt.CurrentSignature.GetValue(Of String)()
    Dim _value As Double = If(signatureValue = String.Empty, Double.NaN, CDbl(signatureValue))

    Dim AccessStateOK As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.ENABLED
    Dim ValueUnequal As Boolean = Not _value.Equals(_result)
    If AccessStateOK Then
      If ValueUnequal Then
        opt.SetCurrentSignatureValue(_result, True)
      End If
    End If
  End Sub

  Public Overrides Sub CurrentSerieAndCladding()
    ' For example, with the caption "TVM+S", cladding type WITH and no cladding yet, the alias is
    ' replaced to give "TVM-D+S".
    Dim _curSerieCladdingSilencer As String = SerieCladdingAndSilencer
    Dim _curSerie As String = _model.NewOrdercode.SerieAlias
    Dim _withCladdingSerie As String = String.Format("{0}-D", _model.NewOrdercode.SerieAlias)
    Select Case _model.CladdingType
      Case Core.Model.Enumeration.ModelContainCladding.WITH

        ' String.Replace swaps every occurrence of the alias, not only the first one.
        If Not _model.HasCladding Then _curSerieCladdingSilencer = _curSerieCladdingSilencer.Replace(_curSerie, _withCladdingSerie)

      Case Core.Model.Enumeration.ModelContainCladding.WITHOUT

        If _model.HasCladding Then _curSerieCladdingSilencer = _curSerieCladdingSilencer.Replace(_withCladdingSerie, _curSerie)

      Case Else
        'CYA and TDU cannot have cladding

    End Select
    ' The adjusted caption is handed on together with the current size.
    Me.ChangeSelectionInternal(_curSerieCladdingSilencer, Me.Size)
  End Sub

  Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
    Dim result = False
    ' Finds a row whose Size equals the signature key of part 02 option 01 and whose WithCladding
    ' flag equals the model's. An empty table yields False.
    For Each row As DataRow In Me._resultTable.Rows
      Dim _size = CStr(row("Size"))
      Dim _withCladding = CBool(row("WithCladding"))
      If _size = Me.GetOption("02", "01").CurrentSignature.SignaturKey AndAlso _withCladding = _model.HasCladding Then
        result = True
        Exit For
      End If
    Next
    Return result
  End Function

  Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
    Get
      ' The control mode is read from part 05 option 01.
      Return GetOption("05", "01")
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMin As Double
    Get
      ' These ranges come straight from the order-code option ranges, without consulting the
      ' series repository.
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

  Public Overrides ReadOnly Property V4RangeMin As Double
    Get
      Return SetV4RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V4RangeMax As Double
    Get
      Return SetV4RangeMax()
    End Get
  End Property

  Public Overrides ReadOnly Property V5RangeMin As Double
    Get
      Return SetV5RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V5RangeMax As Double
    Get
      Return SetV5RangeMax()
    End Get
  End Property

  Private Function SetV1RangeMin() As Double
    Return GetOption("08", "01").Range.Min
  End Function

  Private Function SetV1RangeMax() As Double
    Return GetOption("08", "01").Range.Max
  End Function

  Private Function SetV3RangeMin() As Double
    Return GetOption("08", "02").Range.Min
  End Function

  Private Function SetV3RangeMax() As Double
    Return GetOption("08", "02").Range.Max
  End Function

  Private Function SetV4RangeMin() As Double
    Return GetOption("08", "03").Range.Min
  End Function

  Private Function SetV4RangeMax() As Double
    Return GetOption("08", "03").Range.Max
  End Function

  Private Function SetV5RangeMin() As Double
    Return GetOption("08", "04").Range.Min
  End Function

  Private Function SetV5RangeMax() As Double
    Return GetOption("08", "04").Range.Max
  End Function

  ''' <summary>
  ''' V3-Gallery <list type="bullet">
  ''' <item>TABS: <para><paramref name="tabLiningVariation"/></para> </item>
  ''' </list>
  ''' </summary>
  Public Overrides Property VolumeFlowConstant As Double
    Get
      Return _model.VolumeFlowMax
    End Get
    Set(value As Double)
      ' Assigning the current value does nothing, and because of Double.Equals this includes NaN
      ' over NaN.
      If Not value.Equals(_model.VolumeFlowMax) Then
        ' Notifications are suspended during the recalculation, and Finally resumes them even if
        ' the calculation throws.
        SuspendRoutingOfOrderCodeNotifications()
        Try
          _model.VolumeFlowMax = value
          CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MAX)
        Finally
          ResumeRoutingOfOrderCodeNotifications()
        End Try
        ' The change event is raised only after routing resumes, and only when the value actually
        ' changed.
        Me.raisePropertyChangedEvent("VolumeFlowConstant")
      End If
    End Set
  End Property

End Class
