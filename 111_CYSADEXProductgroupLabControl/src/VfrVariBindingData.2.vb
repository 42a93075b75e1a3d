' Presents the order code of a lab-control model to the UI for one product group, and writes
' computed volume flows back into it. Read-only properties map order-code parts to display values:
' part 01 option 03 gives the end type, part 02 option 01 gives the size, and options 01 to 06 of
' part 08 give field visibility and titles. A set of fixed overrides switches the acoustic, noise,
' cladding and filter features off. SetRelevantOperatingValuesInternal takes limits from the
' current result row and writes min, mid and max volume flows into part 08 options 01 to 03
' through SetVolumeFlowAsCurrentSignatureValue. The V1 and V3 ranges come from the series data
' repository, or from the option's own range when the repository is empty.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class VfrVariBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The base constructor runs first. Cladding is then initialised and the silencer filter result
    ''' copied from the model, so both are in place when AdjustOrdercodeChanges(True) runs.
    ''' </summary>
    Sub New(model As LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    ''' <summary>
    ''' The setter discards its value, so this always reads the current series alias of the new
    ''' order code.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Return _model.NewOrdercode.SerieAlias
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' True only when the signature key of part 01 option 03 is "FL". The comparison is ordinal and
    ''' ignores case, so "fl" also matches. A missing option gives False.
    ''' </summary>
    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Dim aoOptions As IOrderCodeOption
            aoOptions = _model.NewOrdercode.GetPart("01").GetOption("03")
            If (aoOptions IsNot Nothing) Then
                Return String.Compare("FL", aoOptions.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same check as IsFlangedAtBothEnds, but for the key "BK".
    ''' </summary>
    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            Dim aoOptions As IOrderCodeOption
            aoOptions = _model.NewOrdercode.GetPart("01").GetOption("03")
            If (aoOptions IsNot Nothing) Then
                Return String.Compare("BK", aoOptions.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Enabled only for vari control when the model has no controller component.
    ''' </summary>
    Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
        Get
            Return IsVariControl AndAlso Not _model.HasControllerComponent
        End Get
    End Property

    ''' <summary>
    ''' Reads the presentation of part 02 option 01 and writes through SetCurrent. SetSeriesData
    ''' uses this text as part of its lookup key.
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
    ''' Any access state other than Deactivated shows the field. V2 to V6 repeat this for options 02
    ''' to 06 of part 08.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Deactivated
        End Get
    End Property

    ''' <summary>
    ''' Cleans the title by dropping "{", "_" and "." and turning "}" into "\". For example,
    ''' "{V}_min." becomes "V\min".
    ''' </summary>
    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Deactivated
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.Deactivated
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Deactivated
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Deactivated
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Deactivated
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return (_ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", ""))
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    ''' <summary>
    ''' The repository key is the series alias followed directly by the size text. For example,
    ''' alias "A" and size "250" give "A250".
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository.Item(_model.NewOrdercode.SerieAlias & Size))
    End Sub

    ''' <summary>
    ''' Both lsMinFrom and lsMaxTo are read from the row at ResultRowIndex before the part 08 access
    ''' check, so that row must hold convertible values. Nothing is written unless part 08 is in
    ''' Select or Input state.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        Dim index = ResultRowIndex()

        Dim lsMinFrom = CDbl(_resultTable.Rows(index).Item("lsMinFrom"))
        Dim lsMaxTo = CDbl(_resultTable.Rows(index).Item("lsMaxTo"))

        Dim VfMin = CType(GetOption("08", "01"), OrderCodeOption)
        Dim VfMid = CType(GetOption("08", "02"), OrderCodeOption)
        Dim VfMax = CType(GetOption("08", "03"), OrderCodeOption)

        If _ordercode.GetPart("08").AccessState = AccessState.Select Or _ordercode.GetPart("08").AccessState = AccessState.Input Then

            ' With constant volume flow, the minimum is pinned to lsMinFrom and any entered
            ' VolumeFlowMin is ignored. Otherwise VolumeFlowMin is used, falling back to lsMinFrom
            ' when it is NaN.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(lsMinFrom, lsMinFrom, VfMin)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, lsMinFrom, VfMin)
            End If

            Dim volMin As Double
            Dim volMax As Double
            Dim volMid As Double
            ' Without a VolumeFlow2, the mid value is min + Int((0.5 + max - min) / 2). For
            ' example, min 100 and max 301 give 100 + Int(100.75) = 200. The min and max here feed
            ' only this sum; the VfMax write below uses VolumeFlowMax and lsMaxTo directly.
            If Double.IsNaN(VolumeFlow2) Then

                volMin = If(Double.IsNaN(VolumeFlowMin), lsMinFrom, VolumeFlowMin)
                volMax = If(Double.IsNaN(VolumeFlowMax), lsMaxTo, VolumeFlowMax)
                volMid = volMin + Int((0.5 + volMax - volMin) / 2)

            Else

                volMid = VolumeFlow2

            End If

            ' NaN is passed as the fallback, so the mid option takes volMid as it is.
            SetVolumeFlowAsCurrentSignatureValue(volMid, Double.NaN, VfMid)

            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, lsMaxTo, VfMax)

        End If

    End Sub

    ''' <summary>
    ''' Picks InpValue, or DataValue when InpValue is NaN. It writes only when the option is in
    ''' Input state and its current signature value differs. The current value is read as a string:
    ''' an empty string counts as NaN, and any other text goes through CDbl.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)

        Dim relVal = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim signValueString = opt.CurrentSignature.GetValue(Of String)()
        Dim signValue = If(signValueString = String.Empty, Double.NaN, CDbl(signValueString))

        Dim hasAccess = opt.AccessState = AccessState.Input
        ' Double.Equals treats NaN as equal to NaN. So a NaN choice against an empty signature
        ' causes no write, while any other difference does.
        Dim shouldSet = Not signValue.Equals(relVal)

        If hasAccess Then
            If shouldSet Then
                opt.SetCurrentSignatureValue(relVal, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' No control mode option exists for this class, so callers get Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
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
    ''' With series data present, each bound is the extreme of one series field over all entries,
    ''' divided by 3.6 (360 gives 100). V3 uses VolumeFlowMinMax and VolumeFlowMaxMax; V1 uses
    ''' VolumeFlowMinMin and VolumeFlowMaxMin. With an empty repository, the bound comes from the
    ''' Range of part 08 option 03 or 01.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v As ISeriesData) v.VolumeFlowMaxMax) / 3.6
        Else
            Return GetOption("08", "03").Range.Max
        End If
    End Function

    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v As ISeriesData) v.VolumeFlowMinMax) / 3.6
        Else
            Return GetOption("08", "03").Range.Min
        End If
    End Function


    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v As ISeriesData) v.VolumeFlowMinMin) / 3.6
        Else
            Return GetOption("08", "01").Range.Min
        End If
    End Function

    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v As ISeriesData) v.VolumeFlowMaxMin) / 3.6
        Else
            Return GetOption("08", "01").Range.Max
        End If
    End Function

    ''' <summary>
    ''' These constant overrides switch off the acoustic, pressure, noise, filter, cladding and
    ''' volume-flow features for this class, whatever the model holds. They also keep the first
    ''' split container collapsed.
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

    Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean
        Get
            Return False
        End Get
    End Property
End Class
