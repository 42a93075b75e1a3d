''' <summary>
''' Binding data of the TAML
''' </summary>
Public Class TamLabBindingData
    Inherits LabControlBindingDataBase

#Region "Constructor"
    ''' <summary>
    ''' Uses the same setup order as the other binding classes: base constructor, cladding, silencer
    ''' filter result, then AdjustOrdercodeChanges(True).
    ''' </summary>
    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub
#End Region

#Region "View-Properties"

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            ' TAML never reports flanges at both ends.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' No series string exists for TAML: the getter always yields an empty string, and assigned
    ''' values are discarded.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Size is always empty and ignores assignments, so SetSeriesData below always looks up the key
    ''' "TAM".
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' All six volume flow fields, V1 to V6, stay hidden with empty titles.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return String.Empty
        End Get
    End Property

#End Region

#Region "Method-Implementations"

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property
    ''' <summary>
    ''' sets the series data
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository("TAM" + Size))
    End Sub
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        'not supported in TAML
    End Sub

    ''' <summary>
    ''' Picks one of three outcomes for an option: reset it to the "None" signature, write the
    ''' resolved value, or clear its value and presentation. The value is InpValue, or DataValue
    ''' when InpValue is NaN. An empty current value counts as NaN, and Double.Equals treats two
    ''' NaNs as equal.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim curvalue As String = opt.CurrentSignature.GetValue(Of String)()
        Dim optValue As Double = If(curvalue = String.Empty, Double.NaN, CDbl(curvalue))

        ' The decisions depend on the actuator key (option "01" of part "04"), the control key
        ' (option "02" of part "05") and the segment control key (option "01" of part "07").
        Dim actuator As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim control As String = (GetOption("05", "02").CurrentSignature.SignaturKey)
        Dim SegmentControl = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim v1Editable As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Editable
        Dim v1Diff As Boolean = (Not optValue.Equals(newValue))
        Dim v1ReadOnly As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Editable

        Dim cond1 As Boolean = False
        ' A reset applies only with actuator "Elab", a control other than "None", and a segment
        ' control that is neither "LabRmf" nor "ClrRmf"; VB's And evaluates all three comparisons.
        If actuator = "Elab" Then
            cond1 = control <> "None" _
                    And SegmentControl <> "LabRmf" _
                    And SegmentControl <> "ClrRmf"
        End If

        If cond1 Then
            ' This branch takes priority over the others: the option switches to its "None"
            ' signature and no value is written.
            opt.SetCurrent(opt.GetSignature("None"))
        ElseIf v1Editable AndAlso v1Diff AndAlso (control = "None") Then
            'Setting V1 to DataValue
            opt.SetCurrentSignatureValue(newValue, True)
        ElseIf v1ReadOnly AndAlso control <> "None" Then
            'Removing V1 value
            opt.SetCurrentSignatureValue(String.Empty, True)
            ' After the value is emptied, the presentation of the current signature is emptied
            ' too; DirectCast throws if that signature is not a Core.Model.OC.Signature.
            Dim s = DirectCast(opt.CurrentSignature, Core.Model.OC.Signature)
            s.SetPresentation(String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' TAML does no result-row matching, so the answer is False whatever the result table holds.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        'not supported in TAML
        Return False
    End Function

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            ' Both V3 range bounds are NaN, so V3 has no numeric range.
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return Double.NaN
        End Get
    End Property

    ''' <summary>
    ''' For TAML, control component and module expansion options are relevant, while volume flow,
    ''' acoustic input, result list and acoustic data are not.
    ''' </summary>
    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Return True 'always true
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsResultListRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
        Get
            Return False
        End Get
    End Property

#End Region
End Class
