' Adapts the lab-control binding base to the TVA series, reading and writing cladding (part 01
' option 01), size (part 02 option 01), control mode (part 05 option 01) and the six volume-flow
' fields (part 08 options 01 to 06) on the model's new order code. The constructor prepares
' cladding and the silencer filter result before calling AdjustOrdercodeChanges(True). Operating
' values pass from the selected result row and the user's V1 to V3 inputs through one helper. That
' helper writes only to Changeable options whose value differs. The range getters derive V1 and V3
' bounds from all loaded series data and fall back to the options' own ranges.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common

Public Class TvaVariBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        'set current signature value at start to avoid multiple reload operations during this step
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer() As String
        Get
            Dim result As String = String.Empty
            ' The cladding presentation is appended straight after the alias with no separator, so
            ' alias "TVA" with presentation "D" gives "TVAD".
            result = $"{_model.NewOrdercode.SerieAlias}{_model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation}"

            If (Not _model.SilencerData Is Nothing) Then
                Dim silencer As ISilencerData = _model.SilencerData
                ' A silencer adds "+", its series, a space and the part of its order code before
                ' the first "/" with every occurrence of the series removed: series "S" and order
                ' code "S12/3" give "+S 12". Trim strips only the ends, so an empty remainder
                ' leaves no trailing space.
                result = $"{result}{String.Format("+{0} {1}", silencer.Series, silencer.OrderCode.Split("/"c)(0).Replace(silencer.Series, ""))}".Trim()
            End If

            Return result
        End Get
        Set(value As String)
            ' Only a value starting with "TVAD" selects cladding "D"; every other value selects
            ' "None", and size or silencer text in the value is ignored.
            Dim withCladding As Boolean = value.StartsWith("TVAD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(withCladding, "D", "None"))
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
    ''' V1 to V6 map to options 01 to 06 of part 08, and each is visible in any access state except
    ''' Hidden.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Hidden
        End Get
    End Property
    ''' <summary>
    ''' "{" , "_" and "." are removed and "}" becomes "\", so "V_{max}" is shown as "Vmax\".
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

    Protected Overrides Sub SetSeriesData()
        ' The lookup key is "TVA" followed directly by the size, for example "TVA200" for size
        ' "200".
        _model.SetSeriesData(_model.SeriesDataRepository($"TVA{ Size}"))
    End Sub

    ''' <summary>
    ''' Set current value to an Obligate signature or show red marked value
    ''' for changeable signatures
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        Dim rowIdx As Integer = ResultRowIndex
        ' lsMinFrom and lsMaxTo from the current result row stand in for any volume flow the user
        ' left as NaN.
        Dim lsMinFrom As Double = _resultTable.Rows(rowIdx)("lsMinFrom")
        Dim lsMaxTo As Double = _resultTable.Rows(rowIdx)("lsMaxTo")
        Dim VolFlowVneu As OC.OrderCodeOption = CType(GetOption("08", "01"), OC.OrderCodeOption)
        Dim VolFlowVneu2 As OC.OrderCodeOption = CType(GetOption("08", "02"), OC.OrderCodeOption)
        Dim VolFlowVneu3 As OC.OrderCodeOption = CType(GetOption("08", "03"), OC.OrderCodeOption)

        ' Writing is gated twice: part 08 must be Changeable or Obligate here, and each option
        ' must be Changeable inside the helper.
        If (_ordercode.GetPart("08").AccessState = AccessState.Changeable Or _ordercode.GetPart("08").AccessState = AccessState.Obligate) Then
            ' Constant volume flow pins V1 to lsMinFrom regardless of VolumeFlowMin.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(lsMinFrom, lsMinFrom, VolFlowVneu)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, lsMinFrom, VolFlowVneu)
            End If

            Dim InpV2, InpV1, InpV3 As Double
            ' A missing V2 becomes the rounded-down midpoint of V1 and V3: V1 20 and V3 50 give
            ' Int(30.5 / 2) = Int(15.25) = 15, so V2 is 35.
            If Double.IsNaN(VolumeFlow2) Then
                InpV1 = If(Double.IsNaN(VolumeFlowMin), lsMinFrom, VolumeFlowMin)
                InpV3 = If(Double.IsNaN(VolumeFlowMax), lsMaxTo, VolumeFlowMax)
                InpV2 = InpV1 + Int((0.5 + InpV3 - InpV1) / 2)
            Else
                InpV2 = VolumeFlow2
            End If
            ' NaN is the fallback, so a NaN midpoint clears a numeric Changeable option but never
            ' fills an empty one.
            SetVolumeFlowAsCurrentSignatureValue(InpV2, Double.NaN, VolFlowVneu2)
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, lsMaxTo, VolFlowVneu3)
        End If
    End Sub

    ''' <summary>
    ''' Value is InpValue, or DataValue when InpValue is NaN. It is written only when the option is
    ''' Changeable and differs from the parsed current signature. An empty signature parses as NaN,
    ''' and Double.Equals counts NaN equal to NaN.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OC.OrderCodeOption)
        Dim Value As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim strOptionValue As String = opt.CurrentSignature.GetValue(Of String)()

        ' CDbl follows the current culture and throws when the stored signature is not numeric.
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
    ''' These getters run their range function on every read and store nothing.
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
    ''' Loaded series data gives the widest bound across all entries divided by 3.6, so 36 becomes
    ''' 10; an empty repository returns the option's Range unchanged.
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
    ''' <summary>
    ''' V1 bounds use VolumeFlowMinMin and VolumeFlowMaxMin, while V3 bounds use VolumeFlowMinMax
    ''' and VolumeFlowMaxMax.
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
End Class
