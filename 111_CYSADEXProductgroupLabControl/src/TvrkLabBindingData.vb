' Binds a lab-control model to the properties of LabControlBindingDataBase through order-code
' options addressed by part and option keys. Read-only properties derive visibility, titles and V3
' ranges from part 05 and part 08. SetRelevantOperatingValuesInternal derives three volume flows
' from the entered values or from the limits of the current result row.
' SetVolumeFlowAsCurrentSignatureValue decides, per option, whether to write, clear or reset to
' "None". ResultListContainsOrdercodeMatch checks whether any result row fits the selected size
' and cladding.
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup.LabControl.Data

Public Class TvrkLabBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The cladding and silencer filter result are prepared before AdjustOrdercodeChanges(True), so
    ''' that call works on them.
    ''' </summary>
    Public Sub New(model As LabControlData)
        MyBase.New(model)

        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer() As String
        Get
            Dim result = String.Empty

            ' Uses the series alias plus the presentation of part 01 option 02.
            result = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation

            If Not _model.SilencerData Is Nothing Then
                With _model.SilencerData
                    ' With Series "AB", OrderCode "AB200/500" and Length 1000 this appends "+AB
                    ' 200/x1000": the text before the first "/" is kept with every occurrence of
                    ' the series removed.
                    result &= String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
                End With
            End If

            Return result
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Backed by part 02 option 01: read as its presentation, written by selecting its current
    ''' value.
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
    ''' V1 is hidden when part 05 option 01 presents "FH-F" or option 04 presents "F", compared
    ''' exactly and case-sensitively.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return _
            Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") _
            AndAlso Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")
        End Get
    End Property

    ''' <summary>
    ''' Titles drop "{", "_" and "." and turn "}" into a backslash, so "{m3}_h." becomes "m3\h".
    ''' </summary>
    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    ''' <summary>
    ''' Needs option 08/02 not Hidden and a three-point flow mode, tested on the presentations
    ''' "FH-3P" or "3P".
    ''' </summary>
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _
            _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Hidden _
            AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") _
            OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P"))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    ''' <summary>
    ''' V3 is always visible, while V4 to V6 follow the access state of their own part 08 option.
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

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Hidden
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

    ''' <summary>
    ''' The repository key is "TVRK" followed by Size, e.g. "TVRK250".
    ''' </summary>
    Protected Overrides Sub SetSeriesData()
        _model.SetSeriesData(_model.SeriesDataRepository(String.Concat("TVRK", Size)))
    End Sub

    ''' <summary>
    ''' Skipped for product sub-items. The lsMinFrom and lsMinTo columns of the current result row
    ''' stand in when VolumeFlowMin or VolumeFlowMax is NaN.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        If Not IsProductSubItem Then
            Dim currentrowindex = ResultRowIndex()

            Dim LSFromMinValue As Double = _resultTable.Rows(currentrowindex)("lsMinFrom")
            Dim LSToMinValue As Double = _resultTable.Rows(currentrowindex)("lsMinTo")

            Dim LSFlowOption As OC.OrderCodeOption = GetOption("08", "01")
            Dim V1FlowOption As OC.OrderCodeOption = GetOption("08", "02")
            Dim LSToOption As OC.OrderCodeOption = GetOption("08", "03")
            Dim ControlModeOpt As OC.OrderCodeOption = GetOption("07", "01")

            ' Rules on part 05 option 03 are forced before the flow mode keys below are read.
            CType(_ordercode.GetPart("05").GetOption("03"), IOC.ISegmentView).ForceRules(True)

            ' Runs only when part 08 is Free or Visible and the control mode presentation does not
            ' end in "-RMF"; options 08/01, 08/02 and 08/03 are set in that order.
            If (_ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Free Or _ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.Visible) AndAlso Not ControlModeOpt.CurrentPresentation.EndsWith("-RMF") Then
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, LSFromMinValue, LSFlowOption)

                Dim flowOpt10 = GetOption("05", "01").CurrentSignature.SignaturKey
                Dim flowOpt40 = GetOption("05", "04").CurrentSignature.SignaturKey

                ' Without VolumeFlow2, three-point mode takes a midpoint: min 100 and max 300 give
                ' Int(200.5 / 2) = 100, so 200.
                If flowOpt10 = "FH-3P" OrElse flowOpt40 = "3P" Then
                    Dim min As Double
                    Dim max As Double
                    Dim NewValue As Double

                    If Double.IsNaN(VolumeFlow2) Then
                        min = If(Double.IsNaN(VolumeFlowMin), LSFromMinValue, VolumeFlowMin)
                        max = If(Double.IsNaN(VolumeFlowMax), LSToMinValue, VolumeFlowMax)
                        NewValue = min + Int((0.5 + max - min) / 2)
                    Else
                        NewValue = VolumeFlow2
                    End If

                    SetVolumeFlowAsCurrentSignatureValue(NewValue, Double.NaN, V1FlowOption)
                Else
                    ' VolumeFlow2 has no fallback here, so a NaN value is passed on unchanged.
                    SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, V1FlowOption)
                End If
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, LSToMinValue, LSToOption)
            End If
        End If
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)

        ' The chosen value is used as is, without rounding, so 150.4 stays 150.4.
        Dim NewValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim CurrentSignatureValue As String = opt.CurrentSignature.GetValue(Of String)()
        ' Empty maps to NaN, and CDbl parses by the current culture. Because Double.Equals treats
        ' NaN as equal to NaN, an empty option with a NaN value counts as unchanged.
        Dim CurrentValue As Double = If(CurrentSignatureValue = String.Empty, Double.NaN, CDbl(CurrentSignatureValue))

        Dim ControlComp As String = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim GrilleOpt As String = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim ControlMode As String = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim VolumeFlowOptIsFree As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Free
        Dim VolumeFlowValueDiffers As Boolean = Not CurrentValue.Equals(NewValue)
        ' This flag repeats the Free test above, so clearing also requires Free access.
        Dim VolumeFlowOptIsSet As Boolean = opt.AccessState = Core.Model.Enumeration.AccessState.Free

        Dim CondXEval As Boolean = False

        ' For control component "Elab" with a grille selected and a control mode other than
        ' "LabRmf" or "ClrRmf", the option is reset to its "None" signature and nothing more
        ' happens.
        If ControlComp = "Elab" Then
            CondXEval = GrilleOpt <> "None" And ControlMode <> "LabRmf" And ControlMode <> "ClrRmf"
        End If

        If CondXEval Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            ' The value is written only when the option is Free, the value changed, and no grille
            ' is selected.
            If VolumeFlowOptIsFree Then
                If VolumeFlowValueDiffers AndAlso GrilleOpt = "None" Then
                    opt.SetCurrentSignatureValue(NewValue, True)
                End If
            End If

            ' With a grille selected, a Free option loses both its value and its presentation;
            ' GrilleOpt keeps this step and the write above apart.
            If VolumeFlowOptIsSet AndAlso GrilleOpt <> "None" Then
                opt.SetCurrentSignatureValue(String.Empty, True)
                CType(opt.CurrentSignature, OC.Signature).SetPresentation(String.Empty)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans the result rows in order and stops at the first row whose Size equals the signature
    ''' key of option 02/01 and whose WithCladding equals the model's HasCladding. An empty table
    ''' returns False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim result As Boolean = False

        For Each row As DataRow In _resultTable.Rows
            Dim RowSize As String = row("Size")
            Dim RowCladding As Boolean = row("WithCladding")

            If RowSize = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso RowCladding = _model.HasCladding Then
                result = True
                Exit For
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Always Nothing; the control mode is read directly from option 07/01 elsewhere in this class.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The V3 bounds are the range of option 08/03, which SetRelevantOperatingValuesInternal fills
    ''' from VolumeFlowMax.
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

    ''' <summary>
    ''' Stays False unless IsControlComponentRelevant holds and part 06 exists and is not Hidden.
    ''' </summary>
    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            Dim result = False

            Dim partM As Core.Model.IOC.IOrderCodePart = _ordercode.GetPart("06")

            If IsControlComponentRelevant AndAlso Not partM Is Nothing Then
                result = Not partM.AccessState = Core.Model.Enumeration.AccessState.Hidden
            End If

            Return result
        End Get
    End Property
End Class
