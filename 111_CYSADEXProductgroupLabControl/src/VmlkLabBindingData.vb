''' <summary>
''' Specific binding data for VMLK
''' </summary>
Public Class VmlkLabBindingData
    Inherits LabControlBindingDataBase

#Region "Constructor"
    ''' <summary>
    ''' Uses the same setup order as the RN/RNS and TAML classes.
    ''' </summary>
    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

#End Region
#Region "View-Properties"
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            'Combine serie and cladding
            Dim retValue As String = String.Empty
            ' Starts from the order code's SerieAlias and the presentation of option "02" of part
            ' "01", where RN/RNS uses option "01". A silencer appends "+", its series, the first
            ' "/" segment of its order code without the series text, "/x" and its length. The
            ' setter is empty, so assigned values are dropped.
            retValue = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    retValue &= String.Format("{0}{1} {2}/x{3}", "+", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If
            Return retValue
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property Size As String
        Get
            ' Size lives in option "01" of part "02", and SetSeriesData uses it in the repository
            ' key.
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' V1 depends on control mode, not on access state: it is hidden when option "01" of
            ' part "05" presents "FH-F" or option "04" presents "F", and shown otherwise.
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") AndAlso Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' V2 needs a non-suppressed option "02" in part "08" and a three-point mode, meaning
            ' "FH-3P" in option "01" or "3P" in option "04" of part "05". The same pair of values
            ' decides the V2 default in SetRelevantOperatingValuesInternal.
            Return ((_ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Suppressed)) AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            ' V3 is shown in every state.
            Return True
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
            Return GetType(String)
        End Get
    End Property
    Protected Overrides Sub SetSeriesData()
        ' The repository key is "VMLK" plus Size, so Size "200" gives "VMLK200".
        _model.SetSeriesData(_model.SeriesDataRepository("VMLK" + Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Sub items skip the whole routine, including the rule forcing below.
        If Not IsProductSubItem Then
            Dim index As Integer = ResultRowIndex()
            Dim volGlobMin As Double = CDbl(_resultTable.Rows(index)("lsMinFrom"))
            ' Global bounds come from columns lsMinFrom and lsMinTo of the row at ResultRowIndex.
            Dim volGlobMax As Double = CDbl(_resultTable.Rows(index)("lsMinTo"))

            Dim optionV1 As Core.Model.OC.OrderCodeOption = DirectCast(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
            Dim optionV2 As Core.Model.OC.OrderCodeOption = DirectCast(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
            Dim optionV3 As Core.Model.OC.OrderCodeOption = DirectCast(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)

            '' 1x category change: fix part value
            DirectCast(_ordercode.GetPart("05").GetOption("03"), Core.Model.IOC.ISegmentView).ForceRules(True)
            ' ForceRules(True) on option "03" of part "05" runs on every top-level call, before
            ' and regardless of the access state check on part "08".
            If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Editable Or
               _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ReadOnly Then

                ' V1 takes VolumeFlowMin, or the global minimum when it is NaN; there is no
                ' constant volume flow case here.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, volGlobMin, optionV1)

                '' 1x category change
                Dim _ctrlmode As String = GetOption("05", "01").CurrentSignature.SignaturKey
                Dim _ctrlmode_4 As String = GetOption("05", "04").CurrentSignature.SignaturKey

                ' Only three-point modes get a V2 default: min 40 and max 95 give 40 + Int(55.5 /
                ' 2) = 40 + 27 = 67.
                If _ctrlmode = "FH-3P" OrElse _ctrlmode_4 = "3P" Then

                    Dim d3 As Double
                    If Double.IsNaN(VolumeFlow2) Then
                        Dim d1 As Double = If(Double.IsNaN(VolumeFlowMin), volGlobMin, VolumeFlowMin)
                        Dim d2 As Double = If(Double.IsNaN(VolumeFlowMax), volGlobMax, VolumeFlowMax)
                        d3 = d1 + Int((0.5 + d2 - d1) / 2.0)
                    Else
                        d3 = VolumeFlow2
                    End If

                    SetVolumeFlowAsCurrentSignatureValue(d3, Double.NaN, optionV2)
                Else
                    ' Here a NaN VolumeFlow2 reaches the helper with a NaN fallback. Against an
                    ' empty current value both sides are NaN and count as equal, so the editable
                    ' write branch does not fire.
                    SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, optionV2)
                End If

                ' V3 takes VolumeFlowMax, or the global maximum read from lsMinTo when it is NaN.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, volGlobMax, optionV3)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the same three-way decision as the TAML class, except that the control key comes from
    ''' option "05" of part "05". A reset to "None" takes priority; next comes a write of the
    ''' resolved value when the option is editable, the values differ and control is "None"; last
    ''' comes clearing the value and presentation.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim curvalue As String = opt.CurrentSignature.GetValue(Of String)()
        Dim optValue As Double = If(curvalue = String.Empty, Double.NaN, CDbl(curvalue))

        Dim actuator As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim control As String = (GetOption("05", "05").CurrentSignature.SignaturKey)
        Dim SegmentControl = GetOption("07", "01").CurrentSignature.SignaturKey


        Dim v1Editable As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Editable
        Dim v1Diff As Boolean = (Not optValue.Equals(newValue))

        Dim v1ReadOnly As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Editable

        Dim cond1 As Boolean = False
        ' The reset needs actuator "Elab", a control other than "None", and a segment control
        ' other than "LabRmf" and "ClrRmf".
        If actuator = "Elab" Then
            cond1 = control <> "None" _
                    And SegmentControl <> "LabRmf" _
                    And SegmentControl <> "ClrRmf"
        End If

        If cond1 Then
            opt.SetCurrent(opt.GetSignature("None"))
        ElseIf v1Editable AndAlso v1Diff AndAlso (control = "None") Then
            'Setting V1 to DataValue
            opt.SetCurrentSignatureValue(newValue, True)
        ElseIf v1ReadOnly AndAlso control <> "None" Then
            'Removing V1 value
            opt.SetCurrentSignatureValue(String.Empty, True)
            ' Clears the presentation as well as the value; DirectCast throws if the current
            ' signature is not a Core.Model.OC.Signature.
            Dim s = DirectCast(opt.CurrentSignature, Core.Model.OC.Signature)
            s.SetPresentation(String.Empty)
        End If


    End Sub

    ''' <summary>
    ''' Scans the result rows in order and stops at the first one whose Size equals the signature
    ''' key of option "01" in part "02" and whose WithCladding flag equals the model's HasCladding.
    ''' An empty table yields False, and a DBNull cell makes CType fail.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim res As Boolean = False
        For Each res_row As DataRow In _resultTable.Rows
            Dim size As String = CType(res_row("Size"), String)
            Dim cladding As Boolean = CType(res_row("WithCladding"), Boolean)
            If (size = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso cladding = _model.HasCladding) Then
                res = True
                Exit For
            End If
        Next
        Return res
    End Function
    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            ' V3 bounds are taken directly from the option's range, with no repository lookup.
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            ' Relevant only when a control component is relevant, part "06" exists and that part
            ' is not suppressed; a missing part yields False.
            Dim order As Boolean = False
            Dim moduleExpand As Core.Model.IOC.IOrderCodePart
            moduleExpand = _ordercode.GetPart("06")
            If IsControlComponentRelevant AndAlso moduleExpand IsNot Nothing Then
                order = moduleExpand.AccessState <> Core.Model.Enumeration.AccessState.Suppressed
            End If
            Return order
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
        Get
            ' For VMLK, acoustic input and acoustic data are off, the first split container is
            ' collapsed, and the filter group is hidden.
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

    Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

End Class
