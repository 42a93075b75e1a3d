' Adapts the lab-control binding base to the TA-Silenzio series by mapping its properties onto
' fixed parts of the model's new order code: part 01 option 01 holds cladding, part 02 option 01
' the size, part 05 option 01 the control mode and part 08 options 01 to 06 the volume-flow
' fields. The constructor runs the base setup, cladding setup and silencer filter copy, and only
' then calls AdjustOrdercodeChanges(True). Series names are built by putting the cladding
' presentation before the alias hyphen and adding an optional "+silencer" suffix. The reverse
' helpers turn the "TAD-Silenzio" spelling back into "TA-Silenzio-D" before matching result-table
' rows. Operating values flow from the current result row and the user's volume-flow inputs into
' Changeable part 08 options, while the range getters take bounds from all loaded series data.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common

Public Class TASilenzioBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' _model is read only after MyBase.New(model) has run, and AdjustOrdercodeChanges comes last,
    ''' after cladding and the silencer filter result are in place.
    ''' </summary>
    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        'set current signature value at start to avoid multiple reload operations during this step
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            Dim oc As IOrderCode = _model.NewOrdercode
            ' Replace acts on every hyphen of the alias: with presentation "D", "TA-Silenzio"
            ' becomes "TAD-Silenzio", and an alias with two hyphens would receive the letter
            ' twice.
            If HasCladding Then
                result = oc.SerieAlias.Replace("-", $"{oc.GetPart("01").GetOption("01").CurrentPresentation}-")
            Else
                result = oc.SerieAlias
            End If

            ' A loaded silencer appends "+" and its series, e.g. "TAD-Silenzio+X";
            ' RemoveSilencerFromSerie and GetSerieAndCladding take this form apart again.
            If (Not _model.SilencerData Is Nothing) Then
                Dim silencer As ISilencerData = _model.SilencerData
                result = $"{result}+{silencer.Series}"
            End If

            Return result
        End Get
        Set(value As String)
            ' Only a value starting with "TA-Silenzio-D" selects cladding "D"; every other value
            ' selects "None", and the size and silencer text in the value are ignored.
            Dim withCladding As Boolean = value.StartsWith("TA-Silenzio-D")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(withCladding, "D", "None"))
        End Set
    End Property
    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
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
    ''' <summary>
    ''' Each V1 to V6 pair reads options 01 to 06 of part 08; a field is visible for any access
    ''' state other than Hidden.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Hidden
        End Get
    End Property
    ''' <summary>
    ''' The title is stripped of "{", "_" and "." and has "}" turned into "\", so a title "V_{min}"
    ''' is shown as "Vmin\".
    ''' </summary>
    Public Overrides ReadOnly Property V1Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType() As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    ''' <summary>
    ''' The repository key is the series name joined directly to the size, so size "200" looks up
    ''' "TA-Silenzio200".
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository($"TA-Silenzio{ Size}"))
    End Sub

    ''' <summary>
    ''' Set current value to an Obligate signature or show red marked value
    ''' for changeable signatures
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' The row at ResultRowIndex supplies the fallback limits lsMinFrom and lsMaxTo, which are
        ' used wherever the user left a volume flow as NaN.
        Dim rowIdx As Integer = ResultRowIndex
        Dim lsMinFrom As Double = _resultTable.Rows(rowIdx)("lsMinFrom")
        Dim lsMaxTo As Double = _resultTable.Rows(rowIdx)("lsMaxTo")
        Dim VolFlowVneu As OC.OrderCodeOption = CType(GetOption("08", "01"), OC.OrderCodeOption)
        Dim VolFlowVneu2 As OC.OrderCodeOption = CType(GetOption("08", "02"), OC.OrderCodeOption)
        Dim VolFlowVneu3 As OC.OrderCodeOption = CType(GetOption("08", "03"), OC.OrderCodeOption)

        ' Nothing is written unless part 08 is Changeable or Obligate, and the helper also
        ' requires each option itself to be Changeable.
        If (_ordercode.GetPart("08").AccessState = AccessState.Changeable Or _ordercode.GetPart("08").AccessState = AccessState.Obligate) Then
            ' With constant volume flow, V1 is taken from the row's lsMinFrom and VolumeFlowMin is
            ' ignored.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(lsMinFrom, lsMinFrom, VolFlowVneu)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, lsMinFrom, VolFlowVneu)
            End If

            Dim InpV2, InpV1, InpV3 As Double
            ' Without a V2 input, V2 is placed halfway between V1 and V3 and rounded down by Int:
            ' V1 100 and V3 251 give Int(151.5 / 2) = Int(75.75) = 75, so V2 is 175.
            If Double.IsNaN(VolumeFlow2) Then
                InpV1 = If(Double.IsNaN(VolumeFlowMin), lsMinFrom, VolumeFlowMin)
                InpV3 = If(Double.IsNaN(VolumeFlowMax), lsMaxTo, VolumeFlowMax)
                InpV2 = InpV1 + Int((0.5 + InpV3 - InpV1) / 2)
            Else
                InpV2 = VolumeFlow2
            End If
            ' V2 has NaN as its fallback, so a NaN InpV2 clears a Changeable option holding a
            ' number but leaves an empty option alone.
            SetVolumeFlowAsCurrentSignatureValue(InpV2, Double.NaN, VolFlowVneu2)
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, lsMaxTo, VolFlowVneu3)
        End If
    End Sub

    ''' <summary>
    ''' The helper picks InpValue, or DataValue when InpValue is NaN. It writes that value only if
    ''' the option is Changeable and the value differs from the current signature. An empty
    ''' signature counts as NaN, and Double.Equals treats two NaNs as equal, so NaN never overwrites
    ''' an empty option.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OC.OrderCodeOption)
        Dim Value As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim strOptionValue As String = opt.CurrentSignature.GetValue(Of String)()

        ' CDbl parses with the current culture and throws on text that is not a number.
        Dim decOptionValue As Double = If(strOptionValue = String.Empty, Double.NaN, CDbl(strOptionValue))
        Dim focusable As Boolean = opt.AccessState = AccessState.Changeable
        Dim empty As Boolean = Not decOptionValue.Equals(Value)

        If focusable Then
            If empty Then
                opt.SetCurrentSignatureValue(Value, True)
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property
    ''' <summary>
    ''' The range getters recompute on every read: V1 bounds come from the series' Min fields and V3
    ''' bounds from their Max fields.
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
    ''' With series data loaded, the bound spans every entry and is divided by 3.6, so 360 becomes
    ''' 100; with none, the option's own Range is returned without that division.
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
    ''' Brings the series name into line with _model.CladdingType, then reselects with the current
    ''' Size.
    ''' </summary>
    Public Overrides Sub CurrentSerieAndCladding()
        Dim curSerLong = SerieCladdingAndSilencer
        Dim curSer = Series
        ' Types 2 and 0 both add cladding when the third character is not "D": the long name gains
        ' "D" at index 2 and the short series gains "-D", so "TA-Silenzio" becomes
        ' "TA-Silenzio-D". Type 1 only removes the "D" from the long name, and other values change
        ' nothing. Index 2 requires at least three characters.
        Select Case _model.CladdingType
            Case 2
                If curSerLong(2) <> "D" Then
                    curSerLong = curSerLong.Insert(2, "D")
                    curSer = curSer.Insert(Series.Length, "-")
                    curSer = curSer.Insert(Series.Length + 1, "D")
                End If
                _model.CladdingType = 2
            Case 1
                If curSerLong(2) = "D" Then
                    curSerLong = SerieCladdingAndSilencer.remove(2, 1)
                    _model.CladdingType = 1
                End If
            Case 0
                If curSerLong(2) <> "D" Then
                    curSerLong = curSerLong.Insert(2, "D")
                    curSer = curSer.Insert(Series.Length, "-")
                    curSer = curSer.Insert(Series.Length + 1, "D")
                End If
                _model.CladdingType = 0
        End Select
        ' Only curSer is passed on, and for type 1 it stays equal to Series.
        ChangeSelectionInternal(curSer, Size)
    End Sub

    ''' <summary>
    ''' Returns True at the first row whose Size equals _model.Diameter and whose WithCladding
    ''' matches CladdingType = 2. CladdingType 0 or 1 therefore matches only rows without cladding,
    ''' and an empty table gives False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim result = False
        For idx As Integer = 0 To _resultTable.Rows.Count - 1 Step 1
            Dim row As DataRow = _resultTable.Rows(idx)
            Dim resSize As String = row("Size")
            Dim resWithCladding As Boolean = row("WithCladding")
            If resSize = _model.Diameter AndAlso resWithCladding = (_model.CladdingType = 2) Then
                Return True
            End If
        Next
        Return result
    End Function

    Public Overrides Function GetSerieAndCladding(size As String) As String
        Dim result As String = Nothing
        Dim SerCladName As String = SerieCladdingAndSilencer
        ' Converts the getter's spelling to the row spelling: drop the "D" at index 2, then insert
        ' "-D" after the 11 characters of "TA-Silenzio", so "TAD-Silenzio+X" becomes
        ' "TA-Silenzio-D+X".
        If SerCladName.StartsWith("TAD-Silenzio") Then
            SerCladName = SerCladName.remove(2, 1)
            SerCladName = SerCladName.Insert(11, "-D")
        End If
        If ResultTable IsNot Nothing Then
            ' The first row with exactly this size and a serie containing the name wins; with no
            ' match or no table, Nothing is returned.
            For Each item As System.Data.DataRow In ResultTable.Rows
                If CStr(item("size")) = size AndAlso CStr(item("serie")).Contains(SerCladName) Then
                    result = item("serie")
                    Exit For
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Applies the same TAD conversion, then splits on "+": "TAD-Silenzio+X" gives
    ''' {"TA-Silenzio-D", "X"}. Without "+", the result is the name plus an empty string; several
    ''' "+" give more than two parts.
    ''' </summary>
    Public Overrides Function RemoveSilencerFromSerie(seriewithSilencer As String) As String()
        If seriewithSilencer.StartsWith("TAD-Silenzio") Then
            seriewithSilencer = seriewithSilencer.remove(2, 1)
            seriewithSilencer = seriewithSilencer.Insert(11, "-D")
        End If
        Dim tempSerie() As String = {seriewithSilencer, ""}
        If seriewithSilencer.Contains("+") Then
            Return seriewithSilencer.Split("+"c)
        Else
            Return tempSerie
        End If
    End Function
    ''' <summary>
    ''' Reads the controller's order code rather than _model.NewOrdercode.
    ''' </summary>
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Return ControllerData.GetOrderCode().Serie.Contains("-Lab")
        End Get
    End Property
End Class
