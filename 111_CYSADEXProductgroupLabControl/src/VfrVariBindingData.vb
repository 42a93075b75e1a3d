''' <summary>
''' Adapts a LabControlData model for a series looked up under its series alias plus size, and maps
''' six part 08 options directly to V1 to V6, with titles cleaned but not translated.
''' SetRelevantOperatingValuesInternal fills V1, V2 and V3 from entered flows or from bounds in the
''' current result row, and computes V2 from a midpoint when no value was entered. The V1 and V3
''' ranges come from the series data repository when it has entries. Acoustic, silencer, filter,
''' cladding and volume-flow inputs are all switched off, and the series setter ignores its value.
''' </summary>
Public Class VfrVariBindingData
  Inherits LabControlBindingDataBase

#Region "CONSTRUCTION"
  Public Sub New(ByVal model As Data.LabControlData)
    MyBase.New(model)
    InitializeCladding()
    Me.CurrentSilencerFilterResult = Me._model.SilencerfilterResult
    Me.AdjustOrdercodeChanges(True)
  End Sub
#End Region

#Region "Properties"

#Region "OrderCodeOptions"
#Region "Series"
  Public Overrides Property SerieCladdingAndSilencer() As String
    Get

      ' Only the alias is returned; cladding and silencer are not added, and the setter below
      ' discards any value.
      Return _model.NewOrdercode.SerieAlias

    End Get
    Set(ByVal Value As String)

    End Set
  End Property

  Public Overrides ReadOnly Property IsFlangedAtBothEnds() As Boolean
    Get
      ' The end type comes from part 01 option 03, and a missing option yields False. Its
      ' signature key is compared with "FL" ignoring case.
      Dim bk As Core.Model.IOC.IOrderCodeOption = Me._model.NewOrdercode.GetPart("01").GetOption("03")
      If bk IsNot Nothing Then
        Return (String.Compare("FL", bk.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0)
      Else
        Return False
      End If

    End Get
  End Property

  Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds() As Boolean
    Get
      Dim bk As Core.Model.IOC.IOrderCodeOption = Me._model.NewOrdercode.GetPart("01").GetOption("03")
      If bk IsNot Nothing Then
        ' The same option as IsFlangedAtBothEnds is used, but compared with "BK".
        Return (String.Compare("BK", bk.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0)
      Else
        Return False
      End If
    End Get
  End Property

  Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled() As Boolean
    Get
      ' The constant-flow page is offered only for Vari control and only when the model has no
      ' controller component.
      Return Me.IsVariControl AndAlso Not Me._model.HasControllerComponent
    End Get
  End Property

  Public Overrides Property Size As String
    Get
      Return Me._model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(ByVal Value As String)
      Me._model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(Value)
    End Set
  End Property

#End Region

#Region "Volumeflow"
  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel() As String
    Get
      ' The same cleanup as in the other binding classes is applied, but the result is not
      ' translated.
      Return Me._ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel() As String
    Get
      Return Me._ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel() As String
    Get
      Return Me._ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel() As String
    Get
      Return Me._ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel() As String
    Get
      Return Me._ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel() As String
    Get
      Return Me._ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property
#End Region
#End Region

#End Region

#Region "protected Methods/Properties"
  Protected Overrides ReadOnly Property SizeColumnType() As Type
    Get
      ' The size column holds integers here, while it holds strings in the TVM binding.
      Return GetType(Integer)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' The series data key joins the series alias and the size, for example alias A with size 200
    ' gives "A200".
    Me._model.SetSeriesData(Me._model.SeriesDataRepository(Me._model.NewOrdercode.SerieAlias & Me.Size))

  End Sub

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    Dim row As Integer = Me.ResultRowIndex
    ' Only two bounds are used: the lower one from lsMinFrom and the upper one from lsMaxTo.
    Dim dbvMinLowerBound As Double = CType(Me._resultTable.Rows(row)("lsMinFrom"), Double)
    Dim dbvMinUpperBound As Double = CType(Me._resultTable.Rows(row)("lsMaxTo"), Double)

    Dim vol1 = CType(Me.GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
    Dim vol2 = CType(Me.GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
    Dim vol3 = CType(Me.GetOption("08", "03"), Core.Model.OC.OrderCodeOption)

    If Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ACS_AVAILABLE Or
       Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ACS_MANDATORY Then
      If Me.ConstantVolumeFlow Then
        ' In constant mode the entered minimum is ignored, and V1 is always given the table's
        ' lower bound.
        SetVolumeFlowAsCurrentSignatureValue(dbvMinLowerBound, dbvMinLowerBound, vol1) 'V1 -> LabControlData.VolumeFlowMin OR dbvMinBoundBymax
      Else
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMin, dbvMinLowerBound, vol1) 'V1 -> LabControlData.VolumeFlowMin OR dbvMinBoundBymax
      End If

      Dim dbvFor2 As Double

      If Double.IsNaN(Me.VolumeFlow2) Then
        ' When no V2 value was entered, the midpoint between V1 and V3 is used, with each side
        ' falling back to its table bound. Int rounds down, so min 100 and max 251 give Int((0.5 +
        ' 151) / 2) = Int(75.75) = 75, and V2 becomes 175.
        Dim dbvMin As Double = If(Double.IsNaN(Me.VolumeFlowMin), dbvMinLowerBound, Me.VolumeFlowMin)
        Dim dbvMax As Double = If(Double.IsNaN(Me.VolumeFlowMax), dbvMinUpperBound, Me.VolumeFlowMax)
        dbvFor2 = dbvMin + Int((0.5 + dbvMax - dbvMin) / 2)
      Else
        dbvFor2 = Me.VolumeFlow2
      End If

      ' DataValue is NaN here, so V2 always takes dbvFor2 as its input.
      SetVolumeFlowAsCurrentSignatureValue(dbvFor2, Double.NaN, vol2) 'V2 -> Result Table ?

      'BELOW FOLL: UST14
      SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, dbvMinUpperBound, vol3) 'V3 -> LabControlData.VolumeFlowMax

    End If
  End Sub

  Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
    Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
    ' The helper has the same logic as in the TVM binding: NaN input falls back to DataValue, and
    ' the value is written only when the option is ACS_AVAILABLE and differs from the parsed old
    ' value. opt is never reassigned, so passing it ByRef has no effect.
    Dim sid As String = opt.CurrentSignature.GetValue(Of String)()
    Dim oldValue As Double = If(sid = String.Empty, Double.NaN, CDbl(sid))
    Dim enabled As Boolean = (opt.AccessState = Core.Model.Enumeration.AccessState.ACS_AVAILABLE)
    Dim changed As Boolean = (Not oldValue.Equals(newValue))
    If enabled Then
      If changed Then
        opt.SetCurrentSignatureValue(newValue, True)
      End If
    End If
  End Sub

#End Region

  Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
    Get
      ' This series has no control-mode option, so callers of ControlModeOption must expect
      ' Nothing.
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

  Private Function SetV3RangeMax() As Double
    Dim retVal As Double
    ' With series data present, the range spans every series and does not depend on the option.
    ' The maximum VolumeFlowMaxMax is divided by 3.6, so 720 gives 200. The option range is used
    ' only when the repository is empty.
    If Me._model.SeriesDataRepository.Count > 0 Then
      retVal = Me._model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
    Else
      retVal = Me.GetOption("08", "03").Range.Max
    End If
    Return retVal
  End Function

  Private Function SetV3RangeMin() As Double
    Dim retVal As Double
    ' The same rule applies with the minimum VolumeFlowMinMax of all series, divided by 3.6.
    If Me._model.SeriesDataRepository.Count > 0 Then
      retVal = Me._model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
    Else
      retVal = Me.GetOption("08", "03").Range.Min
    End If
    Return retVal
  End Function

  Private Function SetV1RangeMin() As Double
    Dim retVal As Double
    ' V1 follows the same pattern, using the minimum VolumeFlowMinMin for its lower limit.
    If Me._model.SeriesDataRepository.Count > 0 Then
      retVal = Me._model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
    Else
      retVal = Me.GetOption("08", "01").Range.Min
    End If
    Return retVal
  End Function

  Private Function SetV1RangeMax() As Double
    Dim retVal As Double
    If Me._model.SeriesDataRepository.Count > 0 Then
      retVal = Me._model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
    Else
      retVal = Me.GetOption("08", "01").Range.Max
    End If
    Return retVal
  End Function

  ''' <summary>
  ''' These flags switch off the acoustic, noise, delta-p, filter, silencer and cladding inputs for
  ''' this series and keep the split container collapsed.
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

  Public Overrides ReadOnly Property IsGeneratedNoiseInputRelevant() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsRadiatedNoiseInputRelevant() As Boolean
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

  Public Overrides ReadOnly Property IsSilencerFilterRelevant() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' The TVM binding returns True here, while this series reports volume flow as not relevant.
  ''' </summary>
  Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean 'Module License
    Get
      Return False

    End Get
  End Property

End Class
