' Connects the lab-control UI to one series' order code and model data by overriding
' LabControlBindingDataBase members. The getters read fixed order-code part/option pairs ("01" for
' the series text, "02" for the size, "05" for the control mode, "08" for six volume-flow
' options). The series text setter writes the cladding choice back into part 01 option 01. The
' size picks the series data in SetSeriesData, and that repository then bounds the V1 and V3
' inputs. SetRelevantOperatingValuesInternal combines user inputs with the current result row's
' lsMinFrom and lsMaxTo to set three editable volume-flow options.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class TvzVariBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' _model must exist before any later step runs, and CurrentSilencerFilterResult is assigned
    ''' before AdjustOrdercodeChanges so the adjustment runs with it already set.
    ''' </summary>
    Sub New(ByVal model As LabControlData)

        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerFilterResult

        'to enter cladding and material sizes correctly
        AdjustOrdercodeChanges(True)

    End Sub

#Region "Kapselung"
#Region "Abschnitt Serie&Cladding & Größe"

    ''' <summary>
    ''' Joins the series alias with the presentation of part 01 option 01 and, when silencer data
    ''' exists, a silencer suffix without a length.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            result = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then

                With _model.SilencerData
                    ' Trim removes a dangling space: Series "XY" with OrderCode "XY/2" leaves an
                    ' empty remainder, so "+XY " becomes "+XY", and "XY-100/2" gives "+XY -100".
                    result = (result & $"+{ .Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}").Trim()
                End With
            End If
            Return result
        End Get
        Set(ByVal value As String)
            ' A value starting with "TVZD" (case-sensitive) selects "D", and every other value
            ' selects "None"; assigning Nothing throws on StartsWith.
            Dim isTvzd = value.StartsWith("TVZD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(isTvzd, "D", "None"))
        End Set
    End Property

    ''' <summary>
    ''' Always False, whatever the order code holds.
    ''' </summary>
    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Size is the presentation of part 02 option 01, and the setter updates the order code that
    ''' SetSeriesData reads.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property
#End Region

#Region "Volumenstromwerte keine Datenalgorithmen aus Tabelle tvadr"

    ''' <summary>
    ''' Options count as visible unless their access state is Invisible; read-only ones stay shown,
    ''' and the same test holds for V2 to V6.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Invisible
        End Get
    End Property

    ''' <summary>
    ''' Cleans the option title for display: "{", "_" and "." are dropped and "}" becomes "\", so
    ''' "V_{max}" turns into "Vmax\".
    ''' </summary>
    Public Overrides ReadOnly Property V1Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
#End Region
#End Region 'kapselung

#Region "Datenauswahl"
    ''' <inheritdoc />
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(Integer)
        End Get
    End Property
    Protected Overrides Sub SetSeriesData()
        ' The series data key is "TVZ" plus the size text, so size "160" selects "TVZ160".
        _model.SetSeriesData(_model.SeriesDataRepository($"TVZ{Size}"))
    End Sub

#End Region

#Region "SetRelevantOperatingValues"
    ''' <summary>
    ''' Writes V1, V2 and V3 into options 01 to 03 of part "08" only while that part is editable or
    ''' read-only; the helper then skips options that are not editable.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        Const VolumseFlow1OptionIndicator As String = "08"
        Const VolumseFlow1InPartIndicator As String = "01"

        Const VolumseFlow2OptionIndicator As String = "08"
        Const VolumseFlow2InPartIndicator As String = "02"

        Const VolumseFlow3OptionIndicator As String = "08"
        Const VolumseFlow3InPartIndicator As String = "03"

        ' CDbl runs on the row values before any access check, so a value it cannot convert throws
        ' even when nothing would be written.
        Dim rowIndex As Integer = ResultRowIndex()
        Dim lsMinFrom As Double = CDbl(_resultTable.Rows(rowIndex)("lsMinFrom"))
        Dim lsMaxTo As Double = CDbl(_resultTable.Rows(rowIndex)("lsMaxTo"))

        Dim optVolumseFlow1 As OrderCodeOption = GetOption(VolumseFlow1OptionIndicator, VolumseFlow1InPartIndicator)
        Dim optVolumseFlow2 As OrderCodeOption = GetOption(VolumseFlow2OptionIndicator, VolumseFlow2InPartIndicator)
        Dim optVolumseFlow3 As OrderCodeOption = GetOption(VolumseFlow3OptionIndicator, VolumseFlow3InPartIndicator)

        If _ordercode.GetPart("08").AccessState = AccessState.Editable Or _ordercode.GetPart("08").AccessState = AccessState.ReadOnly Then
            ' With a constant volume flow, V1 always takes the table's lsMinFrom.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(lsMinFrom, lsMinFrom, optVolumseFlow1)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, lsMinFrom, optVolumseFlow1)
            End If

            Dim VolumeFlowMedium As Double
            ' When V2 is NaN, the midpoint is taken from the min and max inputs, or from the table
            ' limits where they are NaN: min 50 and max 151 give 50 + Int(101.5 / 2) = 100.
            If Double.IsNaN(VolumeFlow2) Then
                Dim tmpVolumeFlowMin As Double = If(Double.IsNaN(VolumeFlowMin), lsMinFrom, VolumeFlowMin)
                Dim tmpVolumeFlowMax As Double = If(Double.IsNaN(VolumeFlowMax), lsMaxTo, VolumeFlowMax)
                VolumeFlowMedium = tmpVolumeFlowMin + Int((0.5 + tmpVolumeFlowMax - tmpVolumeFlowMin) / 2)
            Else
                VolumeFlowMedium = VolumeFlow2
            End If
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMedium, Double.NaN, optVolumseFlow2)
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, lsMaxTo, optVolumseFlow3)
        End If
    End Sub

    ''' <summary>
    ''' Writes the chosen value (InpValue, or DataValue if that is NaN) only into an editable option
    ''' whose current signature differs. An empty signature reads as NaN, which Double.Equals treats
    ''' as equal to a NaN candidate, so no write occurs.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)
        Dim tmpValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim opt_csv As String = opt.CurrentSignature.GetValue(Of String)
        Dim opt_value_to_compare As Double = If(opt_csv = String.Empty, Double.NaN, CDbl(opt_csv))
        Dim opt_is_editable As Boolean = (opt.AccessState = AccessState.Editable)
        Dim opt_has_changed_value As Boolean = (Not opt_value_to_compare.Equals(tmpValue))
        If opt_is_editable Then
            If opt_has_changed_value Then
                opt.SetCurrentSignatureValue(tmpValue, True)
            End If

        End If
    End Sub
#End Region

    ''' <summary>
    ''' The control mode is part 05 option 01.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property

    ''' <summary>
    ''' The range getters recompute from the repository on every read.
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
    ''' With series data present, the largest VolumeFlowMaxMax divided by 3.6 is used, so 540 gives
    ''' 150. Otherwise the Range of part 08 option 03 is used.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        Dim result As Double

        If _model.SeriesDataRepository.Count > 0 Then
            result = _model.SeriesDataRepository.Values.Max(Function(v As ISeriesData) v.VolumeFlowMaxMax) / 3.6
        Else
            result = GetOption("08", "03").Range.Max
        End If
        Return result
    End Function

    Private Function SetV3RangeMin() As Double
        Dim result As Double

        If _model.SeriesDataRepository.Count > 0 Then
            result = _model.SeriesDataRepository.Values.Min(Function(v As ISeriesData) v.VolumeFlowMinMax) / 3.6
        Else
            result = GetOption("08", "03").Range.Min
        End If
        Return result
    End Function

    ''' <summary>
    ''' V1 bounds use VolumeFlowMinMin (smallest) and VolumeFlowMaxMin (largest), both divided by
    ''' 3.6, and fall back to option 01's Range when the repository is empty.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        Dim result As Double

        If _model.SeriesDataRepository.Count > 0 Then
            result = _model.SeriesDataRepository.Values.Min(Function(v As ISeriesData) v.VolumeFlowMinMin) / 3.6
        Else
            result = GetOption("08", "01").Range.Min
        End If
        Return result
    End Function

    Private Function SetV1RangeMax() As Double
        Dim result As Double

        If _model.SeriesDataRepository.Count > 0 Then
            result = _model.SeriesDataRepository.Values.Max(Function(v As ISeriesData) v.VolumeFlowMaxMin) / 3.6
        Else
            result = GetOption("08", "01").Range.Max
        End If
        Return result
    End Function
End Class
