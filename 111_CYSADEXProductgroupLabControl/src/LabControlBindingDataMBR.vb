''' <summary>
''' Three near-identical binding classes, for the VME, VMRK and VMR series, bind one order-code
''' model to a lab view through the shared base class. Each reads order-code options for size, the
''' series/silencer label and the visibility and cleaned titles of six operating values in part 08.
''' Each writes operating volume flows back into options 08.01–08.03, taking user input where
''' present and otherwise the lsMinFrom/lsMinTo columns of the selected result row. All three share
''' the base's _model, _ordercode and _resultTable, and their constructors set up cladding and the
''' silencer filter result before AdjustOrdercodeChanges(True) runs. They differ in the series-data
''' key prefix, the size column type (Integer only for VMR) and whether 05.04 = "3P" also triggers
''' the VA2 midpoint default (VME only).
''' </summary>
Public Class VmeLabBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Cladding and the silencer filter result are in place before AdjustOrdercodeChanges(True)
    ''' runs, so keep these three steps in this order.
    ''' </summary>
    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    ''' <summary>
    ''' Builds a read-only label. Assignments are accepted by the empty setter but have no effect.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            ' The series alias comes first, followed directly by the shown presentation of option
            ' 01.02, with no separator.
            result = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Only the text before the first "/" of the silencer order code is used, with
                    ' every occurrence of the silencer series removed. For example, series "XY",
                    ' order code "XY100/2" and length 500 append "+XY 100/x500". With no "/" the
                    ' whole order code is used.
                    result &= $"+{ .Series} {CStr(.OrderCode.Split("/"c)(0)).Replace(.Series, "")}/x{ .Length}"
                End With
            End If
            Return result
        End Get
        Set
        End Set
    End Property

    ''' <summary>
    ''' The size text is the presentation of option 02.01. SetSeriesData appends it to the series
    ''' prefix to look up series data.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            ' Writing selects the 02.01 value by its text and changes the order code directly.
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    ''' <summary>
    ''' V1 is hidden when either mounting option, 05.01 or 05.04, shows the F variant ("FH-F" or
    ''' "F").
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible() As Boolean
        Get
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") _
               AndAlso Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel() As String
        Get
            ' Strips "{", "_" and "." and turns "}" into a backslash. For example, "{V}_min."
            ' becomes "V\min". The same cleaning is used for all six titles.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' V2 needs option 08.02 to be not Invisible and a 3P variant in 05.01 or 05.04. This matches
    ''' the condition that triggers the midpoint default in SetRelevantOperatingValuesInternal.
    ''' </summary>
    Public Overrides ReadOnly Property V2Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible _
               AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") _
               OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' V3, the maximum flow in option 08.03, is shown regardless of order-code state.
    ''' </summary>
    Public Overrides ReadOnly Property V3Visible() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' V4 to V6 depend only on the access state of their own option, 08.04 to 08.06.
    ''' </summary>
    Public Overrides ReadOnly Property V4Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    'Beinhaltet prodSpezifische Abhängigkeiten die für alle Prodmodelle vorhanden sind
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' The result table's Size column is read as text for this series.
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' The lookup key is "VME" followed by the current Size presentation, so the series data
    ''' follows the 02.01 selection.
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository("VME" & Size))
    End Sub

    ''' <summary>
    ''' Writes the operating volume flows into 08.01 (min), 08.02 (VA2) and 08.03 (max), in that
    ''' order.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Sub-items are skipped entirely and their 08 options are left as they are.
        If Not IsProductSubItem Then
            Dim resultTableRow As Integer = ResultRowIndex()
            ' These two cells give the fallback min and max when the user has entered none. They
            ' are converted implicitly to Double, so a non-numeric cell throws here.
            Dim minVolumeFlowOfLabData As Double = _resultTable.Rows(resultTableRow)("lsMinFrom")
            Dim maxVolumeFlowOfLabData As Double = _resultTable.Rows(resultTableRow)("lsMinTo")

            'Nur Operating Volumeflows will be adjusted 
            Dim operatingVolumeFlowMinOption As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
            Dim operatingVolumeFlowVA2Option As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
            Dim operatingVolumeFlowMaxOption As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)
            ' Rules on option 05.03 are forced before part 08's access state is read, so that
            ' check sees the state after the rules have been applied.
            CType(_ordercode.GetPart("05").GetOption("03"), Core.Model.IOC.ISegmentView).ForceRules(True)
            ' Nothing is written unless part 08 is Modifiable or IsDefault. Otherwise all three
            ' options keep their values.
            If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Modifiable Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.IsDefault Then
                ' The minimum uses the entered VolumeFlowMin, or lsMinFrom when the entry is NaN.
                SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlowMin,
                    minVolumeFlowOfLabData,
                    operatingVolumeFlowMinOption)
                Dim InstallationNumber1Position As String = GetOption("05", "01").CurrentSignature.SignaturKey
                Dim InstallationNumber2Position As String = GetOption("05", "04").CurrentSignature.SignaturKey
                'Falls der Elektrische Anschluss 3P ist, liegt die VA2 ohne Eingabe etwa in der Mitte zwischen Min und Max
                If InstallationNumber1Position = "FH-3P" OrElse InstallationNumber2Position = "3P" Then
                    Dim tempValue As Double
                    Dim tempValueMin As Double
                    Dim tempValueMax As Double
                    ' The midpoint is used only when no VA2 was entered. An entered VA2 is passed
                    ' through unchanged.
                    If Double.IsNaN(VolumeFlow2) Then
                        tempValueMin = If(Double.IsNaN(VolumeFlowMin), minVolumeFlowOfLabData, VolumeFlowMin)
                        tempValueMax = If(Double.IsNaN(VolumeFlowMax), maxVolumeFlowOfLabData, VolumeFlowMax)
                        ' This is min + Int((max − min + 0.5) / 2). For example, min 100 and max
                        ' 400 give 100 + Int(150.25) = 250. Entered min and max take precedence
                        ' over the table values.
                        tempValue = tempValueMin + Int((0.5 + tempValueMax - tempValueMin) / 2)
                    Else
                        tempValue = VolumeFlow2
                    End If
                    SetVolumeFlowAsCurrentSignatureValue(
                    tempValue, Double.NaN,
                    operatingVolumeFlowVA2Option)
                Else
                    ' Without 3P, a missing VA2 stays NaN because the fallback is NaN too. The
                    ' helper then writes only if the option's current value is non-empty.
                    SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlow2, Double.NaN,
                    operatingVolumeFlowVA2Option)
                End If
                ' The maximum falls back to lsMinTo and is written last.
                SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlowMax,
                    maxVolumeFlowOfLabData,
                    operatingVolumeFlowMaxOption)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether to write, clear or reset one volume-flow option. It depends on option 04.01,
    ''' the signature of 05.05, option 07.01 and the option's own access state and current value.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        'Wenn der Inputwert vorhanden ist soll dieser gesetzt sonst die Datenwert
        Dim dblInpDatValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim strOrdercodeOptionValue As String = opt.CurrentSignature.GetValue(Of String)()

        ' An empty stored value becomes NaN. Any other value must parse as a number, or CDbl
        ' throws.
        Dim dblOrdcodeDataValue As Double = If(strOrdercodeOptionValue = String.Empty, Double.NaN, CDbl(strOrdercodeOptionValue))

        Dim strInstalationSignaturKey As String = GetOption("04", "01").CurrentSignature.SignaturKey

        Dim strSilencerOption As String = GetOption("05", "05").CurrentSignature.SignaturKey

        Dim strDampeningOption As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnIsAccesStateOption As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Modifiable

        ' Despite its name, this flag is True when the stored and target values differ.
        ' Double.Equals treats NaN as equal to NaN, so an empty option with a NaN target gives
        ' False and nothing is written.
        Dim blnIsOrdcodeDataValueEquInpDatValue As Boolean = Not dblOrdcodeDataValue.Equals(dblInpDatValue)

        ' This is the same Modifiable test as the flag above. Both branches below therefore apply
        ' only to Modifiable options.
        Dim blnIsOdrcodeAccessStateVisible As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Modifiable

        Dim blnIsADexExProofSelected As Boolean = False
        'if Atex/Explosion = Elab and Silencer <> None and Dampening is neither LabRmf nor ClrRmf then ATExExProofSelected = true
        If strInstalationSignaturKey = "Elab" Then
            ' The ex-proof case requires "Elab" in 04.01, any 05.05 other than "None", and a 07.01
            ' that is neither "LabRmf" nor "ClrRmf".
            blnIsADexExProofSelected = (strSilencerOption <> "None") And (strDampeningOption <> "LabRmf") And (strDampeningOption <> "ClrRmf")
        End If

        If blnIsADexExProofSelected Then
            ' In the ex-proof case the option is switched to its "None" signature, whatever its
            ' access state.
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            If blnIsAccesStateOption Then
                ' For example, stored "250" with input NaN and data 300: the target is 300, the
                ' values differ, and with silencer "None" the option is set to 300.
                If blnIsOrdcodeDataValueEquInpDatValue Then
                    If strSilencerOption = "None" Then
                        opt.SetCurrentSignatureValue(dblInpDatValue, True)
                        Exit Sub
                    End If
                End If
            End If
            ' When a silencer is selected (05.05 not "None"), a Modifiable option is emptied, both
            ' value and presentation. The value write above is then never reached, because it
            ' requires silencer "None".
            If blnIsOdrcodeAccessStateVisible Then
                If strSilencerOption <> "None" Then
                    opt.SetCurrentSignatureValue(String.Empty, True)
                    CType(opt.CurrentSignature, Core.Model.OC.Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as one result row matches both the current 02.01 key and the model's
    ''' cladding flag. An empty table gives False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        ResultListContainsOrdercodeMatch = False
        For Each dcrwResult As DataRow In _resultTable.Rows
            Dim s As String = CStr(dcrwResult("Size"))
            Dim C As Boolean = CBool(dcrwResult("WithCladding"))
            ' The 02.01 key is read again for each row. Both the size and the cladding flag must
            ' match.
            If s = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso C = _model.HasCladding Then
                ResultListContainsOrdercodeMatch = True
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' This series has no control-mode option, so callers receive Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    'V3 → 08.03
    Public Overrides ReadOnly Property V3RangeMin() As Double
        Get
            ' The V3 input range comes straight from option 08.03's Range.
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax() As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property
    'SinglispektrumEingabe anzeigen?
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant() As Boolean
        Get
            ' False unless control components are relevant and part 06 exists and is not
            ' Invisible.
            Dim bln As Boolean = False
            Dim ord06part As Core.Model.IOC.IOrderCodePart = _ordercode.GetPart("06")
            ' AndAlso ensures AccessState is read only when part 06 exists.
            If IsControlComponentRelevant AndAlso ord06part IsNot Nothing Then _
        bln = ord06part.AccessState <> Core.Model.Enumeration.AccessState.Invisible
            Return bln
        End Get
    End Property

    ''' <summary>
    ''' Acoustic input and acoustic data are switched off for this series.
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
    ''' <summary>
    ''' These fixed values keep the split container collapsed and the filter group hidden.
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

End Class

''' <summary>
''' This VMRK variant mirrors VmeLabBindingData except for the "VMRK" series-data prefix and a VA2
''' midpoint that is triggered by 05.01 alone.
''' </summary>
Public Class VmrkLabBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The same setup order applies: cladding and the silencer filter result are set before the
    ''' order-code adjustment.
    ''' </summary>
    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            result = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' The suffix is appended only when silencer data exists. Otherwise the label
                    ' is just the series alias plus the 01.02 presentation.
                    result &= $"+{ .Series} {CStr(.OrderCode.Split("/"c)(0)).Replace(.Series, "")}/x{ .Length}"
                End With
            End If
            Return result
        End Get
        Set
        End Set
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            ' Setting Size changes the order code that SetSeriesData later reads through the
            ' getter.
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible() As Boolean
        Get
            ' True only when neither 05.01 shows "FH-F" nor 05.04 shows "F".
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") _
                AndAlso Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible() As Boolean
        Get
            ' V2 is shown for 3P in either 05.01 or 05.04. The midpoint default below, however,
            ' tests 05.01 only.
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible _
               AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") _
               OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible() As Boolean
        Get
            ' This is a constant, not derived from access state as V4 to V6 are.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    'Beinhaltet prodSpezifische Abhängigkeiten die für alle Prodmodelle vorhanden sind
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' Sizes in the result table are treated as strings here, as in VME.
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is built as "VMRK" plus the Size presentation.
        _model.SetSeriesData(_model.SeriesDataRepository("VMRK" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Product sub-items are left untouched.
        If Not IsProductSubItem Then
            ' The selected result row provides both the min and max fallbacks.
            Dim resultTableRow As Integer = ResultRowIndex()
            Dim minVolumeFlowOfLabData As Double = _resultTable.Rows(resultTableRow)("lsMinFrom")
            Dim maxVolumeFlowOfLabData As Double = _resultTable.Rows(resultTableRow)("lsMinTo")

            'Nur Operating Volumeflows will be adjusted 
            Dim operatingVolumeFlowMinOption As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
            Dim operatingVolumeFlowVA2Option As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
            Dim operatingVolumeFlowMaxOption As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)
            ' Rules on 05.03 are forced before the part 08 access state is evaluated.
            CType(_ordercode.GetPart("05").GetOption("03"), Core.Model.IOC.ISegmentView).ForceRules(True)
            ' The volume flows are written only for a Modifiable or IsDefault part 08.
            If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Modifiable Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.IsDefault Then
                SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlowMin,
                    minVolumeFlowOfLabData,
                    operatingVolumeFlowMinOption)

                ' Only 05.01 is read here. Unlike VME, a 05.04 value of "3P" does not trigger the
                ' midpoint.
                Dim InstallationNumber1Position As String = GetOption("05", "01").CurrentSignature.SignaturKey
                'Falls der Elektrische Anschluss 3P ist, liegt die VA2 ohne Eingabe etwa in der Mitte zwischen Min und Max
                If InstallationNumber1Position = "FH-3P" Then
                    Dim tempValue As Double
                    Dim tempValueMin As Double
                    Dim tempValueMax As Double
                    ' With VA2 entered, that value is used directly.
                    If Double.IsNaN(VolumeFlow2) Then
                        tempValueMin = If(Double.IsNaN(VolumeFlowMin), minVolumeFlowOfLabData, VolumeFlowMin)
                        tempValueMax = If(Double.IsNaN(VolumeFlowMax), maxVolumeFlowOfLabData, VolumeFlowMax)
                        ' For example, min 100 and max 401 give 100 + Int(150.75) = 250. Int
                        ' rounds down, so the result sits at or just below the middle.
                        tempValue = tempValueMin + Int((0.5 + tempValueMax - tempValueMin) / 2)
                    Else
                        tempValue = VolumeFlow2
                    End If
                    SetVolumeFlowAsCurrentSignatureValue(
                    tempValue, Double.NaN,
                    operatingVolumeFlowVA2Option)
                Else
                    ' Outside the FH-3P case, VA2 gets no table fallback.
                    SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlow2, Double.NaN,
                    operatingVolumeFlowVA2Option)
                End If
                SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlowMax,
                    maxVolumeFlowOfLabData,
                    operatingVolumeFlowMaxOption)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Given a target value, chooses to reset 08.0x to "None", write the target or clear it. The
    ''' choice depends on 04.01, 05.05, 07.01 and the option's access state.
    ''' </summary>
    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        'Wenn der Inputwert vorhanden ist soll dieser gesetzt sonst die Datenwert
        Dim dblInpDatValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim strOrdercodeOptionValue As String = opt.CurrentSignature.GetValue(Of String)()

        ' CDbl parses the stored text. An empty value maps to NaN so that it compares equal to a
        ' NaN target.
        Dim dblOrdcodeDataValue As Double = If(strOrdercodeOptionValue = String.Empty, Double.NaN, CDbl(strOrdercodeOptionValue))

        Dim strInstalationSignaturKey As String = GetOption("04", "01").CurrentSignature.SignaturKey

        Dim strSilencerOption As String = GetOption("05", "05").CurrentSignature.SignaturKey

        Dim strDampeningOption As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnIsAccesStateOption As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Modifiable

        ' This flag is True when the values differ, which avoids rewriting an unchanged value.
        Dim blnIsOrdcodeDataValueEquInpDatValue As Boolean = Not dblOrdcodeDataValue.Equals(dblInpDatValue)

        Dim blnIsOdrcodeAccessStateVisible As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Modifiable

        Dim blnIsADexExProofSelected As Boolean = False
        'if Atex/Explosion = Elab and Silencer <> None and Dampening is neither LabRmf nor ClrRmf then ATExExProofSelected = true
        If strInstalationSignaturKey = "Elab" Then
            ' The non-short-circuit And gives the same result as AndAlso here, because all
            ' operands are plain comparisons.
            blnIsADexExProofSelected = (strSilencerOption <> "None") And (strDampeningOption <> "LabRmf") And (strDampeningOption <> "ClrRmf")
        End If

        If blnIsADexExProofSelected Then
            ' The ex-proof reset overrides any user or table value.
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            If blnIsAccesStateOption Then
                If blnIsOrdcodeDataValueEquInpDatValue Then
                    If strSilencerOption = "None" Then
                        ' A write happens only for a Modifiable option with a changed value and no
                        ' silencer. The method ends here so the clearing step is skipped.
                        opt.SetCurrentSignatureValue(dblInpDatValue, True)
                        Exit Sub
                    End If
                End If
            End If
            If blnIsOdrcodeAccessStateVisible Then
                If strSilencerOption <> "None" Then
                    ' Value and presentation are both emptied, so no stale text stays visible
                    ' after the value is cleared.
                    opt.SetCurrentSignatureValue(String.Empty, True)
                    CType(opt.CurrentSignature, Core.Model.OC.Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        ResultListContainsOrdercodeMatch = False
        ' Scans result rows until the first size-and-cladding match.
        For Each dcrwResult As DataRow In _resultTable.Rows
            Dim s As String = CStr(dcrwResult("Size"))
            Dim C As Boolean = CBool(dcrwResult("WithCladding"))
            ' The size column is compared as a string against the 02.01 signature key.
            If s = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso C = _model.HasCladding Then
                ResultListContainsOrdercodeMatch = True
                Exit Function
            End If
        Next
    End Function

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' No control-mode option exists for VMRK.
            Return Nothing
        End Get
    End Property

    'V3 → 08.03
    Public Overrides ReadOnly Property V3RangeMin() As Double
        Get
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax() As Double
        Get
            Return GetOption("08", "03").Range.Max
        End Get
    End Property
    'SinglispektrumEingabe anzeigen?
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant() As Boolean
        Get
            Dim bln As Boolean = False
            Dim ord06part As Core.Model.IOC.IOrderCodePart = _ordercode.GetPart("06")
            ' Part 06's access state is consulted only when control components are relevant and
            ' the part exists.
            If IsControlComponentRelevant AndAlso ord06part IsNot Nothing Then _
        bln = ord06part.AccessState <> Core.Model.Enumeration.AccessState.Invisible
            Return bln
        End Get
    End Property

    Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
        Get
            ' A fixed False, independent of the order code.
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
            ' The split container always starts collapsed for this series.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
        Get
            Return False
        End Get
    End Property

End Class

''' <summary>
''' This VMR variant matches the VMRK class except for the "VMR" prefix and an Integer size column.
''' </summary>
Public Class VmrLabBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        ' AdjustOrdercodeChanges(True) runs last, after cladding and the silencer filter result
        ' are set.
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            result = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' The silencer length follows "/x", and the series text is removed from the
                    ' order-code prefix.
                    result &= $"+{ .Series} {CStr(.OrderCode.Split("/"c)(0)).Replace(.Series, "")}/x{ .Length}"
                End With
            End If
            Return result
        End Get
        Set
        End Set
    End Property

    Public Overrides Property Size As String
        Get
            ' Returns the 02.01 presentation, which is also used as the series-data key suffix.
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible() As Boolean
        Get
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") _
                AndAlso Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible() As Boolean
        Get
            ' Requires 08.02 to be not Invisible and a 3P variant in 05.01 or 05.04.
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible _
               AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") _
               OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible() As Boolean
        Get
            ' V3 is always visible.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible() As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    'Beinhaltet prodSpezifische Abhängigkeiten die für alle Prodmodelle vorhanden sind
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' VMR is the only series whose result table's Size column is Integer. The CStr in
            ' ResultListContainsOrdercodeMatch turns it back into text for comparison.
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is "VMR" plus the Size presentation.
        _model.SetSeriesData(_model.SeriesDataRepository("VMR" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        If Not IsProductSubItem Then
            Dim resultTableRow As Integer = ResultRowIndex()
            ' lsMinFrom and lsMinTo of the chosen row supply the fallback min and max.
            Dim minVolumeFlowOfLabData As Double = _resultTable.Rows(resultTableRow)("lsMinFrom")
            Dim maxVolumeFlowOfLabData As Double = _resultTable.Rows(resultTableRow)("lsMinTo")

            'Nur Operating Volumeflows will be adjusted 
            Dim operatingVolumeFlowMinOption As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
            Dim operatingVolumeFlowVA2Option As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
            Dim operatingVolumeFlowMaxOption As Core.Model.OC.OrderCodeOption = CType(GetOption("08", "03"), Core.Model.OC.OrderCodeOption)
            ' Forcing the 05.03 rules comes before the access-state check on part 08.
            CType(_ordercode.GetPart("05").GetOption("03"), Core.Model.IOC.ISegmentView).ForceRules(True)
            If _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Modifiable Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.IsDefault Then
                SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlowMin,
                    minVolumeFlowOfLabData,
                    operatingVolumeFlowMinOption)

                ' As in VMRK, only 05.01 is tested for "FH-3P".
                Dim InstallationNumber1Position As String = GetOption("05", "01").CurrentSignature.SignaturKey
                'Falls der Elektrische Anschluss 3P ist, liegt die VA2 ohne Eingabe etwa in der Mitte zwischen Min und Max
                If InstallationNumber1Position = "FH-3P" Then
                    Dim tempValue As Double
                    Dim tempValueMin As Double
                    Dim tempValueMax As Double
                    If Double.IsNaN(VolumeFlow2) Then
                        tempValueMin = If(Double.IsNaN(VolumeFlowMin), minVolumeFlowOfLabData, VolumeFlowMin)
                        tempValueMax = If(Double.IsNaN(VolumeFlowMax), maxVolumeFlowOfLabData, VolumeFlowMax)
                        ' For example, min 100 and max 101 give 100 + Int(0.75) = 100, so a range
                        ' of one lands on the minimum.
                        tempValue = tempValueMin + Int((0.5 + tempValueMax - tempValueMin) / 2)
                    Else
                        tempValue = VolumeFlow2
                    End If
                    SetVolumeFlowAsCurrentSignatureValue(
                    tempValue, Double.NaN,
                    operatingVolumeFlowVA2Option)
                Else
                    SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlow2, Double.NaN,
                    operatingVolumeFlowVA2Option)
                End If
                ' The maximum option is written last, using VolumeFlowMax or lsMinTo.
                SetVolumeFlowAsCurrentSignatureValue(
                    VolumeFlowMax,
                    maxVolumeFlowOfLabData,
                    operatingVolumeFlowMaxOption)
            End If
        End If
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As Core.Model.OC.OrderCodeOption)
        'Wenn der Inputwert vorhanden ist soll dieser gesetzt sonst die Datenwert
        Dim dblInpDatValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

        Dim strOrdercodeOptionValue As String = opt.CurrentSignature.GetValue(Of String)()

        ' A non-numeric stored value makes CDbl throw.
        Dim dblOrdcodeDataValue As Double = If(strOrdercodeOptionValue = String.Empty, Double.NaN, CDbl(strOrdercodeOptionValue))

        Dim strInstalationSignaturKey As String = GetOption("04", "01").CurrentSignature.SignaturKey

        Dim strSilencerOption As String = GetOption("05", "05").CurrentSignature.SignaturKey

        Dim strDampeningOption As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim blnIsAccesStateOption As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Modifiable

        ' True when the stored and target values differ. Two NaNs count as equal.
        Dim blnIsOrdcodeDataValueEquInpDatValue As Boolean = Not dblOrdcodeDataValue.Equals(dblInpDatValue)

        Dim blnIsOdrcodeAccessStateVisible As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Modifiable

        Dim blnIsADexExProofSelected As Boolean = False
        'if Atex/Explosion = Elab and Silencer <> None and Dampening is neither LabRmf nor ClrRmf then ATExExProofSelected = true
        If strInstalationSignaturKey = "Elab" Then
            ' The silencer must be set and the dampening must be neither "LabRmf" nor "ClrRmf",
            ' and only when 04.01 is "Elab".
            blnIsADexExProofSelected = (strSilencerOption <> "None") And (strDampeningOption <> "LabRmf") And (strDampeningOption <> "ClrRmf")
        End If

        If blnIsADexExProofSelected Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            If blnIsAccesStateOption Then
                If blnIsOrdcodeDataValueEquInpDatValue Then
                    If strSilencerOption = "None" Then
                        ' The second argument is passed as True on every write and clear in this
                        ' helper.
                        opt.SetCurrentSignatureValue(dblInpDatValue, True)
                        Exit Sub
                    End If
                End If
            End If
            If blnIsOdrcodeAccessStateVisible Then
                If strSilencerOption <> "None" Then
                    ' Emptying is limited to Modifiable options with a silencer selected.
                    opt.SetCurrentSignatureValue(String.Empty, True)
                    CType(opt.CurrentSignature, Core.Model.OC.Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub

    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        ResultListContainsOrdercodeMatch = False
        For Each dcrwResult As DataRow In _resultTable.Rows
            ' CStr converts the Integer size into text for comparison with the 02.01 key.
            Dim s As String = CStr(dcrwResult("Size"))
            Dim C As Boolean = CBool(dcrwResult("WithCladding"))
            If s = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso C = _model.HasCladding Then
                ResultListContainsOrdercodeMatch = True
                Exit Function
            End If
        Next
    End Function

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' No control-mode option is exposed.
            Return Nothing
        End Get
    End Property

    'V3 → 08.03
    Public Overrides ReadOnly Property V3RangeMin() As Double
        Get
            Return GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax() As Double
        Get
            ' The V3 upper bound comes from option 08.03's Range.Max.
            Return GetOption("08", "03").Range.Max
        End Get
    End Property
    'SinglispektrumEingabe anzeigen?
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant() As Boolean
        Get
            Dim bln As Boolean = False
            Dim ord06part As Core.Model.IOC.IOrderCodePart = _ordercode.GetPart("06")
            ' Part 06 is null-checked before its AccessState is read.
            If IsControlComponentRelevant AndAlso ord06part IsNot Nothing Then _
        bln = ord06part.AccessState <> Core.Model.Enumeration.AccessState.Invisible
            Return bln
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
    Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
        Get
            ' Fixed layout value: the container is collapsed.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
        Get
            ' The filter group is always hidden for VMR.
            Return False
        End Get
    End Property

End Class
