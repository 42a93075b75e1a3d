''' <summary>
''' Specific binding data for RN/RNS
''' </summary>
Public Class RnRnsConstBindingData
    Inherits LabControlBindingDataBase

#Region "Constructor"

    ''' <summary>
    ''' Runs the base setup first, then initializes cladding and copies the model's silencer filter
    ''' result into CurrentSilencerFilterResult before AdjustOrdercodeChanges(True) is called; the
    ''' other two binding classes here use the same order.
    ''' </summary>
    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

#End Region

#Region "View-Properties"
    Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
        Get
            ' The constant volume flow page is offered only while IsVariControl is true and the
            ' model carries no controller component; if either condition fails, the page is
            ' disabled.
            Return IsVariControl AndAlso Not _model.HasControllerComponent
        End Get
    End Property
    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            ' For a sub item, an RNS series in part "01" rules out a silencer whatever the model
            ' says; in every other case the model's CanHaveSilencer answer is passed through
            ' unchanged.
            If IsProductSubItem Then
                Return If(_model.NewOrdercode.GetPart("01").CurrentSignature.SignaturKey = "RNS", False, _model.CanHaveSilencer)
            Else
                Return _model.CanHaveSilencer
            End If
        End Get
    End Property

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            'Combine serie and cladding
            Dim retValue As String = String.Empty
            ' The series presentation of part "01" is followed by the presentation of its option
            ' "01", so series RN with cladding D reads "RND". A silencer appends "+", its series,
            ' the first "/" segment of its order code with the series text removed, "/x" and its
            ' length; series SD, order code SD200/1 and length 1000 give "RND+SD 200/x1000".
            retValue = _model.NewOrdercode.GetPart("01").CurrentSignature.Presentation & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    retValue &= String.Format("{0}{1} {2}/x{3}", "+", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If
            Return retValue
        End Get
        Set(ByVal value As String)
            ' Only the prefix is parsed. "RNS..." selects RNS and anything else selects RN.
            ' Cladding D is set only for "RND...", so "RNSD" gives RNS without cladding, and any
            ' silencer suffix in the value is ignored.
            Dim serie As String = If(value.StartsWith("RNS"), "RNS", "RN")
            Dim serieHasCladding As Boolean = value.StartsWith("RND")
            Dim part = _model.NewOrdercode.GetPart("01")
            part.SetCurrent(serie)
            part.GetOption("01").SetCurrent(If(serieHasCladding, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            ' True only when option "03" of part "01" presents exactly "BK"; the comparison is
            ' case-sensitive.
            Return String.Compare("BK", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation) = 0
        End Get
    End Property

    Public Overrides Property Size As String
        Get
            ' Size is read from and written to option "01" of part "02"; SetSeriesData builds its
            ' repository key from this value.
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' V1 to V6 all follow this pattern: the field is visible whenever the matching option
            ' of part "08" is not suppressed, so read-only options are still shown.
            Return (_ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Titles are cleaned by dropping "{", "_" and "." and turning "}" into a backslash, so
            ' "{ab}_c.d" becomes "ab\cd"; V2 to V6 apply the same cleanup.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region

#Region "Method-Implementations"
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' Integer here, while the TAML and VMLK classes return String.
            Return GetType(Integer)
        End Get
    End Property
    Protected Overrides Sub SetSeriesData()
        ' The key is always "RN" plus Size, so Size 250 gives "RN250" whether series RN or RNS is
        ' selected.
        _model.SetSeriesData(_model.SeriesDataRepository("RN" + Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Global bounds come from columns lsMinFrom and lsMaxTo of the row at ResultRowIndex; CDbl
        ' fails if either cell is not numeric.
        Dim index As Integer = ResultRowIndex()
        Dim volGlobMin As Double = CDbl(_resultTable.Rows(index)("lsMinFrom"))
        Dim volGlobMax As Double = CDbl(_resultTable.Rows(index)("lsMaxTo"))

        Dim optionV1 As Core.Model.OC.OrderCodeOption = DirectCast(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
        Dim optionV2 As Core.Model.OC.OrderCodeOption = DirectCast(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
        Dim optionV3 As Core.Model.OC.OrderCodeOption = DirectCast(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)

        ' Volume flows are written only while part "08" is editable or read-only; for any other
        ' access state the order code stays untouched.
        If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Editable Or
           _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ReadOnly Then
            ' With constant volume flow, V1 takes the global minimum and ignores VolumeFlowMin;
            ' otherwise VolumeFlowMin is used, and the global minimum only fills in when it is
            ' NaN.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(volGlobMin, volGlobMin, optionV1)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, volGlobMin, optionV1)
            End If

            If Double.IsNaN(VolumeFlow2) Then
                Dim d11 As Double = If(Double.IsNaN(VolumeFlowMin), volGlobMin, VolumeFlowMin)
                Dim d22 As Double = If(Double.IsNaN(VolumeFlowMax), volGlobMax, VolumeFlowMax)
                ' Without a VolumeFlow2 entry, V2 defaults to the lower bound plus half the span,
                ' rounded down by Int after adding 0.5: min 100 and max 251 give 100 + Int(151.5 /
                ' 2) = 100 + 75 = 175.
                Dim d33 As Double = d11 + Int((0.5 + d22 - d11) / 2.0)
                SetVolumeFlowAsCurrentSignatureValue(d33, Double.NaN, optionV2)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, optionV2)
            End If

            ' V3 uses VolumeFlowMax, falling back to the global maximum when it is NaN.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, volGlobMax, optionV3)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the value to write (InpValue, or DataValue when InpValue is NaN) and reads the
    ''' option's current value, with an empty string counting as NaN. It writes only when the option
    ''' itself is editable and the two values differ. Double.Equals treats NaN as equal to NaN, so
    ''' an empty option and a NaN value cause no write; a non-numeric current value makes CDbl fail.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim curvalue As String = opt.CurrentSignature.GetValue(Of String)()
        Dim optValue As Double = If(curvalue = String.Empty, Double.NaN, CDbl(curvalue))

        Dim v1Editable As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Editable
        Dim v1Diff As Boolean = (Not optValue.Equals(newValue))

        If v1Editable Then
            If v1Diff Then
                'Setting V1 to Datavalue if V1 is editable
                opt.SetCurrentSignatureValue(newValue, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Three lookups are tried in turn: an exact Size and Serie match, then Serie with the silencer
    ''' removed (the first element of RemoveSilencerFromSerie's result), then the base lookup after
    ''' swapping the RN and RNS prefixes. SingleOrDefault throws if more than one row matches in
    ''' either of the first two steps.
    ''' </summary>
    Public Overrides Function GetResultRowBySeriesAndSize(serieCladdingAndSilencerLocal As String, sizeLocal As String) As DataRow
        Dim result As DataRow = ResultTable.Rows.OfType(Of DataRow)().SingleOrDefault(Function(dr) CStr(dr("Size")) = sizeLocal AndAlso CStr(dr("Serie")) = serieCladdingAndSilencerLocal)
        If result Is Nothing Then
            Dim searchSerieCladdingAndSilencerLocal = RemoveSilencerFromSerie(serieCladdingAndSilencerLocal)

            result = ResultTable.Rows.OfType(Of DataRow)().SingleOrDefault(Function(dr) CStr(dr("Size")) = sizeLocal AndAlso CStr(dr("Serie")) = searchSerieCladdingAndSilencerLocal(0))
            'For the old productgroup we have a problem (MIAS: 1373) if we change the size of RN+Silencer
            'We loose the identity of the current and data serie because RN <> RNS
            'Patch because the function isValidResult does not work for the old productgroup because
            ' there is no signature for serie and size combination
            If result Is Nothing Then
                ' Replace affects every occurrence, not only the prefix. "RNS" becomes "RN", while
                ' "RND" becomes "RNSD", which the SerieCladdingAndSilencer setter then reads as
                ' RNS without cladding.
                If serieCladdingAndSilencerLocal.StartsWith("RNS") Then
                    serieCladdingAndSilencerLocal = serieCladdingAndSilencerLocal.Replace("RNS", "RN")
                ElseIf serieCladdingAndSilencerLocal.StartsWith("RN") Then
                    serieCladdingAndSilencerLocal = serieCladdingAndSilencerLocal.Replace("RN", "RNS")
                End If
                ' Assigning the property rewrites part "01" of the order code before the base
                ' lookup runs, so the series switch stays in place even if that lookup finds
                ' nothing.
                SerieCladdingAndSilencer = serieCladdingAndSilencerLocal
                result = MyBase.GetResultRowBySeriesAndSize(serieCladdingAndSilencerLocal, sizeLocal)
            End If
        End If
        Return result
    End Function

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' RN/RNS has no control mode option, so callers receive Nothing.
            Return Nothing
        End Get
    End Property

#End Region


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
    ''' Takes the largest VolumeFlowMaxMax over every series in the repository, not only the current
    ''' size, and divides it by 3.6: values 360 and 720 give 200. An empty repository falls back to
    ''' the range of option "03" in part "08".
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        Dim result As Double
        If _model.SeriesDataRepository.Count > 0 Then
            result = (From v In _model.SeriesDataRepository.Values Select v.VolumeFlowMaxMax).Max / 3.6
        Else
            result = GetOption("08", "03").Range.Max
        End If
        Return result
    End Function

    ''' <summary>
    ''' Takes the smallest VolumeFlowMinMax over all series divided by 3.6, or the option "03" range
    ''' minimum when the repository is empty.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        Dim result As Double
        If _model.SeriesDataRepository.Count > 0 Then
            result = (From v In _model.SeriesDataRepository.Values Select v.VolumeFlowMinMax).Min / 3.6
        Else
            result = GetOption("08", "03").Range.Min
        End If
        Return result
    End Function

    ''' <summary>
    ''' The lower V1 bound is the smallest VolumeFlowMinMin over all series divided by 3.6, or else
    ''' the option "01" range minimum.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        Dim result As Double
        If _model.SeriesDataRepository.Count > 0 Then
            result = (From v In _model.SeriesDataRepository.Values Select v.VolumeFlowMinMin).Min / 3.6
        Else
            result = GetOption("08", "01").Range.Min
        End If
        Return result
    End Function

    ''' <summary>
    ''' The upper V1 bound is the largest VolumeFlowMaxMin over all series divided by 3.6, or else
    ''' the option "01" range maximum.
    ''' </summary>
    Private Function SetV1RangeMax() As Double
        Dim result As Double
        If _model.SeriesDataRepository.Count > 0 Then
            result = (From v In _model.SeriesDataRepository.Values Select v.VolumeFlowMaxMin).Max / 3.6
        Else
            result = GetOption("08", "01").Range.Max
        End If
        Return result
    End Function

    Public Overrides Function IsValidResult(dataRow As DataRow) As Boolean
        If Not IsProductSubItem Then
            Return True
        Else
            ' Top-level items accept every row. A sub item accepts a row only if the presentation
            ' of the part at index 0 equals SeriesBase and Size equals the Size column with
            ' surrounding spaces trimmed; Size itself is not trimmed.
            Return _model.NewOrdercode.GetPart(0).CurrentSignature.Presentation = dataRow("SeriesBase").ToString() AndAlso Size = dataRow("Size").ToString().Trim()
        End If
    End Function

    Public Overrides ReadOnly Property IsCladdingFilterRelevant As Boolean
        Get
            Return MyBase.IsCladdingFilterRelevant
        End Get
    End Property
End Class
