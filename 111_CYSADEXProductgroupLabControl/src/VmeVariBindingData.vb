' Binds a LabControlData model to the lab-control form for a variant whose sizes are text. Size
' maps to option 01 of order-code part 02, and the volume-flow fields V1–V6 map to options 01–06
' of part 08. SetRelevantOperatingValuesInternal reads the row chosen by ResultRowIndex from the
' result table. It passes three volume flows to SetVolumeFlowAsCurrentSignatureValue, which writes
' only to editable options whose value differs. The V1 and V3 range bounds are aggregated over
' every loaded series, and the remaining feature flags are fixed constants.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Common
Public Class VmeVariBindingData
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
   ''' The getter yields the new order code's series alias, and the setter discards its value.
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
   ''' Size lives in the model's NewOrdercode as part 02 option 01, not in _ordercode, and it also
   ''' feeds the series key built in SetSeriesData.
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
   ''' Each Vn field is visible unless part 08 option 0n is Hidden. Each title strips "{", "_" and
   ''' "." and turns "}" into a backslash, so "{V}_1." reads "V\1".
   ''' </summary>
   Public Overrides ReadOnly Property V1Visible As Boolean
      Get
         Return (_ordercode.GetPart("08").GetOption("01").AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden)
      End Get
   End Property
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
   ''' Text sizes here match ResultListContainsOrdercodeMatch, which compares the Size column as a
   ''' string with the model's Diameter.
   ''' </summary>
   Protected Overrides ReadOnly Property SizeColumnType As Type
      Get
         Return GetType(String)
      End Get
   End Property

   ''' <summary>
   ''' The key joins the series alias and Size with no separator, so alias "AB" with size "160"
   ''' gives "AB160".
   ''' </summary>
   Protected Overrides Sub SetSeriesData()
      _model.SetSeriesData(_model.SeriesDataRepository(_model.NewOrdercode.SerieAlias & Size))
   End Sub

   ''' <summary>
   ''' Table bounds come from the lsMinFrom and lsMaxTo columns of the row chosen by ResultRowIndex.
   ''' Nothing is written unless part 08 is editable or read-only.
   ''' </summary>
   Protected Overrides Sub SetRelevantOperatingValuesInternal()
         Dim resultRowIndex = Me.ResultRowIndex()
         Dim LowestVFInTheTable As Double = _resultTable.Rows(resultRowIndex)("lsMinFrom")
         Dim HighestVFInTheTable As Double = _resultTable.Rows(resultRowIndex)("lsMaxTo")

         Dim opt1 As CYSADEX.Core.Model.OC.OrderCodeOption = Me.GetOption("08", "01")
         Dim opt2 As CYSADEX.Core.Model.OC.OrderCodeOption = Me.GetOption("08", "02")
         Dim opt3 As CYSADEX.Core.Model.OC.OrderCodeOption = Me.GetOption("08", "03")

         If _ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable Or _ordercode.GetPart("08").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.ReadOnly Then
             'set volumeflows
         If ConstantVolumeFlow Then
            ' A constant flow forces option 01 to the table's lowest flow and ignores the user's
            ' minimum.
            SetVolumeFlowAsCurrentSignatureValue(LowestVFInTheTable, LowestVFInTheTable, opt1)
         Else
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, LowestVFInTheTable, opt1)
         End If

         'volumeflow2 is set in an extension to have a reated Vf2 when switching models
         'getting info from variable silencer volumeflow min>itk
         Dim vmin As Double
             Dim vmax As Double
             Dim v2 As Double

             ' Without an explicit VolumeFlow2, the midpoint is used, with NaN bounds replaced by
             ' table values. For example, vmin 100 and vmax 301 give Int(201.5 / 2) = 100, so v2
             ' is 200.
             If Double.IsNaN(VolumeFlow2) Then
                 vmin = If(Double.IsNaN(VolumeFlowMin), LowestVFInTheTable, VolumeFlowMin)
                 vmax = If(Double.IsNaN(VolumeFlowMax), HighestVFInTheTable, VolumeFlowMax)
                 'dividing result by the with 2, rounded to the nearest whole cubic meter
                 v2 = vmin + Int((0.5 + vmax - vmin) / 2)
             Else
                 v2 = VolumeFlow2
             End If
         ' The NaN fallback leaves v2 to be used exactly as computed.
         SetVolumeFlowAsCurrentSignatureValue(v2, Double.NaN, opt2)

         ' Option 03 takes the user's maximum, or the table's highest flow when that is NaN.
         SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, HighestVFInTheTable, opt3)

      End If

     End Sub

   ''' <summary>
   ''' Uses InpValue unless it is NaN, and DataValue otherwise. An empty signature reads as NaN, and
   ''' a non-numeric one makes CDbl throw. Only Editable options are written, so read-only options
   ''' keep their value even inside an editable part. Double.Equals treats two NaNs as equal, so
   ''' writing NaN over an empty signature changes nothing.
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
     Public Overrides ReadOnly Property ControlModeOption As CYSADEX.Core.Model.IOC.IOrderCodeOption
         Get
             Return Nothing
         End Get
     End Property

     ''' <summary>
     ''' The range getters recompute on each read through the private Set… functions, which change
     ''' no state despite their names.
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
   ''' With series loaded, the bound spans all series, not only the selected one: the largest
   ''' VolumeFlowMaxMax divided by 3.6, so 720 gives 200. An empty repository falls back to option
   ''' 03's Range.Max, undivided.
   ''' </summary>
   Private Function SetV3RangeMax() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMaxMax).Max / 3.6
      Else
         Return GetOption("08", "03").Range.Max
      End If
   End Function

   ''' <summary>
   ''' The lower V3 bound is the smallest VolumeFlowMinMax divided by 3.6, or option 03's Range.Min
   ''' when no series are loaded.
   ''' </summary>
   Private Function SetV3RangeMin() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMinMax).Min / 3.6
      Else
         Return GetOption("08", "03").Range.Min
      End If
   End Function

   ''' <summary>
   ''' The lower V1 bound is the smallest VolumeFlowMinMin divided by 3.6, or option 01's Range.Min
   ''' when no series are loaded.
   ''' </summary>
   Private Function SetV1RangeMin() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMinMin).Min / 3.6
      Else
         Return GetOption("08", "01").Range.Min
      End If
   End Function

   ''' <summary>
   ''' The upper V1 bound is the largest VolumeFlowMaxMin divided by 3.6, or option 01's Range.Max
   ''' when no series are loaded.
   ''' </summary>
   Private Function SetV1RangeMax() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return (From v As ISeriesData In _model.SeriesDataRepository.Values Select v.VolumeFlowMaxMin).Max / 3.6
      Else
         Return GetOption("08", "01").Range.Max
      End If
   End Function

   ''' <summary>
   ''' Returns True at the first row whose Size text equals the model's Diameter and whose
   ''' WithCladding flag equals HasCladding. An empty table yields False.
   ''' </summary>
   Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
         Dim result As Boolean = False
         For i = 0 To _resultTable.Rows.Count - 1
             Dim currentRow = _resultTable.Rows(i)
             Dim diameter As String = currentRow.Item("Size")
             Dim cladding As Boolean = CBool(currentRow.Item("WithCladding"))
             If diameter = _model.Diameter AndAlso cladding = _model.HasCladding Then
                 result = True
                 Exit For
             End If
         Next
         Return result
     End Function

   ''' <summary>
   ''' The overrides from here on return constants: the acoustic, pressure-drop, noise, filter and
   ''' cladding features report as not relevant, unavailable or hidden, and the first split
   ''' container stays collapsed.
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
