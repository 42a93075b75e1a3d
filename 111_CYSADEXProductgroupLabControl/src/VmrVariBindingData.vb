' Binds a LabControlData model to the lab-control form for a variant whose result-table sizes are
' integers. Size comes from order-code part 02 option 01, and the six volume-flow fields come from
' part 08 options 01–06. When part 08 is editable or read-only, SetRelevantOperatingValuesInternal
' takes the table bounds from the row picked by ResultRowIndex. It then fills options 01–03
' through SetVolumeFlowAsCurrentSignatureValue, which skips non-editable options and unchanged
' values. The V1 and V3 bounds are aggregated over all loaded series, and the other flags are
' constants.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Common

Public Class VmrVariBindingData
   Inherits LabControlBindingDataBase

   Public Sub New(ByVal model As LabControlData)
      MyBase.New(model)
      InitializeCladding()
      Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
      AdjustOrdercodeChanges(True)
   End Sub

   Public Overrides ReadOnly Property IsVariableVolumeFlowPageEnabled As Boolean
      Get
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Reading gives the series alias of the model's new order code, and any assigned value is
   ''' ignored.
   ''' </summary>
   Public Overrides Property SerieCladdingAndSilencer As String
      Get
         Return _model.NewOrdercode.SerieAlias
      End Get
      Set(value As String)
      End Set
   End Property
   Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
      Get
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Size is read from and written to option 01 of part 02 in _model.NewOrdercode, and
   ''' SetSeriesData appends it to the series alias to form its lookup key.
   ''' </summary>
   Public Overrides Property Size As String
      Get
         Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
      End Get
      Set(value As String)
         _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
      End Set
   End Property

   ''' <summary>
   ''' Visibility of each Vn follows part 08 option 0n and is false only when that option is Hidden.
   ''' </summary>
   Public Overrides ReadOnly Property V1Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("01").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property
   ''' <summary>
   ''' Titles drop "{", "_" and ".", and "}" becomes a backslash, so "{V}_1." is shown as "V\1".
   ''' </summary>
   Public Overrides ReadOnly Property V1Titel As String
      Get
         Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      End Get
   End Property
   Public Overrides ReadOnly Property V2Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("02").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property
   Public Overrides ReadOnly Property V2Titel As String
      Get
         Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V3Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("03").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property

   Public Overrides ReadOnly Property V3Titel As String
      Get
         Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V4Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("04").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property
   Public Overrides ReadOnly Property V4Titel As String
      Get
         Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      End Get
   End Property
   Public Overrides ReadOnly Property V5Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("05").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property
   Public Overrides ReadOnly Property V5Titel As String
      Get
         Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      End Get
   End Property
   Public Overrides ReadOnly Property V6Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("06").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property
   Public Overrides ReadOnly Property V6Titel As String
      Get
         Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      End Get
   End Property

   ''' <summary>
   ''' The result table's Size column is typed as Integer for this variant.
   ''' </summary>
   Protected Overrides ReadOnly Property SizeColumnType As Type
      Get
         Return GetType(Integer)
      End Get
   End Property

   Protected Overrides Sub SetSeriesData()
      ' The lookup key is the alias followed directly by Size, so alias "AB" and size "250" look
      ' up "AB250".
      _model.SetSeriesData(_model.SeriesDataRepository(_model.NewOrdercode.SerieAlias & Size))
   End Sub

   Protected Overrides Sub SetRelevantOperatingValuesInternal()
      ' lsMinFrom and lsMaxTo of the selected result row give the lowest and highest table flows
      ' used as fallbacks below.
      Dim ResultRowIndex = Me.ResultRowIndex()
         Dim LowestVFInTheTable As Double = _resultTable.Rows(ResultRowIndex)("lsMinFrom")
         Dim HighestVFInTheTable As Double = _resultTable.Rows(ResultRowIndex)("lsMaxTo")

         Dim opt1 As CYSADEX.Core.Model.OC.OrderCodeOption = Me.GetOption("08", "01")
         Dim opt2 As CYSADEX.Core.Model.OC.OrderCodeOption = Me.GetOption("08", "02")
         Dim opt3 As CYSADEX.Core.Model.OC.OrderCodeOption = Me.GetOption("08", "03")
         If _ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable Or _ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.ReadOnly Then
             'set volumeflows
         If ConstantVolumeFlow Then
            ' With a constant flow, option 01 gets the table's lowest flow regardless of
            ' VolumeFlowMin.
            SetVolumeFlowAsCurrentSignatureValue(LowestVFInTheTable, LowestVFInTheTable, opt1)
         Else
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, LowestVFInTheTable, opt1)
         End If

         'volumeflow2 is set in an extension to have a reated Vf2 when switching models
         'getting info from variable silencer volumeflow min>itk
         Dim vmin As Double
             Dim vmax As Double
             Dim v2 As Double

             ' With no VolumeFlow2, each NaN bound is replaced by its table value and v2 sits
             ' about halfway. For example, vmin 50 and vmax 250 give Int(200.5 / 2) = 100, so v2
             ' is 150.
             If Double.IsNaN(VolumeFlow2) Then
                 vmin = If(Double.IsNaN(VolumeFlowMin), LowestVFInTheTable, VolumeFlowMin)
                 vmax = If(Double.IsNaN(VolumeFlowMax), HighestVFInTheTable, VolumeFlowMax)
                 'intermediate volumeflow
                 v2 = vmin + Int((0.5 + vmax - vmin) / 2)
             Else
                 v2 = VolumeFlow2
             End If
         SetVolumeFlowAsCurrentSignatureValue(v2, Double.NaN, opt2)
             ' Option 03 falls back to the table's highest flow only when VolumeFlowMax is NaN.
             SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, HighestVFInTheTable, opt3)
         End If

     End Sub
   ''' <summary>
   ''' Picks InpValue, or DataValue when InpValue is NaN. An empty current signature counts as NaN,
   ''' and non-numeric text makes CDbl throw. The write happens only for an Editable option whose
   ''' value differs, so a read-only option is left untouched. Because Double.Equals treats NaN as
   ''' equal to NaN, writing NaN over an empty signature is skipped.
   ''' </summary>
   Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As CYSADEX.Core.Model.OC.OrderCodeOption)
         Dim valToSet As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
         Dim currentValueString As String = opt.CurrentSignature.GetValue(Of String)()
         Dim currentvalue As Double = If(currentValueString = String.Empty, Double.NaN, CDbl(currentValueString))
         Dim willBeSet As Boolean = opt.AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable
         Dim ValuesAreDifferent As Boolean = Not (currentvalue.Equals(valToSet))

         If willBeSet AndAlso ValuesAreDifferent Then
             opt.SetCurrentSignatureValue(valToSet, True)
         End If
     End Sub
     ''' <summary>
     ''' No control-mode option is exposed, so callers receive Nothing.
     ''' </summary>
     Public Overrides ReadOnly Property ControlModeOption As CYSADEX.Core.Model.IOC.IOrderCodeOption
         Get
             Return Nothing
         End Get
     End Property
     ''' <summary>
     ''' Each V1 and V3 range read calls one of the private functions below, which only compute a
     ''' value.
     ''' </summary>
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
   ''' When series exist, the result is the maximum VolumeFlowMaxMax across every series divided by
   ''' 3.6, so 360 gives 100. Otherwise option 03's own Range.Max is returned without dividing.
   ''' </summary>
   Private Function SetV3RangeMax() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMaxMax).Max / 3.6
      Else
         Return GetOption("08", "03").Range.Max
      End If
   End Function

   ''' <summary>
   ''' Minimum VolumeFlowMinMax across all series divided by 3.6, or option 03's Range.Min when none
   ''' are loaded.
   ''' </summary>
   Private Function SetV3RangeMin() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMinMax).Min / 3.6
      Else
         Return GetOption("08", "03").Range.Min
      End If
   End Function

   ''' <summary>
   ''' Minimum VolumeFlowMinMin across all series divided by 3.6, or option 01's Range.Min when none
   ''' are loaded.
   ''' </summary>
   Private Function SetV1RangeMin() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMinMin).Min / 3.6
      Else
         Return GetOption("08", "01").Range.Min
      End If
   End Function

   ''' <summary>
   ''' Maximum VolumeFlowMaxMin across all series divided by 3.6, or option 01's Range.Max when none
   ''' are loaded.
   ''' </summary>
   Private Function SetV1RangeMax() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMaxMin).Max / 3.6
      Else
         Return GetOption("08", "01").Range.Max
      End If
   End Function

   ''' <summary>
   ''' The remaining overrides are fixed: acoustic, pressure-drop, noise, filter and cladding inputs
   ''' are reported as irrelevant or hidden, and the first split container is collapsed.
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
End Class
