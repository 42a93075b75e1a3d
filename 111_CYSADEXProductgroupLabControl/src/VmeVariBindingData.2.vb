' Exposes a lab-control model's order code to bound views for a series with no cladding,
' acoustics, silencer filter or variable volume-flow page, which its flag overrides switch off.
' Size is read and written through part "02", and series data is picked by the series alias joined
' to the size. The six volume-flow options of part "08" are shown through visibility and title
' properties. The V1 and V3 input ranges come from the series data repository. After a result row
' is chosen, SetRelevantOperatingValuesInternal writes V1, V2 and V3 from the user's inputs,
' falling back to that row's limits, through one helper that changes an option only when it is
' editable and its value differs.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class VmeVariBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Initializes a new instance of the <see cref="VmeVariBindingData" /> class.
    ''' </summary>
    ''' <param name="model">The model.</param>
    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)

        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        ' This runs after cladding is initialised and the silencer filter result is copied, so
        ' both are set when order-code changes are applied.
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides ReadOnly Property IsVariableVolumeFlowPageEnabled As Boolean
        Get
            Return False
        End Get

    End Property

    Public Overrides Property SerieCladdingAndSilencer As String
        ''' <summary>
        ''' Gets or sets the serie cladding and silencer.
        ''' </summary>
        ''' <value>The serie cladding and silencer.</value>
        Get
            ' Only the series alias is returned; the setter below does nothing, so values written
            ' from a view are discarded.
            Dim fullstr As String = _model.NewOrdercode.SerieAlias
            Return fullstr
        End Get
        Set(value As String)
        End Set
    End Property


    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        ''' <summary>
        ''' Gets a value indicating whether the item is flanged at both ends.
        ''' </summary>
        Get
            Return False
        End Get
    End Property
    Public Overrides Property Size As String
        ''' <summary>
        ''' Gets or sets the size.
        ''' </summary>
        ''' <value>The size.</value>
        Get
            Dim fullstr As String = _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
            Return fullstr
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' The option is visible in every access state except Invisible.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' "{", "_" and "." are dropped and "}" becomes "\", so "{V}_max." reads "V\max".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is the series alias followed by the size, e.g. alias "AB" and size "250" give
        ' "AB250", so the size has to be set before the lookup.
        _model.SetSeriesData(_model.SeriesDataRepository(_model.NewOrdercode.SerieAlias & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        Dim row As Integer = ResultRowIndex()

        ' The chosen row's "lsMinFrom" and "lsMaxTo" cells are converted implicitly to Double and
        ' serve as fallbacks when the user left a volume flow empty (NaN).
        Dim minResultValue As Double = _resultTable.Rows(row)("lsMinFrom")
        Dim maxresultValue As Double = _resultTable.Rows(row)("lsMaxTo")

        Dim v1opt As Model.OC.OrderCodeOption = GetOption("08", "01")
        Dim v2opt As Model.OC.OrderCodeOption = GetOption("08", "02")
        Dim v3opt As Model.OC.OrderCodeOption = GetOption("08", "03")
        ' Nothing is written unless part "08" is Normal or Setted; the helper then also checks
        ' each option's own state.
        If _ordercode.GetPart("08").AccessState = Model.Enumeration.AccessState.Normal Or _ordercode.GetPart("08").AccessState = Model.Enumeration.AccessState.Setted Then
            If ConstantVolumeFlow Then
                ' For a constant volume flow the row minimum is passed as both input and fallback,
                ' so V1 always takes the result value and ignores VolumeFlowMin.
                SetVolumeFlowAsCurrentSignatureValue(minResultValue, minResultValue, v1opt)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, minResultValue, v1opt)
            End If
            Dim v2 As Double
            If Double.IsNaN(VolumeFlow2) Then
                Dim wMin As Double = If(Double.IsNaN(VolumeFlowMin), minResultValue, VolumeFlowMin)
                Dim wMax As Double = If(Double.IsNaN(VolumeFlowMax), maxresultValue, VolumeFlowMax)
                ' Without an explicit V2, the value is the floor of half the span, rounded by the
                ' added 0.5, added to the lower bound; for bounds 100 and 300, (0.5 + 200) / 2 =
                ' 100.25 floors to 100, giving 200, and for 100 and 201 it gives 150.
                v2 = wMin + Int((0.5 + wMax - wMin) / 2)
            Else
                v2 = VolumeFlow2
            End If
            ' NaN is passed as the fallback because v2 has already been resolved above.
            SetVolumeFlowAsCurrentSignatureValue(v2, Double.NaN, v2opt)
            ' V3 takes VolumeFlowMax, or the row's "lsMaxTo" value if that input is NaN.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, maxresultValue, v3opt)
        End If
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As Model.OC.OrderCodeOption)
        ' A NaN input means the user entered nothing, so the data value is used instead.
        Dim val As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim curr As String = opt.CurrentSignature.GetValue(Of String)
        ' A missing or empty current signature becomes NaN; any other text is parsed with CDbl and
        ' throws if it is not numeric.
        Dim currVal As Double = If(curr = String.Empty, Double.NaN, CDbl(curr))

        Dim AccessStateNormal As Boolean = opt.AccessState = Model.Enumeration.AccessState.Normal
        ' Despite its name, this flag is True when the current value differs from the new one;
        ' Double.Equals treats two NaNs as equal, so NaN over NaN is not written.
        Dim ValEqual As Boolean = (currVal.Equals(val) = False)

        ' The value is written only when the option itself is Normal and the value would change,
        ' which avoids needless updates.
        If AccessStateNormal Then
            If ValEqual Then
                opt.SetCurrentSignatureValue(val, True)
            End If
        End If
    End Sub
    Public Overrides ReadOnly Property ControlModeOption As Model.IOC.IOrderCodeOption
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
    Private Function SetV3RangeMax() As Double
        ' When the repository has entries, the upper V3 bound is the largest VolumeFlowMaxMax
        ' divided by 3.6, so 720 gives 200; an empty repository uses the range of option
        ' "08"/"03".
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax), Double) / 3.6 Else Return GetOption("08", "03").Range.Max
    End Function
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax), Double) / 3.6 Else Return GetOption("08", "03").Range.Min
    End Function
    Private Function SetV1RangeMin() As Double
        ' The lower V1 bound is the smallest VolumeFlowMinMin over all entries divided by 3.6, or
        ' option "08"/"01"'s minimum when there are none.
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin), Double) / 3.6 Else Return GetOption("08", "01").Range.Min
    End Function

    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin), Double) / 3.6 Else Return GetOption("08", "01").Range.Max
    End Function

    'SAL-676
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean

        Dim found As Boolean = False
        ' The scan stops at the first row whose Size text equals the model's diameter and whose
        ' WithCladding equals HasCladding; with no rows the result is False.
        For i As Integer = 0 To _resultTable.Rows.Count - 1
            With _resultTable.Rows(i)
                Dim rowSize As String = .Item("Size")
                Dim hasCladding As Boolean = .Item("WithCladding")
                If rowSize = _model.Diameter AndAlso hasCladding = _model.HasCladding Then
                    found = True
                    Exit For
                End If
            End With
        Next i
        Return found
    End Function

    ''' <summary>
    ''' These fixed overrides leave out the acoustic, pressure-drop, noise and filter inputs and
    ''' outputs for this series and keep the first split container collapsed.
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
            ' Cladding is not offered, even though InitializeCladding still runs in the
            ' constructor.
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
