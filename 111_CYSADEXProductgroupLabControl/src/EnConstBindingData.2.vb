' Binds the EN variant's order code to the lab-control pages. It covers the size, the
' series-and-cladding label, the visibility and titles of the six options in order-code part 08,
' and the volume-flow ranges and values. SetRelevantOperatingValuesInternal takes the min and max
' from the row chosen by ResultRowIndex and writes V1 to V3 through
' SetVolumeFlowAsCurrentSignatureValue, which skips unchanged values. The range properties are
' computed over every series in SeriesDataRepository, or come from the option's own range when the
' repository is empty.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Core.Model.Enumeration

Public Class EnConstBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' These steps run after MyBase.New because they read _model; the silencer filter result is
    ''' copied from the model before AdjustOrdercodeChanges(True) is called.
    ''' </summary>
    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)
        InitializeCladding()
        MyBase.CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    ''' <summary>
    ''' Scans _resultTable for a row whose Size text equals the model diameter and whose
    ''' WithCladding flag equals HasCladding. It stops at the first hit, and returns False for an
    ''' empty table or when no row matches both.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim exists = False
        For i = 0 To _resultTable.Rows.Count - 1
            Dim row = _resultTable.Rows(i)
            Dim Size = CStr(row("Size"))
            Dim hasCladding = CType(row("WithCladding"), Boolean)
            If Size = _model.Diameter AndAlso hasCladding = _model.HasCladding Then
                exists = True
                Exit For
            End If
        Next
        Return exists
    End Function

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim sCladdingAndSilencer As String = String.Empty
            ' Starts from the series alias followed directly, with no separator, by the current
            ' presentation of part 01 option 01, the option the setter writes.
            sCladdingAndSilencer = $"{_model.NewOrdercode.SerieAlias}{_model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation}"

            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Appends "+", the silencer series, a space, and the silencer order code
                    ' before its first "/" with the series text removed. For example, series "AB"
                    ' with order code "AB100/500" gives "+AB 100". Trim strips only the outer
                    ' blanks of the whole label.
                    sCladdingAndSilencer = (sCladdingAndSilencer & $"+{ .Series } {CType(.OrderCode.Split("/"c), String())(0).Replace(.Series, "")}").Trim
                End With
            End If

            Return sCladdingAndSilencer
        End Get
        Set(ByVal value As String)
            ' Any value starting with "END" (case-sensitive) selects option code "D", and every
            ' other value selects "None"; the rest of the string is never read.
            Dim IsEndButtonsSelected As Boolean = value.StartsWith("END")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(IsEndButtonsSelected, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
        Get
            ' The constant-flow page is offered only for VariControl models that have no
            ' controller component.
            Return MyBase.IsVariControl AndAlso Not _model.HasControllerComponent
        End Get
    End Property


    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    '*****V1
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' An option counts as visible in every access state except Hidden.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Removes "{", "_" and ".", and turns "}" into "\". For example, "Q_{min}" becomes
            ' "Qmin\". V2 to V6 apply the same chain to options 02 to 06.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    '*****V2
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    '*****V3
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    '*****V4
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    '*****V5
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    '*****V6
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' EN sizes are kept as text, and ResultListContainsOrdercodeMatch also compares the
            ' Size column as a string.
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is "EN" joined to the current size, so size "250" gives "EN250".
        _model.SetSeriesData(_model.SeriesDataRepository("EN" & Size))
    End Sub


    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' lsMinFrom and lsMaxTo of the chosen result row serve as fallback limits whenever the
        ' entered volume flows are NaN.
        Dim iRow As Integer = ResultRowIndex()
        Dim min As Double = _resultTable.Rows(iRow)("lsMinFrom")
        Dim max As Double = _resultTable.Rows(iRow)("lsMaxTo")
        Dim optV1 As OrderCodeOption = CType(GetOption("08", "01"), OrderCodeOption)
        Dim optV2 As OrderCodeOption = CType(GetOption("08", "02"), OrderCodeOption)
        Dim optV3 As OrderCodeOption = CType(GetOption("08", "03"), OrderCodeOption)
        ' Nothing is written unless part 08 is Visible or Enabled; each option is then checked
        ' again for Enabled inside SetVolumeFlowAsCurrentSignatureValue.
        If _ordercode.GetPart("08").AccessState = AccessState.Visible Or _ordercode.GetPart("08").AccessState = AccessState.Enabled Then
            ' In constant-flow mode V1 is forced to the row minimum; otherwise the entered
            ' VolumeFlowMin is used, with the row minimum as fallback when it is NaN.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(min, min, optV1)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, min, optV1)
            End If

            Dim mean As Double
            ' Without an entered VolumeFlow2, V2 goes halfway between the lower value
            ' (VolumeFlowMin or the row min) and the upper value (VolumeFlowMax or the row max),
            ' floored by Int after adding 0.5. For example, lower 100 and upper 350 give 100 +
            ' Int(250.5 / 2) = 225.
            If Double.IsNaN(VolumeFlow2) Then
                If Double.IsNaN(VolumeFlowMin) Then
                    mean = min
                Else
                    mean = VolumeFlowMin
                End If

                Dim maxForMean As Double
                If Double.IsNaN(VolumeFlowMax) Then
                    maxForMean = max
                Else
                    maxForMean = VolumeFlowMax
                End If
                mean = mean + Int((0.5 + maxForMean - mean) / 2)
            Else
                mean = VolumeFlow2
            End If

            ' V2 passes NaN as its fallback because mean is already resolved; V3 uses the entered
            ' VolumeFlowMax, or the row maximum when that is NaN.
            SetVolumeFlowAsCurrentSignatureValue(mean, Double.NaN, optV2)
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, max, optV3)
        End If

    End Sub

    ' Durchflusswerte nur unter folgenden Voraussetzungen umsetzen:
    '   1.) CurrentSignature enthält keinen Wert (-> NaN)
    '   2.) CurrentSignature ist ein anderer Wert als der zu setzende
    ' Damit wird verhindert, dass OrdercodeChanged gefeuert wird, wenn der Durchflusswert gar nicht neu gesetzt wird.
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)
        ' A NaN input falls back to DataValue, and an empty signature is read as NaN.
        ' Double.Equals treats two NaNs as equal, so a NaN value against an empty signature writes
        ' nothing. Only Enabled options are written; Visible alone is not enough.
        Dim value As Double
        If Double.IsNaN(InpValue) Then
            value = DataValue
        Else
            value = InpValue
        End If

        Dim currentSignature As String = opt.CurrentSignature.GetValue(Of String)()
        Dim currentSignatureValue As Double = If(currentSignature = String.Empty, Double.NaN, CDbl(currentSignature))

        Dim IsOptEnabled As Boolean = opt.AccessState = AccessState.Enabled
        Dim AreValuesDifferent As Boolean = Not currentSignatureValue.Equals(value)

        If IsOptEnabled AndAlso AreValuesDifferent Then
            opt.SetCurrentSignatureValue(value, True)
        End If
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
    ''' The V3 upper limit is the largest VolumeFlowMaxMax over every series in the repository,
    ''' divided by 3.6; for example, 720 gives 200. An empty repository falls back to the range
    ''' maximum of option 08/03. The other three range functions follow the same pattern.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        Else
            vfMaxMax = GetOption("08", "03").Range.Max
        End If
        Return vfMaxMax
    End Function

    Private Function SetV3RangeMin() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        Else
            vfMaxMax = GetOption("08", "03").Range.Min
        End If
        Return vfMaxMax
    End Function

    Private Function SetV1RangeMin() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        Else
            vfMaxMax = GetOption("08", "01").Range.Min
        End If
        Return vfMaxMax
    End Function

    ''' <summary>
    ''' The V1 limits use the VolumeFlowMinMin and VolumeFlowMaxMin fields, while the V3 limits use
    ''' VolumeFlowMinMax and VolumeFlowMaxMax.
    ''' </summary>
    Private Function SetV1RangeMax() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        Else
            vfMaxMax = GetOption("08", "01").Range.Max
        End If
        Return vfMaxMax
    End Function
End Class
