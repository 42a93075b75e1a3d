''' <summary>
''' Maps a lab-control data model onto view properties through fixed order code parts: cladding in
''' part 01, size in part 02, and six V entries in part 08. Construction initialises cladding, takes
''' over the model's silencer filter result and calls AdjustOrdercodeChanges(True). The size picks
''' the series record keyed "TVR-Easy" plus the size. The V1 and V3 limits are derived from every
''' series in the repository, falling back to option ranges when there are none. The summary text
''' appends silencer series, code and length.
''' </summary>
Public Class TvrEasyVariBindingData
  Inherits LabControlBindingDataBase
  ''' <summary>
  ''' MyBase.New sets up the _model used by each later call. The silencer filter result is stored
  ''' before AdjustOrdercodeChanges(True), so that call runs with it already in place.
  ''' </summary>
  Public Sub New(ByVal model As CYSADEX.Productgroup.LabControl.Data.LabControlData)
    MyBase.New(model)

    InitializeCladding()

    Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
    Me.AdjustOrdercodeChanges(True)
  End Sub


  Public Overrides ReadOnly Property IsControlComponentRelevant() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Series alias, the option 01 presentation and the first signature key of option 04 are
  ''' concatenated directly. GetSignature(0) needs option 04 to have at least one signature.
  ''' </summary>
  Public Overrides Property SerieCladdingAndSilencer() As String
    Get
      Dim result As String = String.Empty
      result = _model.NewOrdercode.SerieAlias &
                _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation &
                _model.NewOrdercode.GetPart("01").GetOption("04").GetSignature(0).SignaturKey

      If Not _model.SilencerData Is Nothing Then
        With _model.SilencerData
          ' With Series "X", OrderCode "X100/200" and Length 500 the suffix is "+X 100/x500": the
          ' text after the first "/" is dropped and every "X" is removed. Unlike a trimmed result,
          ' leading or trailing spaces stay in the returned text.
          result &= $"+{.Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{.Length}"
        End With
      End If

      Return result
    End Get

    Set(value As String)
      ' Only a case-sensitive "TVRD-Easy" prefix matters: it selects "D" for option 01 of part 01,
      ' and anything else selects "None". A Nothing value fails at StartsWith.
      Dim bCladded = value.StartsWith("TVRD-Easy")
      _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(bCladded, "D", "None"))
    End Set
  End Property

  Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides Property Size() As String
    Get
      Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(value As String)
      _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
    End Set
  End Property

  ''' <summary>
  ''' Each V entry is shown unless its part 08 option reports AccessState Hidden. The options are
  ''' reached through _ordercode, not _model.NewOrdercode.
  ''' </summary>
  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Hidden
    End Get
  End Property

  ''' <summary>
  ''' Braces and punctuation are rewritten in order: "{" removed, "}" to "\", "_" and "." removed.
  ''' For example "{ab}_c." yields "ab\c", and decimal points in a title vanish as well.
  ''' </summary>
  Public Overrides ReadOnly Property V1Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("01").Title _
                                     .Replace("{", "") _
                                     .Replace("}", "\") _
                                     .Replace("_", "") _
                                     .Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Hidden
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("02").Title _
                                     .Replace("{", "") _
                                     .Replace("}", "\") _
                                     .Replace("_", "") _
                                     .Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Hidden
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("03").Title _
                                     .Replace("{", "") _
                                     .Replace("}", "\") _
                                     .Replace("_", "") _
                                     .Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Hidden
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("04").Title _
                                     .Replace("{", "") _
                                     .Replace("}", "\") _
                                     .Replace("_", "") _
                                     .Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Hidden
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("05").Title _
                                     .Replace("{", "") _
                                     .Replace("}", "\") _
                                     .Replace("_", "") _
                                     .Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Hidden
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("06").Title _
                                     .Replace("{", "") _
                                     .Replace("}", "\") _
                                     .Replace("_", "") _
                                     .Replace(".", "")
    End Get
  End Property
  ''' <summary>
  ''' Here the Size column is typed Integer, although the Size property itself is a String.
  ''' </summary>
  Protected Overrides ReadOnly Property SizeColumnType As Type
    Get
      Return GetType(Integer)
    End Get
  End Property
  ''' <summary>
  ''' Builds the key "TVR-Easy" plus Size without a separator, so Size "160" looks up "TVR-Easy160".
  ''' Changing part 02 therefore changes which series is loaded.
  ''' </summary>
  Protected Overrides Sub SetSeriesData()
    _model.SetSeriesData(_model.SeriesDataRepository("TVR-Easy" & Size))
  End Sub

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    ResultRowIndex()
  End Sub
Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
    Get
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMin As Double
    Get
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

  ''' <summary>
  ''' Maximum of VolumeFlowMaxMax over the whole repository divided by 3.6, so 720 gives 200. When
  ''' the repository has no entries, option 03's range Max is returned unscaled.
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

  Private Function SetV1RangeMin() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
    Else
      Return GetOption("08", "01").Range.Min
    End If
  End Function

  ''' <summary>
  ''' Uses VolumeFlowMaxMin, the largest across all series divided by 3.6. With no series it falls
  ''' back to option 01's range Max.
  ''' </summary>
  Private Function SetV1RangeMax() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
    Else
      Return GetOption("08", "01").Range.Max
    End If
  End Function
End Class
