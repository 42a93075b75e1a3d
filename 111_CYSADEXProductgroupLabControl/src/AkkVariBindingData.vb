' Binds a LabControlData model to the lab-control surface through options of its new order code.
' Size comes from part 02, and part 08 supplies the volume flow options shown as V1 to V6.
' SetRelevantOperatingValuesInternal reads the bounds lsMinFrom and lsMaxTo from the chosen result
' row, resolves V1, V2 and V3 from user input or these bounds, and writes them via
' SetVolumeFlowAsCurrentSignatureValue. The V1 and V3 range limits use the series data repository
' when it is not empty, otherwise the options' Range. The acoustic, cladding and filter flags are
' constants.
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Enumeration

Public Class AkkVariBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Order matters: the base constructor, then InitializeCladding, then the silencer filter
    ''' result is copied from the model before AdjustOrdercodeChanges(True) runs.
    ''' </summary>
    Sub New(ByVal model As LabControlData)
        MyBase.New(model)
        InitializeCladding()
        Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
        Me.AdjustOrdercodeChanges(True)
    End Sub

    ''' <summary>
    ''' Getter mirrors SerieAlias of the new order code; the empty setter means writes do nothing.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer() As String
        Get
            Return _model.NewOrdercode.SerieAlias
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Compares the current signature key of part 01 option 03 with "FL" case-insensitively;
    ''' returns False when that option is Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Dim Option31 As IOrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("03")
            If (Option31 IsNot Nothing) Then
                Return (String.Compare("FL", Option31.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0)
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same option as IsFlangedAtBothEnds but tests for "BK", so the two properties cannot
    ''' both be True.
    ''' </summary>
    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            Dim Option31 As IOrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("03")
            If (Option31 IsNot Nothing) Then
                Return (String.Compare("BK", Option31.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0)
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only for Vari control without a controller component.
    ''' </summary>
    Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled() As Boolean
        Get
            Return (IsVariControl AndAlso Not _model.HasControllerComponent)
        End Get
    End Property


#Region "Abmessung"

    ''' <summary>
    ''' Backed by option 01 of part 02; its presentation string also forms part of the key in
    ''' SetSeriesData.
    ''' </summary>
    Public Overrides Property Size() As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal Value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(Value)
        End Set
    End Property

#End Region

#Region "Volume Flow Options"

    ''' <summary>
    ''' Visibility is anything but Invisible, so ReadOnly options report True.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible() As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Invisible)
        End Get
    End Property
    ''' <summary>
    ''' Title cleanup removes "{", "_" and ".", and replaces "}" with a backslash; "V_{min}" turns
    ''' into "Vmin\".
    ''' </summary>
    Public Overrides ReadOnly Property V1Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible() As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Invisible)
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible() As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.Invisible)
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible() As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Invisible)
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible() As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Invisible)
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible() As Boolean
        Get
            Return (_ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Invisible)
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region

    Protected Overrides ReadOnly Property SizeColumnType() As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    ''' <summary>
    ''' Key = SerieAlias &amp; Size; alias "A" with size "250" looks up "A250" and passes that entry
    ''' to the model.
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository(_model.NewOrdercode.SerieAlias & Me.Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' lsMinFrom and lsMaxTo from the row at ResultRowIndex act as defaults when entered values
        ' are NaN.
        Dim index As Integer = ResultRowIndex()
        Dim LsMinFrom As Double = CDbl(_resultTable.Rows(index).Item("lsMinFrom"))
        Dim LsMaxTo As Double = CDbl(_resultTable.Rows(index).Item("lsMaxTo"))

        Dim OC8_1 As OrderCodeOption = GetOption("08", "01")
        Dim OC8_2 As OrderCodeOption = GetOption("08", "02")
        Dim OC8_3 As OrderCodeOption = GetOption("08", "03")

        ' Nothing is written unless part 08 is Visible or ReadOnly, and a single option is written
        ' only if it is Visible.
        If _ordercode.GetPart("08").AccessState = AccessState.Visible Or _ordercode.GetPart("08").AccessState = AccessState.ReadOnly Then
            ' Constant volume flow pins V1 to lsMinFrom; otherwise VolumeFlowMin wins unless it is
            ' NaN.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(LsMinFrom, LsMinFrom, OC8_1)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, LsMinFrom, OC8_1)
            End If

            Dim V2 As Double
            ' V2 defaults to a point near the middle: min 100 and max 301 give 100 + Int(201.5 /
            ' 2) = 200, and max 302 gives 201. NaN min or max fall back to the row bounds first.
            If Double.IsNaN(VolumeFlow2) Then
                Dim valMin As Double = If(Double.IsNaN(VolumeFlowMin), LsMinFrom, VolumeFlowMin)
                Dim valMax As Double = If(Double.IsNaN(VolumeFlowMax), LsMaxTo, VolumeFlowMax)
                V2 = valMin + Int(((0.5 + valMax) - valMin) / 2)
            Else
                V2 = VolumeFlow2
            End If

            ' NaN fallback for V2 because it is never left NaN by the step above; V3 falls back to
            ' lsMaxTo.
            SetVolumeFlowAsCurrentSignatureValue(V2, Double.NaN, OC8_2)
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, LsMaxTo, OC8_3)
        End If
    End Sub

    ''' <summary>
    ''' Picks InpValue, or DataValue if InpValue is NaN, and stores it in the current signature only
    ''' when the option is Visible and the value changed.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)
        Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim valueStr As String = opt.CurrentSignature.GetValue(Of String)()
        ' An empty stored value maps to NaN; because Double.Equals treats NaN equal to NaN,
        ' storing NaN over an empty value is skipped.
        Dim valueOld As Double = If(valueStr = String.Empty, Double.NaN, CDbl(valueStr))
        Dim accessstatecondition As Boolean = (opt.AccessState = AccessState.Visible)
        Dim valueChanged As Boolean = Not (valueOld.Equals(newValue))

        If accessstatecondition Then
            If valueChanged Then
                opt.SetCurrentSignatureValue(newValue, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing, as there is no control mode option here.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

#Region "Min/Max Values from Database"

    ''' <summary>
    ''' Each read recalculates the limit from the repository.
    ''' </summary>
    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            Return SetV1RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMax() As Double
        Get
            Return SetV1RangeMax()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return SetV3RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax() As Double
        Get
            Return SetV3RangeMax()
        End Get
    End Property

    ''' <summary>
    ''' Non-empty repository: the maximum VolumeFlowMaxMax over all entries divided by 3.6, e.g. 360
    ''' and 720 give 200. Empty repository: Range.Max of option 03.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax)) / 3.6
        Else
            Return GetOption("08", "03").Range.Max
        End If
    End Function

    ''' <summary>
    ''' The lower V3 limit uses the smallest VolumeFlowMinMax, a different field from V1's lower
    ''' limit.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax)) / 3.6
        Else
            Return GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' V1 limits take the smallest VolumeFlowMinMin and, in SetV1RangeMax, the largest
    ''' VolumeFlowMaxMin, each divided by 3.6, or the option's Range when the repository is empty.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin)) / 3.6
        Else
            Return GetOption("08", "01").Range.Min
        End If
    End Function

    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return CDbl(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin)) / 3.6
        Else
            Return GetOption("08", "01").Range.Max
        End If
    End Function

#End Region

#Region "Silencer, Cladding & Geometirc Data"

    ''' <summary>
    ''' All flags here are fixed: each returns False, and only IsSplitContainerControl1Collapsed
    ''' returns True.
    ''' </summary>
    Public Overrides ReadOnly Property IsAcousticInputRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsAcousticDataRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property CanHaveCladding() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsDeltaPInputRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsGeneratedNoiseInputRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsRadiatedNoiseInputRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsRadiatedNoiseOutputRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsGrpFilterVisible() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsSilencerFilterRelevant() As Boolean
        Get
            Return False
        End Get
    End Property

#Region "Cladding & Cladding Filter"
    ''' <summary>
    ''' Set here whether the volume flow is relevant or not
    ''' </summary>
    ''' <value>always false for this serie</value>
    ''' <returns>true => relevant<br/>false => NOT relevant</returns>
    Public Overrides ReadOnly Property IsVolumeFlowRelevant() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
#End Region

End Class
