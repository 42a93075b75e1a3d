''' <summary>
''' This class contains all data bindings of a labcontrol view which are resonsible to show VMR data.
''' </summary>
''' <remarks></remarks>
Public Class VmrLabBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Creates a new instance of <see cref="VmrLabBindingData"/>.
    ''' </summary>
    ''' <param name="model">data model for the controls</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal model As Data.LabControlData)
        ' Same start-up order as the other series: cladding first, then the silencer filter
        ' result, then AdjustOrdercodeChanges(True), which sees both.
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)

    End Sub


#Region "Orderdata"

    ''' <inheritdoc/>
    ''' <remarks>VMR has SilencerFilterResult related combinations for silencer-length Sale-combinations.</remarks>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim value As String = String.Empty
            ' The silencer suffix is built as "+<series> <code part>/x<length>". With Series
            ' "SVMR", OrderCode "SVMR080/…" and Length 850 it reads "+SVMR 080/x850".
            value = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)

            'if a silencer is entered, order-code print expects the format
            '<series><length>   SVMRW080/x850  or SVMR080/x850, first 3 characters are abbreviations of the series name
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    value &= String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If

            Return value

        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overrides Property Size() As String
        Get
            ' Reads and writes go through the presentation of part 02 option 01, which also drives
            ' the repository key.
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
            ' V1 visibility ignores access state. It is hidden only when part 05 option 01 shows
            ' "FH-F" or option 04 shows "F".
            If _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F") Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' V2 needs both conditions: option 02 is not Invisible, and the control shows "FH-3P"
            ' in option 01 or "3P" in option 04.
            If (_ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))) Then
                Return True
            Else
                Return False
            End If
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
            ' V3 is shown unconditionally, whatever the access state of option 03.
            Return True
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
            ' V4 to V6 use the plain access-state rule: they are visible unless Invisible.
            Return Not _ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("05").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("06").AccessState = Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
#End Region

    ''' <inheritdoc/>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' Size values in this series are integers in the result table. The match check still
            ' converts them to String to compare them.
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The repository key is "VMR" plus the size, e.g. Size "300" gives "VMR300".
        _model.SetSeriesData(_model.SeriesDataRepository("VMR" & Size))
    End Sub

#Region "Relevante Werte"
    ''' <inheritdoc/>
    ''' <remarks>The AirVolume for VMR is not a given value in the data because it is dependent on the Fan.
    ''' </remarks>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' Product sub-items skip all operating-value updates.
        If IsProductSubItem Then
            Exit Sub
        End If

        Dim rowIndex As Integer = ResultRowIndex()
        Dim dataVolumeFlowMin As Double = CType(_resultTable.Rows(rowIndex)("lsMinFrom"), Double)
        ' The fallback bounds are lsMinFrom and lsMinTo of the chosen result row.
        Dim dataVolumeFlowMax As Double = CType(_resultTable.Rows(rowIndex)("lsMinTo"), Double)

        Dim option1 As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
        Dim option2 As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
        Dim option3 As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)

        'added to the rule itself, keep for security
        CType(_ordercode.GetPart("05").GetOption("03"), Core.Model.IOC.ISegmentView).ForceRules(True)

        If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ReadWrite Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Readonly Then
            ' V1 has no constant-flow case here. It takes the entered minimum, or the row's lower
            ' bound.
            Me.SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dataVolumeFlowMin, option1)
            ' Only the "FH-3P" control computes a midpoint. Example: q1 = 100 and q3 = 400 give q2
            ' = 100 + Int(150.25) = 250.
            If GetOption("05", "01").CurrentSignature.SignaturKey = "FH-3P" Then
                Dim q1, q3, q2 As Double
                If Double.IsNaN(VolumeFlow2) Then
                    q1 = If(Double.IsNaN(VolumeFlowMin), dataVolumeFlowMin, VolumeFlowMin)
                    q3 = If(Double.IsNaN(VolumeFlowMax), dataVolumeFlowMax, VolumeFlowMax)

                    q2 = q1 + Int((0.5 + q3 - q1) / 2)
                Else
                    q2 = VolumeFlow2
                End If
                SetVolumeFlowAsCurrentSignatureValue(q2, Double.NaN, option2)
            Else
                ' For other controls a NaN VolumeFlow2 stays NaN, because the fallback is NaN.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, option2)
            End If

            ' V3 takes the entered maximum, or the row's upper bound.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dataVolumeFlowMax, option3)
        End If

    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)

        Dim selectedValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim strOldValue As String = opt.CurrentSignature.GetValue(Of String)()
        ' An empty signature counts as NaN. Since Double.Equals treats NaN as equal to NaN, an
        ' empty option with no chosen value counts as unchanged.
        Dim oldValue As Double = If(strOldValue = String.Empty, Double.NaN, CType(strOldValue, Double))
        ' These three keys come from parts 04, 05 and 07 and decide below whether the value is
        ' reset, written or cleared.
        Dim availableControlMode As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim availableControlComponent As String = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim availableCoolingRecovery As String = GetOption("07", "01").CurrentSignature.SignaturKey
        Dim optionIsEditable As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.ReadWrite
        Dim valueHasChanged As Boolean = Not oldValue.Equals(selectedValue)

        Dim isOptionEditable As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.ReadWrite
        Dim removeSpecialV2 As Boolean = False
        ' The reset applies only in "Elab" mode. There it needs a control component other than
        ' "None" and cooling recovery that is neither "LabRmf" nor "ClrRmf".
        If (availableControlMode = "Elab") Then
            removeSpecialV2 = availableControlComponent <> "None" And availableCoolingRecovery <> "LabRmf" And availableCoolingRecovery <> "ClrRmf"
        End If

        'TFS 11918
        If removeSpecialV2 Then
            ' On reset the option switches to its "None" signature and the method returns. This
            ' happens whatever the access state.
            opt.SetCurrent(opt.GetSignature("None"))
            Return
        End If

        ' A value is written only for a ReadWrite option, when it changed and no control component
        ' is chosen.
        If optionIsEditable Then
            If valueHasChanged Then
                If availableControlComponent = "None" Then
                    opt.SetCurrentSignatureValue(selectedValue, True)
                End If
            End If
        End If

        ' With a control component chosen, the value and its presentation are blanked. For
        ' example, this happens in non-"Elab" modes or with "LabRmf" recovery.
        If isOptionEditable Then
            If availableControlComponent <> "None" Then
                opt.SetCurrentSignatureValue(String.Empty, True)
                CType(opt.CurrentSignature, Core.Model.OC.Signature).SetPresentation(String.Empty)
            End If
        End If
    End Sub

    ''' <inheritdoc/>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim dr As DataRow
        Dim rowSize As String
        Dim withCladding As Boolean
        Dim found As Boolean = False
        ' The first row with the same size key and the same cladding flag as the model gives True;
        ' an empty table gives False.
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
            ' No control mode option exists for this series, so callers receive Nothing.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            ' The V3 range comes straight from the configured range of part 08 option 03, not from
            ' series data.
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property
#End Region

#Region "Module/Kanäle"

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            ' Module expansion is relevant only when the control component is relevant, part 06
            ' exists and part 06 is not Invisible.
            Dim result As Boolean = False
            Dim part As Core.Model.IOC.IOrderCodePart = _ordercode.GetPart("06")
            If IsControlComponentRelevant AndAlso part IsNot Nothing Then
                result = Not (part.AccessState = Core.Model.Enumeration.AccessState.Invisible)
            End If
            Return result
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
        Get
            ' Acoustic input and acoustic data are always switched off for this series.
            Return False
        End Get
    End Property

    ''' <inheritdoc />
    Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <inheritdoc/>
    Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
        Get
            ' The first split container always starts collapsed, and the filter group is always
            ' hidden.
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
