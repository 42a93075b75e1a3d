' Adapts the lab-control data model for the TVLK series to LabControlBindingDataBase, addressing
' order-code parts and options by two-digit keys. Visibility of the volume-flow fields depends on
' the control mode and component chosen in part 05. SetRelevantOperatingValuesInternal fills the
' three flow options of part 08 from entered values or the selected result row. Every write passes
' through SetVolumeFlowAsCurrentSignatureValue, which may instead reset or clear the option
' depending on the control mode, component and silencer signatures. ControlModeOption returns
' Nothing, so callers must handle a missing option.
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC

Public Class TvlkLabBindingData
    Inherits LabControlBindingDataBase


    ''' <summary>
    ''' Cladding and the silencer filter result are in place before AdjustOrdercodeChanges(True) is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub


    Public Overrides Property SerieCladdingAndSilencer As String

        Get
            ' The cladding text comes from part 01 option 02, and the silencer suffix also carries
            ' "/x" and the length, untrimmed. Series "AB" with order code "AB50/2" and length 900
            ' gives "+AB 50/x900".
            Dim ReturnValue As String = String.Empty
            ReturnValue = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ReturnValue &= $"+{ .Series} { .OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{ .Length }"
                End With
            End If
            Return ReturnValue
        End Get
        Set(value As String)

        End Set
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' V1 is hidden when option 01 of part 05 shows "FH-F" or option 04 shows "F", whatever
            ' the access state.
            Return Not _ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-F") AndAlso
                Not _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("F")

        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            ' V2 needs a non-Forbidden option 02 in part 08, and either "FH-3P" in option 01 or
            ' "3P" in option 04 of part 05.
            Return (Not _ordercode.GetPart("08").GetOption("02").AccessState = AccessState.Forbidden _
               AndAlso (_ordercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("FH-3P") _
                    OrElse _ordercode.GetPart("05").GetOption("04").CurrentPresentation.Equals("3P")))
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            ' V3 is shown regardless of the access state of option 03.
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
            Return Not _ordercode.GetPart("08").GetOption("04").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("05").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("06").AccessState = AccessState.Forbidden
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

    Protected Overrides Sub SetSeriesData()
        ' The lookup key is "TVLK" followed by the current size presentation.
        _model.SetSeriesData(_model.SeriesDataRepository($"TVLK{Size}"))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        ' Product sub-items skip every volume-flow update.
        If Not IsProductSubItem Then
            Dim rowIndex = ResultRowIndex()

            Dim VolumeFlowSupposeMin = CDbl(_resultTable.Rows(rowIndex)("lsMinFrom"))
            ' The suggested maximum is read from the lsMinTo column, while the TVJ binding reads
            ' lsMaxTo.
            Dim VolumeFlowSupposeMax = CDbl(_resultTable.Rows(rowIndex)("lsMinTo"))

            Dim OcVolumeFlowMin = CType(GetOption("08", "01"), OC.OrderCodeOption)
            Dim OcVolumeFlow2 = CType(GetOption("08", "02"), OC.OrderCodeOption)
            Dim OcVolumeFlowMax = CType(GetOption("08", "03"), OC.OrderCodeOption)

            Dim silencer = CType(GetOption("07", "01"), OC.OrderCodeOption)

            ' Forces the rules of part 05 option 03 through its segment view before part 08 is
            ' evaluated.
            CType(_ordercode.getpart("05").GetOption("03"), IOC.ISegmentView).ForceRules(True)

            ' Flows are written only when part 08 has access state 0 or 1 and the silencer
            ' presentation does not end in "-RMF".
            If (_ordercode.GetPart("08").AccessState = 0 Or _ ' garantiert = Releasable und ---tatsächlich darf noch nicht geändert werden --- dyn auf 1
             _ordercode.GetPart("08").AccessState = 1) AndAlso Not silencer.CurrentPresentation.EndsWith("-RMF") Then
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, VolumeFlowSupposeMin, OcVolumeFlowMin)

                Dim controlModeShort = GetOption("05", "01").CurrentSignature.SignaturKey
                Dim controlCompShort = GetOption("05", "04").CurrentSignature.SignaturKey

                ' With "FH-3P" or "3P", a missing middle flow is derived halfway, as in the TVJ
                ' binding: 100 and 300 give 100 + Int(200.5 / 2) = 200. Otherwise the entered
                ' middle flow is passed on unchanged, NaN included.
                If controlModeShort = "FH-3P" OrElse controlCompShort = "3P" Then
                    Dim ovfMin As Double
                    Dim ovfMax As Double
                    Dim ovf2 As Double

                    If Double.IsNaN(VolumeFlow2) Then
                        ovfMin = If(Double.IsNaN(VolumeFlowMin), VolumeFlowSupposeMin, VolumeFlowMin)
                        ovfMax = If(Double.IsNaN(VolumeFlowMax), VolumeFlowSupposeMax, VolumeFlowMax)
                        ovf2 = ovfMin + Int((0.5 + ovfMax - ovfMin) / 2)
                    Else
                        ovf2 = VolumeFlow2
                    End If
                    SetVolumeFlowAsCurrentSignatureValue(ovf2, Double.NaN, OcVolumeFlow2)
                Else
                    SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, OcVolumeFlow2)
                End If

                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, VolumeFlowSupposeMax, OcVolumeFlowMax)
            End If
        End If
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)
        ' Resolves the target as in the TVJ binding. The decision keys come from part 04 option
        ' 01, part 05 option 05 and part 07 option 01.
        Dim vf As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim ocVolumeFlow As [String] = opt.CurrentSignature.GetValue(Of [String])()
        Dim ocVolumeFlowAsDouble As Double = If(ocVolumeFlow = [String].Empty, Double.NaN, CDbl(ocVolumeFlow))

        Dim controlModeShort = GetOption("04", "01").CurrentSignature.SignaturKey
        Dim controlCompShort = GetOption("05", "05").CurrentSignature.SignaturKey
        Dim silencerShort = GetOption("07", "01").CurrentSignature.SignaturKey

        Dim okAY As Boolean = opt.AccessState = 0
        Dim differs As Boolean = Not ocVolumeFlowAsDouble.Equals(vf)

        ' Holds the same condition as okAY, so writing and clearing below require the same access
        ' state 0.
        Dim isProductRequiredInnoproControl = opt.AccessState = 0

        Dim okAY_for_Elab As Boolean = False
        ' Under "Elab", with a component other than "None" and a silencer other than "LabRmf" or
        ' "ClrRmf", the option is reset to its "None" signature and no value is handled.
        If controlModeShort = "Elab" Then
            okAY_for_Elab = controlCompShort <> "None" And silencerShort <> "LabRmf" And silencerShort <> "ClrRmf"
        End If

        If okAY_for_Elab Then
            opt.SetCurrent(opt.GetSignature("None"))
        Else
            ' With access state 0, a "None" component lets a changed value be written, and any
            ' other component clears the value instead.
            If okAY Then
                If differs AndAlso controlCompShort = "None" Then
                    opt.SetCurrentSignatureValue(vf, True)
                End If
            End If

            If isProductRequiredInnoproControl Then
                If controlCompShort <> "None" Then 'Innopro Control=None
                    ' Clearing empties both the value and the presentation of the current
                    ' signature, so neither keeps stale text.
                    opt.SetCurrentSignatureValue(String.Empty, True)
                    CType(opt.CurrentSignature, OC.Signature).SetPresentation(String.Empty)
                End If
            End If
        End If
    End Sub


    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean

        Dim containsMatch = False
        ' Matches the Size column against the signature key of part 02 option 01 rather than the
        ' model's Diameter. The first hit ends the loop.
        For Each dataRow As DataRow In _resultTable.Rows
            Dim dataRowSize = CStr(dataRow("Size"))
            Dim dataRowWithCladding = CBool(dataRow("WithCladding"))
            If dataRowSize = GetOption("02", "01").CurrentSignature.SignaturKey _
                AndAlso dataRowWithCladding = _model.HasCladding Then
                containsMatch = True
                Exit For
            End If
        Next

        Return containsMatch
    End Function

    Public Overrides ReadOnly Property ControlModeOption As IOC.IOrderCodeOption
        Get
            ' No control-mode option is exposed for this series, so consumers receive Nothing.
            Return Nothing
        End Get
    End Property


    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            ' V3 bounds come only from the range of option 03 in part 08, with no repository
            ' lookup.
            V3RangeMin = GetOption("08", "03").Range.Min
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            V3RangeMax = GetOption("08", "03").Range.Max
        End Get
    End Property

    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            ' True only when IsControlComponentRelevant holds, part 06 exists and that part is not
            ' Forbidden.
            Dim result As Boolean = False
            Dim part = _ordercode.GetPart("06")

            If IsControlComponentRelevant AndAlso Not part Is Nothing Then
                result = Not part.AccessState = AccessState.Forbidden
            End If

            Return result
        End Get
    End Property
End Class
