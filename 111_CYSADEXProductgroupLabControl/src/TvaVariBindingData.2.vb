' Adapts the lab-control model to another series in the same way: options of the model's new order
' code drive the label, the size, the flange state and the six slot properties of part "08". Here,
' though, the label setter writes the flange option, the control mode comes from part "05", and
' SetRelevantOperatingValuesInternal pushes volume-flow values from the selected result-table row
' into the options of slots 1, 2 and 3. Those writes go through
' SetVolumeFlowAsCurrentSignatureValue, which prefers the entered value to the table value and
' writes only to editable options whose value differs. Series data are looked up by a key built
' from Size, and range bounds follow the repository when it is not empty.
Imports CYSADEX.Productgroup.LabControl.Common

Public Class TvaVariBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()

        ' Copied after cladding is initialised and before order-code changes are adjusted,
        ' matching the constructor order of the base setup.
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim s = String.Empty
            ' The label is the series alias plus the presentation of option "01" of part "01". A
            ' silencer appends "+Series code", with no length, and the whole string is trimmed.
            ' For example, alias "TVA", flange "D", silencer series "XS" and order code "XS600/A"
            ' give "TVAD+XS 600".
            s = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation)
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    s = String.Concat(s, $"+{.Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}").Trim
                End With
            End If
            Return s
        End Get
        Set(value As String)
            ' Only the prefix is examined, and the check is case-sensitive. "TVAD+XS 600" sets the
            ' flange option to "D", and "TVA" or any other label sets it to "None"; the silencer
            ' part of the label is ignored.
            Dim Flanged = value.StartsWith("TVAD")

            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(Flanged, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False 'TvaVari cannot have flange on both sides
        End Get
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            ' Writes straight through to the order code; SetSeriesData builds its key from this
            ' option.
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

#Region "V1V6 from Ordercode"
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' A slot is visible unless its option is Removed; slots 2 to 6 use the same test on
            ' their own options of part "08".
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Strips "{", turns "}" into a backslash and drops underscores and dots, so "{V}_max."
            ' becomes "V\max".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region


#Region "Resulttable Columns"

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' The size column of the result table holds integers for this series.
            Return GetType(Integer)
        End Get
    End Property

#End Region

#Region "Stuff from Model"

    Protected Overrides Sub SetSeriesData()
        ' The series data key is "TVA" followed by the size, so size 160 looks up "TVA160".
        _model.SetSeriesData(_model.SeriesDataRepository($"TVA{Size}"))
    End Sub


    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' The row picked by ResultRowIndex supplies the series limits: lsMinFrom is the fallback
        ' for slot 1, and lsMaxTo is the fallback for slot 3.
        Dim rowindex = ResultRowIndex()
        'Do some fix operatingvalue assignment  or call  some function to make conditional assigment 
        Dim VolumeFlowMinRes As Double = _resultTable.Rows(rowindex)("lsMinFrom")
        Dim VolumeFlowMaxRes As Double = _resultTable.Rows(rowindex)("lsMaxTo")

        Dim v1 = GetOption("08", "01")
        Dim v2 = GetOption("08", "02")
        Dim v3 = GetOption("08", "03")
        ' Values are written only while part "08" is editable or read-only; in any other state,
        ' such as Removed, the slot options are left as they are.
        If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Editable _
                    Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Readonly Then

            ' With constant volume flow, slot 1 always gets the table minimum, even if a
            ' VolumeFlowMin was entered. Otherwise the entered value wins, and the table minimum
            ' is used only when the entered value is NaN.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMinRes, VolumeFlowMinRes, v1)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, VolumeFlowMinRes, v1)
            End If

            'V2 is readonly (without range) --> so use the current signature values!
            Dim lMin = If(Double.IsNaN(VolumeFlowMin), VolumeFlowMinRes, VolumeFlowMin)
            ' Any entered limit that is NaN falls back to its table limit before the midpoint is
            ' taken.
            Dim lMax = If(Double.IsNaN(VolumeFlowMax), VolumeFlowMaxRes, VolumeFlowMax)
            ' The slot 2 default is the lower limit plus half the span, with 0.5 added before Int
            ' truncates. For example, min 100 and max 301 give 100 + Int(201.5 / 2) = 100 + 100 =
            ' 200.
            Dim dSet = lMin + Int((0.5 + lMax - lMin) / 2)

            ' An entered VolumeFlow2 beats the midpoint. NaN is passed as the data value, so the
            ' midpoint is slot 2's only fallback.
            SetVolumeFlowAsCurrentSignatureValue(If(Not Double.IsNaN(VolumeFlow2), VolumeFlow2, dSet), Double.NaN, v2)

            ' Slot 3 takes the entered maximum, or lsMaxTo from the table when that maximum is
            ' NaN.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, VolumeFlowMaxRes, v3)
        End If

    End Sub


    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        ' The target is InpValue unless it is NaN, in which case it is DataValue.
        Dim SetDouble = If(Double.IsNaN(InpValue), DataValue, InpValue)
        'check for changes because setCurrentSignatureValue doesn't do the check! - it will enter to its own filter procedure.
        Dim currentstring = opt.CurrentSignature.GetValue(Of String)()
        ' An empty current signature is read as NaN; any other text is parsed with CDbl.
        Dim currDouble = If(currentstring = String.Empty, Double.NaN, CDbl(currentstring))
        Dim EqualStates = (opt.AccessState = Core.Model.Enumeration.AccessState.Editable)
        ' Double.Equals treats NaN as equal to NaN, so a NaN target against an empty option counts
        ' as no change and nothing is written.
        Dim NeedsChange = Not currDouble.Equals(SetDouble)
        If EqualStates AndAlso NeedsChange Then
            ' Only Editable options are written, so a read-only option keeps its value even while
            ' its part is editable.
            opt.SetCurrentSignatureValue(SetDouble, True)
        End If

    End Sub

#End Region

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' The control mode for this series is option "01" of part "05".
            Return GetOption("05", "01")
        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            Dim myOpt = GetOption("08", "01")
            ' The lower bound for slot 1 is computed by SetV1RangeMin from the series data.
            Return SetV1RangeMin()

        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMax As Double
        Get
            Dim myOpt = GetOption("08", "01")
            Return SetV1RangeMax()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin() As Double
        Get
            Dim myOpt = GetOption("08", "03")
            Return SetV3RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax() As Double
        Get
            Dim myOpt = GetOption("08", "03")
            Return SetV3RangeMax()
        End Get
    End Property

    ''' <summary>
    ''' The largest VolumeFlowMaxMax over all series entries is divided by 3.6, so 540 becomes 150.
    ''' With an empty repository, the option's own range maximum applies.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        End If

        Return GetOption("08", "03").Range.Max
    End Function
    ''' <summary>
    ''' The smallest VolumeFlowMinMax, scaled the same way, gives slot 3's lower bound.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        End If

        Return GetOption("08", "03").Range.Min
    End Function

    ''' <summary>
    ''' Slot 1 uses VolumeFlowMinMin for its lower bound and VolumeFlowMaxMin for its upper bound,
    ''' with the option's range as the fallback when the repository is empty.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        End If

        Return GetOption("08", "01").Range.Min
    End Function
    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        End If

        Return GetOption("08", "01").Range.Max
    End Function
End Class
