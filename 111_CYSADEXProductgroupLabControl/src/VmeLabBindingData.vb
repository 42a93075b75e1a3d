' Binds a VME lab-control item to its order code and result table, reading and writing options
' through part and option keys. Size and the series-cladding text come from the model's new order
' code, and series data is fetched under "VME" joined with Size. Visibility of the six custom
' option rows follows option access states and the part 05 choices. The volume-flow options in
' part 08 are refilled from the selected result row's "lsMinFrom" and "lsMinTo" limits, unless the
' values were already entered. SetRelevantOperatingValuesInternal drives
' SetVolumeFlowAsCurrentSignatureValue for the min, middle and max flows, in that order.
Imports CYSADEX.Productgroup
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Productgroup.LabControl.Data


Public Class VmeLabBindingData
    Inherits LabControlBindingDataBase

#Region "Construction/Initialization"

    ''' <summary>
    ''' Base setup, then cladding and silencer filter result, then AdjustOrdercodeChanges with True;
    ''' the adjustment runs last, after both are assigned.
    ''' </summary>
    Public Sub New(model As LabControlData)
        MyBase.New(model)

        'get the current cladding instance and share it across relevant classes
        InitializeCladding()

        'to have always the values for pressure drop, velo and filter class ...
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)
    End Sub

#End Region


#Region "Properties: Selection schema information"

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim val As String = String.Empty
            ' Starts with the series alias immediately followed by the presentation of option 02
            ' in part 01.
            val = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Appends "+Series code/xLength", where code is the order code up to its first
                    ' "/" with the series text removed. For example, Series "S", OrderCode
                    ' "S10/200" and Length 500 append "+S 10/x500". The setter below discards its
                    ' value.
                    val = val & String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If
            Return val
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Size is the presentation of option 01 in part 02. Setting it selects that option's current
    ''' value, which also changes the key used by SetSeriesData.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

#End Region


#Region "Properties: Single line Custom Options"

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' Hidden when option 01 of part 05 shows "FH-F" or option 04 shows "F"; otherwise
            ' shown.
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") AndAlso (Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F"))
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Each title drops "{", "_" and "." and turns "}" into a backslash; for example,
            ' "{a}.b_c" becomes "a\bc".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' Shown only if option 02 of part 08 is not HideDeactivate and part 05 shows "FH-3P"
            ' in option 01 or "3P" in option 04. These are the same choices that make
            ' SetRelevantOperatingValuesInternal compute a middle flow.
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Enumeration.AccessState.HideDeactivate AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' The third value row is shown regardless of state, and its bounds come from V3RangeMin and
    ''' V3RangeMax.
    ''' </summary>
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' Rows 4 to 6 are shown unless their part 08 option is HideDeactivate.
    ''' </summary>
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Enumeration.AccessState.HideDeactivate
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Enumeration.AccessState.HideDeactivate
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Enumeration.AccessState.HideDeactivate
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region


#Region "Methods: Private"

    ''' <summary>
    ''' The Size column is typed String because ResultListContainsOrdercodeMatch compares it as
    ''' text.
    ''' </summary>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is "VME" followed by the current Size presentation.
        _model.SetSeriesData(_model.SeriesDataRepository.Item("VME" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' Sub items skip the whole refresh, so their part 08 values are left as they are.
        If Not IsProductSubItem Then
            'get values 
            Dim resultIndex As Integer = ResultRowIndex()
            ' ResultRowIndex selects the row whose limits serve as fallbacks when no minimum or
            ' maximum flow is entered.
            Dim from As Double = CDbl(_resultTable.Rows(resultIndex).Item("lsMinFrom"))
            Dim [to] As Double = CDbl(_resultTable.Rows(resultIndex).Item("lsMinTo"))

            'get order code option references 
            Dim volumeFlowMinOption As OrderCodeOption = CType(GetOption("08", "01"), OrderCodeOption)
            Dim volumeFlow2Option As OrderCodeOption = CType(GetOption("08", "02"), OrderCodeOption)
            Dim volumeFlowMaxOption As OrderCodeOption = CType(GetOption("08", "03"), OrderCodeOption)


            'force the re-validation of rules to avoid ov order codes not fitting to the current signature aka 'sleeping orders'. 
            DirectCast(_ordercode.GetPart("05").GetOption("03"), IOC.ISegmentView).ForceRules(True)

            ' The volume-flow values are only refreshed while part 08 is Editable or Visible. The
            ' calls run min, middle, max, and each one sees the option states left by the previous
            ' one.
            If (_ordercode.GetPart("08").AccessState = Enumeration.AccessState.Editable) Or (_ordercode.GetPart("08").AccessState = Enumeration.AccessState.Visible) Then
                'simulate options changes to force rule simulation and to reset ordercode from beeing 'sleeping' 
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, from, volumeFlowMinOption)

                ' These keys choose between a computed middle flow and passing VolumeFlow2
                ' through.
                Dim key0501 As String = GetOption("05", "01").CurrentSignature.SignaturKey
                Dim key0504 As String = GetOption("05", "04").CurrentSignature.SignaturKey
                If (key0501 = "FH-3P") OrElse (key0504 = "3P") Then

                    Dim volumeFlow2NewValue As Double
                    ' A middle flow is computed only when none was entered; an entered VolumeFlow2
                    ' is kept as is.
                    If Double.IsNaN(VolumeFlow2) Then
                        ' Missing bounds fall back to the result-row limits. For example, min 100
                        ' and max 300 give Int((0.5 + 200) / 2) = Int(100.25) = 100, so the middle
                        ' flow is 200.
                        Dim minV = If(Double.IsNaN(VolumeFlowMin), from, VolumeFlowMin)
                        Dim maxV = If(Double.IsNaN(VolumeFlowMax), [to], VolumeFlowMax)
                        ' 0,5 as addendum to Int because Double have to be rounded up if remainder is .5
                        volumeFlow2NewValue = minV + Int((0.5 + maxV - minV) / 2)
                    Else
                        volumeFlow2NewValue = VolumeFlow2
                    End If
                    ' DataValue is NaN, so only the computed or entered middle value can be
                    ' written.
                    SetVolumeFlowAsCurrentSignatureValue(volumeFlow2NewValue, Double.NaN, volumeFlow2Option)
                Else
                    ' Without a 3P choice there is no fallback, so a NaN VolumeFlow2 leaves an
                    ' empty option unchanged.
                    SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, volumeFlow2Option)
                End If

                ' The maximum flow falls back to the row's "lsMinTo" when VolumeFlowMax is NaN.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, [to], volumeFlowMaxOption)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes, resets or clears one volume-flow option from its access state, the control mode,
    ''' type and sensor keys, and whether the value changed.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)

        ' InpValue is used unless it is NaN; DataValue is the fallback, and both NaN leaves
        ' solution NaN.
        Dim solution As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim currentSignatureValueAsString As String = opt.CurrentSignature.GetValue(Of String)()
        ' An empty stored value becomes NaN. Double.Equals counts NaN equal to NaN, so empty
        ' against a NaN solution is no change.
        Dim currentSignatureValue As Double = If(currentSignatureValueAsString = String.Empty, Double.NaN, CDbl(currentSignatureValueAsString))

        ' Control mode, type and sensor keys are read from options 04/01, 05/05 and 07/01.
        Dim controlmode As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim typ As String = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim rmfsensor As String = GetOption("07", "01").CurrentSignature.SignaturKey

        ' condition1 and condition3 both mean Editable; condition2 means the stored value differs
        ' from solution.
        Dim condition1 As Boolean = opt.AccessState = Enumeration.AccessState.Editable
        Dim condition2 As Boolean = currentSignatureValue.Equals(solution) = False
        Dim condition3 As Boolean = opt.AccessState = Enumeration.AccessState.Editable

        Dim empty As Boolean = False
        ' In "Elab" mode, a typ other than "None" combined with a sensor other than "LabRmf" or
        ' "ClrRmf" marks the option empty.
        If controlmode = "Elab" Then
            empty = (typ <> "None") And (rmfsensor <> "LabRmf") And (rmfsensor <> "ClrRmf")
        End If

        ' Such an option is set to its "None" signature and nothing else is written.
        If empty Then
            opt.SetCurrent(opt.GetSignature("None"))
            Return
        End If
        ' A differing value is written only when typ is "None", and the return skips the clearing
        ' step.
        If condition1 Then
            If condition2 AndAlso typ = "None" Then
                opt.SetCurrentSignatureValue(solution, True)
                Return
            End If
        End If
        ' With any other typ, an editable option has both value and presentation emptied.
        If condition3 AndAlso typ <> "None" Then
            opt.SetCurrentSignatureValue(String.Empty, True)
            DirectCast(opt.CurrentSignature, OC.Signature).SetPresentation(String.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Stops at the first row matching both the selected size and the model's cladding flag; an
    ''' empty table gives False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim resultsExists As Boolean = False
        For Each row As DataRow In _resultTable.Rows
            Dim rowSize As String = CStr(row.Item("Size"))
            Dim withCladding As Boolean = CBool(row.Item("WithCladding"))

            ' The row's Size text is compared with the signature key of option 01 in part 02, not
            ' with its presentation.
            If rowSize = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso withCladding = _model.HasCladding Then
                resultsExists = True
                Exit For
            End If
        Next
        Return resultsExists
    End Function

    ''' <summary>
    ''' No control-mode option is exposed.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Bounds of the third value row come straight from the range of option 03 in part 08.
    ''' </summary>
    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property

#End Region


#Region "PrimaryView Layout Switches"

    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Dim isRelevant As Boolean = False
            Dim part As IOC.IOrderCodePart = _ordercode.GetPart("06")
            ' Relevant only if IsControlComponentRelevant holds and part 06 exists and is not
            ' HideDeactivate; a missing part gives False.
            If IsControlComponentRelevant AndAlso part IsNot Nothing Then
                isRelevant = (part.AccessState <> Enumeration.AccessState.HideDeactivate)
            End If
            Return isRelevant
        End Get
    End Property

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

    ''' <summary>
    ''' Keeps this split container collapsed and the filter group hidden for VME items.
    ''' </summary>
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
