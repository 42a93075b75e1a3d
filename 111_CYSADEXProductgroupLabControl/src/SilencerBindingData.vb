' Two near-identical binding classes, differing only in the "TZ" and "TA" series prefixes, map an
' order code and a result table onto bindable properties. Part "01" option "01" holds the cladding
' letter, part "02" option "01" the size, part "05" option "01" the control mode, and part "08"
' options "01" to "06" the volume-flow values. The series string is built from the alias, the
' cladding presentation and an optional "+silencer" suffix, and other members convert it between
' its "TZD-Silenzio" and "TZ-Silenzio-D" spellings. SetRelevantOperatingValuesInternal fills part
' "08" from the selected result row, and the range properties draw their limits from the series
' repository.
Imports System.Linq
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Common


''' <summary>
''' Binding data for the "TZ" series: cladding, size and volume-flow values are read from and
''' written to the shared order code held by the base class.
''' </summary>
Public Class TZSilenzioBindingData : Inherits LabControlBindingDataBase

   ''' <summary>
   ''' Composes alias, cladding letter and silencer series, e.g. alias "TZ-Silenzio" with
   ''' presentation "D" and silencer "S1" gives "TZD-Silenzio+S1"; Replace acts on every "-" in the
   ''' alias.
   ''' </summary>
   Public Overrides Property SerieCladdingAndSilencer As String
      Get
         Dim sCootstring = String.Empty
         With _model.NewOrdercode
            If HasCladding Then
               sCootstring = .SerieAlias.Replace("-",
                                        String.Format(
                                           "{0}-",
                                           .GetPart("01") _
                                           .GetOption("01").CurrentPresentation))
            Else
               sCootstring = .SerieAlias
            End If
         End With
         ' The "+series" suffix is added only when silencer data is present, so the result may
         ' have no "+" at all.
         If _model.SilencerData IsNot Nothing Then
            With _model.SilencerData
               sCootstring = String.Format("{0}+{1}", sCootstring, .Series)
            End With
         End If

         Return sCootstring

      End Get
      Set
         ' The setter expects the "TZ-Silenzio-D" spelling, not the "TZD-" form the getter
         ' returns; any other value, including one with no cladding marker, sets the option to
         ' "None".
         Dim hascladding As Boolean = Value.StartsWith("TZ-Silenzio-D")
         _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(hascladding, "D", "None"))
      End Set
   End Property
   Public Overrides ReadOnly Property IsFlangedAtBothEnds() As System.Boolean
      Get
         Return False
      End Get
   End Property
   Public Overrides Property Size() As String
      Get
         ' Size is read as the presentation text of part "02", and SetSeriesData and the
         ' result-table matching both use it.
         Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
      End Get
      Set(ByVal value As String)
         _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
      End Set
   End Property

   Public Overrides ReadOnly Property V1Visible() As System.Boolean
      Get
         ' A V option is visible in every access state except NotAccessible; the V2 to V6
         ' properties below repeat this test for their own option numbers.
         Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V1Titel() As System.String
      Get
         ' Braces and underscores in the raw title are stripped and a closing brace becomes a
         ' backslash, e.g. "{V}_1" turns into "V\1"; dots are also removed.
         Return _ordercode.GetPart("08").GetOption("01").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V2Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V2Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("02").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V3Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V3Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("03").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V4Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V4Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("04").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V5Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V5Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("05").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V6Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V6Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("06").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   ''' <summary>
   ''' Sets up cladding first, then copies the model's silencer filter result, and only then asks
   ''' the base class to adjust the order code, so that adjustment runs with both already set.
   ''' </summary>
   Public Sub New(model As LabControlData)
      MyBase.New(model)
      InitializeCladding()
      CurrentSilencerFilterResult = _model.SilencerfilterResult
      Me.AdjustOrdercodeChanges(True)
   End Sub

   Protected Overrides ReadOnly Property SizeColumnType() As Type
      Get
         ' Sizes in the result table are handled as Int32 values.
         Return GetType(System.Int32)
      End Get
   End Property

   Protected Overrides Sub SetSeriesData()
      ' The repository key is the series prefix joined to the size with no separator, e.g. size
      ' "250" gives "TZ-Silenzio250".
      _model.SetSeriesData(_model.SeriesDataRepository.Item(String.Concat("TZ-Silenzio", Size)))
   End Sub

   ''' <summary>
   ''' Fills V1, V2 and V3 of part "08" from the row chosen by ResultRowIndex, using that row's
   ''' lsMinFrom and lsMaxTo values wherever a user value is NaN.
   ''' </summary>
   Protected Overrides Sub SetRelevantOperatingValuesInternal()
      Dim rowIndex As Integer = ResultRowIndex()
      Dim vmin = CDbl(_resultTable.Rows(rowIndex).Item("lsMinFrom"))
      Dim vMax = CDbl(_resultTable.Rows(rowIndex).Item("lsMaxTo"))
      Dim v1 As Core.Model.OC.OrderCodeOption = GetOption("08", "01")
      Dim v2 As Core.Model.OC.OrderCodeOption = GetOption("08", "02")
      Dim v3 As Core.Model.OC.OrderCodeOption = GetOption("08", "03")

      ' The whole update is skipped unless part "08" is Primary or Secondary; within it, each
      ' option is also checked for Primary in SetVolumeFlowAsCurrentSignatureValue.
      If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Primary Or
          _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Secondary Then

         ' With a constant volume flow, V1 is forced to the row minimum and the user's
         ' VolumeFlowMin is ignored.
         If ConstantVolumeFlow Then
            SetVolumeFlowAsCurrentSignatureValue(vmin, vmin, v1)
         Else
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, vmin, v1)
         End If
         Dim v2X As Double
         ' Without a V2 value, the midpoint of min and max is used, rounded down by Int, e.g. min
         ' 100, max 301: (0.5 + 201) / 2 = 100.75, Int gives 100, so V2 = 200.
         If Double.IsNaN(VolumeFlow2) Then
            Dim iVII As Double = If(Double.IsNaN(VolumeFlowMin), vmin, VolumeFlowMin)
            Dim iVIA As Double = If(Double.IsNaN(VolumeFlowMax), vMax, VolumeFlowMax)
            v2X = iVII + Int((0.5 + iVIA - iVII) / 2.0)
         Else
            v2X = VolumeFlow2
         End If
         ' V2 has no row fallback, so a NaN V2 is passed on as NaN and leads to no write.
         SetVolumeFlowAsCurrentSignatureValue(v2X, Double.NaN, v2)
         SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, vMax, v3)
      End If
   End Sub

   ''' <summary>
   ''' The value to write is the input, or dataValue when the input is NaN, and it is written only
   ''' if the option is Primary and the value differs from the current signature; opt is never
   ''' reassigned despite ByRef.
   ''' </summary>
   Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal inpValue As Double, ByVal dataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)

      Dim actualValue = If(Double.IsNaN(inpValue), dataValue, inpValue)
      Dim signatureValue As String = opt.CurrentSignature.GetValue(Of String)()
      ' An empty signature counts as NaN, and any other text is converted with CDbl, so text that
      ' is not a number makes this throw.
      Dim actualSignatureValue As Double = If(signatureValue = String.Empty, Double.NaN, CDbl(signatureValue))
      Dim isEditable = opt.AccessState = Core.Model.Enumeration.AccessState.Primary
      ' Double.Equals treats NaN as equal to NaN, so an empty signature and a NaN value count as
      ' unchanged and nothing is written.
      Dim isChanged = Not actualSignatureValue.Equals(actualValue)

      If isEditable Then
         If isChanged Then
            ' Only a real change is written, which avoids a change event when the value is the
            ' same.
            opt.SetCurrentSignatureValue(actualValue, True)
         End If
      End If

   End Sub

   Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
      Get
         Return GetOption("05", "01")
      End Get
   End Property

   Public Overrides ReadOnly Property V1RangeMin As Double
      Get
         ' The range getters compute their value on each read; the Set-prefixed functions only
         ' return a value and store nothing.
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
   ''' The V3 maximum is the largest VolumeFlowMaxMax over all series divided by 3.6, e.g. 360 gives
   ''' 100; an empty repository falls back to the option's own range, which also keeps Max from
   ''' throwing on no elements.
   ''' </summary>
   Private Function SetV3RangeMax() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
      Else
         Return GetOption("08", "03").Range.Max
      End If
   End Function
   ''' <summary>
   ''' The V3 minimum is the smallest VolumeFlowMinMax over all series, scaled the same way.
   ''' </summary>
   Private Function SetV3RangeMin() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
      Else
         Return GetOption("08", "03").Range.Min
      End If
   End Function
   ''' <summary>
   ''' The V1 limits use the "Min" fields: the lower bound is the smallest VolumeFlowMinMin and the
   ''' upper bound the largest VolumeFlowMaxMin.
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
   ''' <summary>
   ''' Aligns the series with the model's cladding type and reselects at the current size; z must
   ''' have at least three characters, since z(2) throws otherwise.
   ''' </summary>
   Public Overrides Sub CurrentSerieAndCladding()
      Dim z As String = SerieCladdingAndSilencer
      Dim y As String = Series
      Select Case _model.CladdingType
         Case Common.CladdingType.Cladded
            ' Index 2 is the letter after the two-letter prefix, e.g. "TZD-Silenzio" has "D"
            ' there; if it is missing, y gets "-D" appended, e.g. "TZ-Silenzio" becomes
            ' "TZ-Silenzio-D".
            If z(2) <> "D" Then
               z = z.Insert(2, "D")
               y = y.Insert(Series.Length, "-")
               y = y.Insert(Series.Length + 1, "D")
            End If
            _model.CladdingType = Common.CladdingType.Cladded

         ' For Uncladded, y is passed on unchanged, and the cladding type is set only when z held
         ' the "D".
         Case Common.CladdingType.Uncladded
            If z(2) = "D" Then
               z = SerieCladdingAndSilencer.Remove(2, 1)
               _model.CladdingType = Common.CladdingType.Uncladded
            End If

         ' CoatedNotCladded appends "-D" to the series in the same way as Cladded.
         Case Common.CladdingType.CoatedNotCladded
            If z(2) <> "D" Then
               z = z.Insert(2, "D")
               y = y.Insert(Series.Length, "-")
               y = y.Insert(Series.Length + 1, "D")
            End If
            _model.CladdingType = Common.CladdingType.CoatedNotCladded
      End Select

      ' Only y and the current Size reach the base selection; z affects just the checks above.
      ChangeSelectionInternal(y, Size)
   End Sub
   ''' <summary>
   ''' True on the first row whose Size text equals the model's Diameter and whose WithCladding flag
   ''' matches; only CladdingType.Cladded counts as needing cladding, so CoatedNotCladded matches
   ''' rows without it.
   ''' </summary>
   Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
      Dim match = False

      For index As Integer = 0 To _resultTable.Rows.Count - 1
         Dim row As DataRow = _resultTable.Rows(index)
         Dim rowSize As String = CStr(row("Size"))
         Dim cladding As Boolean = CBool(row("WithCladding"))
         If rowSize = _model.Diameter AndAlso cladding = (_model.CladdingType = Common.CladdingType.Cladded) Then
            match = True
            Exit For
         End If
      Next

      Return match
   End Function

   ''' <summary>
   ''' Returns the first "serie" at the given size that contains the current series string, or
   ''' Nothing when there is no table or no match.
   ''' </summary>
   Public Overrides Function GetSerieAndCladding(size As String) As String

      Dim bestmatch As String = Nothing
      Dim searchSco = Me.SerieCladdingAndSilencer
      ' Rewrites the "TZD-Silenzio" spelling into the table's form: removing index 2 gives
      ' "TZ-Silenzio" (11 characters), and inserting "-D" at 11 gives "TZ-Silenzio-D" plus any
      ' "+silencer" suffix.
      If searchSco.StartsWith("TZD-Silenzio") Then
         searchSco = searchSco.Remove(2, 1)
         searchSco = searchSco.Insert(11, "-D")
      End If

      If ResultTable IsNot Nothing Then
         For Each item As DataRow In ResultTable.Rows
            If CStr(item("size")) = size AndAlso CStr(item("serie")).Contains(searchSco) Then
               bestmatch = CStr(item("serie"))
               Exit For
            End If
         Next
      End If

      Return bestmatch
   End Function

   ''' <summary>
   ''' Splits a series into its base series and silencer parts, e.g. "TZ-Silenzio-D+S1" gives
   ''' {"TZ-Silenzio-D", "S1"} and a value without "+" gives {value, ""}; more than one "+" gives
   ''' more than two elements.
   ''' </summary>
   Public Overrides Function RemoveSilencerFromSerie(seriewithSilencer As String) As String()

      ' The same "TZD-" to "-D" rewrite as GetSerieAndCladding, so the base part matches the table
      ' spelling.
      If seriewithSilencer.StartsWith("TZD-Silenzio") Then
         seriewithSilencer = seriewithSilencer.Remove(2, 1)
         seriewithSilencer = seriewithSilencer.Insert(11, "-D")
      End If

      Dim result As String()
      Dim same() = New String() {seriewithSilencer, String.Empty}

      If seriewithSilencer.Contains("+") Then
         result = seriewithSilencer.Split("+"c)
      Else
         result = same
      End If

      Return result
   End Function

   Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
      Get
         ' Module expansion options count only when the controller's order-code series contains
         ' "-Lab".
         Return ControllerData.GetOrderCode.Serie.Contains("-Lab")
      End Get
   End Property
End Class
''' <summary>
''' Binding data for the "TA" series; every member follows the TZ class above, with "TA" in place of
''' "TZ" in the series prefixes.
''' </summary>
Public Class TASilenzioBindingData : Inherits LabControlBindingDataBase

   ''' <summary>
   ''' Same composition as in the TZ class, e.g. alias "TA-Silenzio", presentation "D" and silencer
   ''' "S1" give "TAD-Silenzio+S1".
   ''' </summary>
   Public Overrides Property SerieCladdingAndSilencer As String
      Get
         Dim sCootstring = String.Empty
         With _model.NewOrdercode
            If HasCladding Then
               sCootstring = .SerieAlias.Replace("-",
                                        String.Format(
                                           "{0}-",
                                           .GetPart("01") _
                                           .GetOption("01").CurrentPresentation))
            Else
               sCootstring = .SerieAlias
            End If
         End With
         If _model.SilencerData IsNot Nothing Then
            With _model.SilencerData
               sCootstring = String.Format("{0}+{1}", sCootstring, .Series)
            End With
         End If

         Return sCootstring

      End Get
      Set
         ' Only the "TA-Silenzio-D" spelling selects "D"; everything else selects "None".
         Dim hascladding As Boolean = Value.StartsWith("TA-Silenzio-D")
         _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(hascladding, "D", "None"))
      End Set
   End Property
   Public Overrides ReadOnly Property IsFlangedAtBothEnds() As System.Boolean
      Get
         Return False
      End Get
   End Property
   Public Overrides Property Size() As String
      Get
         Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
      End Get
      Set(ByVal value As String)
         _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
      End Set
   End Property

   Public Overrides ReadOnly Property V1Visible() As System.Boolean
      Get
         ' Visible unless the option's access state is NotAccessible, as in the other V
         ' properties.
         Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V1Titel() As System.String
      Get
         ' Same title clean-up as the TZ class: braces and underscores removed, "}" becomes "\",
         ' dots removed.
         Return _ordercode.GetPart("08").GetOption("01").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V2Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V2Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("02").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V3Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V3Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("03").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V4Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V4Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("04").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V5Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V5Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("05").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   Public Overrides ReadOnly Property V6Visible() As System.Boolean
      Get
         Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.NotAccessible
      End Get
   End Property

   Public Overrides ReadOnly Property V6Titel() As System.String
      Get
         Return _ordercode.GetPart("08").GetOption("06").Title.
            Replace("{", "").
            Replace("}", "\").
            Replace("_", "").
            Replace(".", "")
      End Get
   End Property

   ''' <summary>
   ''' Same setup order as the TZ constructor: cladding, filter result, then order-code adjustment.
   ''' </summary>
   Public Sub New(model As LabControlData)
      MyBase.New(model)
      InitializeCladding()
      CurrentSilencerFilterResult = _model.SilencerfilterResult
      Me.AdjustOrdercodeChanges(True)
   End Sub

   Protected Overrides ReadOnly Property SizeColumnType() As Type
      Get
         Return GetType(System.Int32)
      End Get
   End Property

   Protected Overrides Sub SetSeriesData()
      ' Key is "TA-Silenzio" joined directly to the size, e.g. "TA-Silenzio250".
      _model.SetSeriesData(_model.SeriesDataRepository.Item(String.Concat("TA-Silenzio", Size)))
   End Sub

   ''' <summary>
   ''' Same V1, V2 and V3 filling from the selected row as the TZ class, using the row's lsMinFrom
   ''' and lsMaxTo as fallbacks.
   ''' </summary>
   Protected Overrides Sub SetRelevantOperatingValuesInternal()
      Dim rowIndex As Integer = ResultRowIndex()
      Dim vmin = CDbl(_resultTable.Rows(rowIndex).Item("lsMinFrom"))
      Dim vMax = CDbl(_resultTable.Rows(rowIndex).Item("lsMaxTo"))
      Dim v1 As Core.Model.OC.OrderCodeOption = GetOption("08", "01")
      Dim v2 As Core.Model.OC.OrderCodeOption = GetOption("08", "02")
      Dim v3 As Core.Model.OC.OrderCodeOption = GetOption("08", "03")

      If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Primary Or
          _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Secondary Then

         If ConstantVolumeFlow Then
            SetVolumeFlowAsCurrentSignatureValue(vmin, vmin, v1)
         Else
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, vmin, v1)
         End If
         Dim v2X As Double
         If Double.IsNaN(VolumeFlow2) Then
            Dim iVII As Double = If(Double.IsNaN(VolumeFlowMin), vmin, VolumeFlowMin)
            Dim iVIA As Double = If(Double.IsNaN(VolumeFlowMax), vMax, VolumeFlowMax)
            ' Rounded-down midpoint, e.g. min 50, max 150: (0.5 + 100) / 2 = 50.25, Int gives 50,
            ' so V2 = 100.
            v2X = iVII + Int((0.5 + iVIA - iVII) / 2.0)
         Else
            v2X = VolumeFlow2
         End If
         SetVolumeFlowAsCurrentSignatureValue(v2X, Double.NaN, v2)
         SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, vMax, v3)
      End If
   End Sub

   ''' <summary>
   ''' Writes only to Primary options and only when the value differs; with a NaN input and NaN
   ''' fallback nothing is written.
   ''' </summary>
   Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal inpValue As Double, ByVal dataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)

      Dim actualValue = If(Double.IsNaN(inpValue), dataValue, inpValue)
      Dim signatureValue As String = opt.CurrentSignature.GetValue(Of String)()
      Dim actualSignatureValue As Double = If(signatureValue = String.Empty, Double.NaN, CDbl(signatureValue))
      Dim isEditable = opt.AccessState = Core.Model.Enumeration.AccessState.Primary
      Dim isChanged = Not actualSignatureValue.Equals(actualValue)

      If isEditable Then
         If isChanged Then
            opt.SetCurrentSignatureValue(actualValue, True)
         End If
      End If

   End Sub

   Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
      Get
         Return GetOption("05", "01")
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
   ''' Repository-wide limits divided by 3.6, falling back to the option range when the repository
   ''' is empty.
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
   Private Function SetV1RangeMax() As Double
      If _model.SeriesDataRepository.Count > 0 Then
         Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
      Else
         Return GetOption("08", "01").Range.Max
      End If
   End Function
   ''' <summary>
   ''' Same cladding alignment as the TZ class; only y and Size reach ChangeSelectionInternal.
   ''' </summary>
   Public Overrides Sub CurrentSerieAndCladding()
      Dim z As String = SerieCladdingAndSilencer
      Dim y As String = Series
      Select Case _model.CladdingType
         Case Common.CladdingType.Cladded
            If z(2) <> "D" Then
               z = z.Insert(2, "D")
               y = y.Insert(Series.Length, "-")
               y = y.Insert(Series.Length + 1, "D")
            End If
            _model.CladdingType = Common.CladdingType.Cladded

         Case Common.CladdingType.Uncladded
            If z(2) = "D" Then
               z = SerieCladdingAndSilencer.Remove(2, 1)
               _model.CladdingType = Common.CladdingType.Uncladded
            End If

         Case Common.CladdingType.CoatedNotCladded
            If z(2) <> "D" Then
               z = z.Insert(2, "D")
               y = y.Insert(Series.Length, "-")
               y = y.Insert(Series.Length + 1, "D")
            End If
            _model.CladdingType = Common.CladdingType.CoatedNotCladded
      End Select

      ChangeSelectionInternal(y, Size)
   End Sub
   ''' <summary>
   ''' A row matches on its Size text equal to Diameter and on WithCladding being true only for
   ''' Cladded.
   ''' </summary>
   Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
      Dim match = False

      For index As Integer = 0 To _resultTable.Rows.Count - 1
         Dim row As DataRow = _resultTable.Rows(index)
         Dim rowSize As String = CStr(row("Size"))
         Dim cladding As Boolean = CBool(row("WithCladding"))
         If rowSize = _model.Diameter AndAlso cladding = (_model.CladdingType = Common.CladdingType.Cladded) Then
            match = True
            Exit For
         End If
      Next

      Return match
   End Function

   ''' <summary>
   ''' Converts "TAD-Silenzio" to "TA-Silenzio-D" before searching; the first row at the given size
   ''' whose serie contains it wins.
   ''' </summary>
   Public Overrides Function GetSerieAndCladding(size As String) As String

      Dim bestmatch As String = Nothing
      Dim searchSco = Me.SerieCladdingAndSilencer
      If searchSco.StartsWith("TAD-Silenzio") Then
         searchSco = searchSco.Remove(2, 1)
         searchSco = searchSco.Insert(11, "-D")
      End If

      If ResultTable IsNot Nothing Then
         For Each item As DataRow In ResultTable.Rows
            If CStr(item("size")) = size AndAlso CStr(item("serie")).Contains(searchSco) Then
               bestmatch = CStr(item("serie"))
               Exit For
            End If
         Next
      End If

      Return bestmatch
   End Function

   ''' <summary>
   ''' Returns {base, silencer} split at "+", or {value, ""} when there is none, after the same
   ''' "TAD-" rewrite.
   ''' </summary>
   Public Overrides Function RemoveSilencerFromSerie(seriewithSilencer As String) As String()

      If seriewithSilencer.StartsWith("TAD-Silenzio") Then
         seriewithSilencer = seriewithSilencer.Remove(2, 1)
         seriewithSilencer = seriewithSilencer.Insert(11, "-D")
      End If

      Dim result As String()
      Dim same() = New String() {seriewithSilencer, String.Empty}

      If seriewithSilencer.Contains("+") Then
         result = seriewithSilencer.Split("+"c)
      Else
         result = same
      End If

      Return result
   End Function

   Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
      Get
         ' True only when the controller's series name contains "-Lab".
         Return ControllerData.GetOrderCode.Serie.Contains("-Lab")
      End Get
   End Property
End Class
