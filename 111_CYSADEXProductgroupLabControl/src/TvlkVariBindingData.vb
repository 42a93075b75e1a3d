''' <summary>
''' This class contains all data bindings of a labcontrol view which are resonsible to show TVLK-VARI data.
''' </summary>
''' <remarks></remarks>
Public Class TvlkVariBindingData
	Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Creates a new instance of <see cref="TvlkVariBindingData"/>.
    ''' </summary>
    ''' <param name="model">data model for the controls</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal model As Data.LabControlData)
        ' The base constructor runs first, then cladding is initialised and the silencer filter
        ' result is copied from the model. Only after both is AdjustOrdercodeChanges(True) called,
        ' so the adjustment sees the current cladding and silencer state.
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)

    End Sub

#Region "Orderdata"
    ''' <inheritdoc/>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim value As String = String.Empty
            ' The text starts as the series alias followed by the presentation of part 01 option
            ' 02. A silencer suffix is added only when the model holds silencer data.
            value = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)

            'if a silencer is entered, order-code print expects the format
            '<series><length>   SVMRW080/x850  or SVMR080/x850, first 3 characters ar abbreviations of the series name
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Worked example: Series "SVMR", OrderCode "SVMR080/…" and Length 850.
                    ' Splitting at "/" gives "SVMR080", and removing "SVMR" leaves "080", so the
                    ' suffix is "+SVMR 080/x850". An order code without "/" is used whole.
                    value &= String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If

            Return value

        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            ' String.Compare here is case-sensitive, so only a presentation of exactly "BK" in
            ' part 01 option 03 yields True.
            Return String.Compare("BK", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation) = 0
        End Get
    End Property

    Public Overrides Property Size() As String
        Get
            ' Size is the presentation of part 02 option 01. SetSeriesData uses it to build the
            ' series repository key.
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

#Region "dynamic V1/V2/V3"

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' V1 is shown for every access state except Invisible, so a Readonly option still
            ' appears.
            Return Not _ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' The title is cleaned for display. For "{V_1.}" the braces step gives "V_1.\", and
            ' removing "_" and "." then leaves "V1\".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("03").AccessState() = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            ' V2 to V6 follow the same pattern on options 02 to 06 of part 08: each is visible
            ' unless Invisible, and each title is cleaned the same way.
            Return Not _ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


#End Region

    ''' <inheritdoc/>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' Size values in this series are treated as text in the result table.
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The repository key is "TVLK" followed by the current size, e.g. Size "250" gives
        ' "TVLK250".
        _model.SetSeriesData(_model.SeriesDataRepository("TVLK" & Size))
    End Sub

#Region "Relevante Werte"
    ''' <inheritdoc/>
    ''' <remarks>For TVLK-Vari the VolumeFlow's have to be within the Interval Volumeflow1 (Q1) and Volumeflow2 (Q3) in the SeriesData
    ''' </remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' The fallback bounds come from the chosen result row: lsMinFrom for the lower value and
        ' lsMaxTo for the upper value.
        Dim rowIndex As Integer = ResultRowIndex()
        Dim dataVolumeFlowMin As Double = CType(_resultTable.Rows(rowIndex)("lsMinFrom"), Double)
        Dim dataVolumeFlowMax As Double = CType(_resultTable.Rows(rowIndex)("lsMaxTo"), Double)

        ' The options are cast to the concrete OrderCodeOption because
        ' SetVolumeFlowAsCurrentSignatureValue needs SetCurrentSignatureValue.
        Dim option1 As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
        Dim option2 As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
        Dim option3 As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)

        ' Nothing is written unless part 08 is ReadWrite or Readonly. Or is not short-circuiting,
        ' so AccessState is read twice.
        If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ReadWrite Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Readonly Then
            ' With a constant volume flow, V1 always takes the data minimum and ignores any
            ' entered VolumeFlowMin.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(dataVolumeFlowMin, dataVolumeFlowMin, option1)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dataVolumeFlowMin, option1)
            End If

            Dim q1, q3, q2 As Double

            ' Without an entered V2, the value lies between q1 and q3. Example: q1 = 100 and q3 =
            ' 400 give Int(300.5 / 2) = 150, so q2 = 250.
            If Double.IsNaN(VolumeFlow2) Then
                q1 = If(Double.IsNaN(VolumeFlowMin), dataVolumeFlowMin, VolumeFlowMin)
                q3 = If(Double.IsNaN(VolumeFlowMax), dataVolumeFlowMax, VolumeFlowMax)

                q2 = q1 + Int((0.5 + q3 - q1) / 2)
            Else
                q2 = VolumeFlow2
            End If

            ' NaN is passed as the fallback because q2 is already resolved above.
            SetVolumeFlowAsCurrentSignatureValue(q2, Double.NaN, option2)
            ' V3 takes the entered maximum, or the row's lsMaxTo when that is NaN.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dataVolumeFlowMax, option3)
        End If

    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)

        ' An entered value wins over the data value. If both are NaN, NaN is chosen.
        Dim selectedValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim strOldValue As String = opt.CurrentSignature.GetValue(Of String)()
        ' An empty current signature counts as NaN. A non-numeric string makes CType throw.
        Dim oldValue As Double = If(strOldValue = String.Empty, Double.NaN, CType(strOldValue, Double))
        Dim optionIsEditable As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.ReadWrite
        ' Double.Equals treats NaN as equal to NaN, so an empty option is not rewritten when the
        ' chosen value is also NaN.
        Dim valueHasChanged As Boolean = Not oldValue.Equals(selectedValue)

        ' Only ReadWrite options are written, even when part 08 itself is Readonly.
        If optionIsEditable AndAlso valueHasChanged Then
            opt.SetCurrentSignatureValue(selectedValue, True)
        End If
    End Sub

    ''' <inheritdoc/>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim dr As DataRow
        Dim rowSize As String
        Dim withCladding As Boolean
        Dim found As Boolean = False
        ' The first row wins. It must match both the size signature key of part 02 option 01 and
        ' the model's cladding flag; an empty table returns False.
        For Each dr In _resultTable.Rows
            rowSize = CType(dr("Size"), String)
            withCladding = CType(dr("WithCladding"), Boolean)
            If rowSize = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso withCladding = _model.HasCladding Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function
#End Region

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' Control mode is read from part 05 option 01.
            Return GetOption("05", "01")
        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            ' The range getters only compute and return a value; they change no state.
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


#End Region

    ''' <summary>
    ''' When series data exists, the maximum VolumeFlowMaxMax over all series is divided by 3.6
    ''' (e.g. 720 gives 200). Otherwise the configured range of part 08 option 03 is used.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax)) / 3.6
        Else
            Return GetOption("08", "03").Range.Max
        End If
    End Function

    ''' <summary>
    ''' The V3 minimum is the smallest VolumeFlowMinMax over all series, divided by 3.6.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax)) / 3.6
        Else
            Return GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' The V1 minimum is the smallest VolumeFlowMinMin, divided by 3.6, falling back to the range
    ''' of option 01.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin)) / 3.6
        Else
            Return GetOption("08", "01").Range.Min
        End If
    End Function

    ''' <summary>
    ''' The V1 maximum is the largest VolumeFlowMaxMin, so the V1 range covers the minimum flows and
    ''' the V3 range the maximum flows.
    ''' </summary>
    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin)) / 3.6
        Else
            Return GetOption("08", "01").Range.Max
        End If
    End Function

End Class
