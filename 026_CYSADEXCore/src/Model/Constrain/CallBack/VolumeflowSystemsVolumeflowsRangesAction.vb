' Recomputes the allowed volume-flow and pressure ranges of an order code when one of its
' volume-flow settings changes, and pulls the current values back inside those ranges. Execute
' reads the current part 08 values into fields and loads unit coefficients and a controller row
' through service-located repositories. calculateRanges then turns these into the Vmin/Vmax bound
' fields. The action parameter picks which options get new ranges, and the Set and Adjust helpers
' clamp values, update the same fields and record each moved option through makeMessage. All
' helpers talk through instance fields, so their results only make sense after Execute has filled
' those fields in the same call.
Imports System.Text.RegularExpressions
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Data.Models
Imports CSL = CommonServiceLocator

Namespace Model.Constrain.CallBack


''' <summary>
''' Constraint callback whose behaviour is chosen by its action parameter. It returns the incoming
''' change info, filled with a message when values were moved, or an empty list on the early exits.
''' </summary>
Public Class VolumeflowSystemsVolumeflowsRangesAction
Inherits CYSADEX.Core.Model.Constrain.BaseClasses.ActionBase

    ''' <summary>
    ''' The repositories are resolved from the service locator when the instance is created, so the
    ''' locator must be configured before construction.
    ''' </summary>
    Private myBasic_Unit_C_Repository As IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository = CSL.ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository)

    ''' <summary>
    ''' Coefficients of the selected basic unit. Execute sets them, EvaluateUsage replaces them, and
    ''' calculateRanges reads its technical limits from them.
    ''' </summary>
    Private myBasic_Unit_C As Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy

    Private myController_Repository As IVolumeflowcontrollers_ControllerRepository = CSL.ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_ControllerRepository)

    ''' <summary>
    ''' Controller row from the ELAB table. When the lookup gives Nothing, the range calculation is
    ''' skipped and the bound fields keep their earlier values.
    ''' </summary>
    Private myController As Volumeflowcontrollers_ControllerLegacy

    Private myController2 As Volumeflowcontrollers_ControllerLegacy

    Private myVFC_Series_Repository As IVFC_SeriesRepository = CSL.ServiceLocator.Current.GetInstance(Of IVFC_SeriesRepository)

    Private myVFC_Series As VFC_SeriesLegacy

    ''' <summary>
    ''' Translated titles of adjusted options, each preceded by two spaces. If it is still empty at
    ''' the end of Execute, no change info text is written.
    ''' </summary>
    Private myMessage As String

    ''' <summary>
    ''' Part and option keys of the most recently adjusted option. makeOCChangeinfo reports only
    ''' this last one.
    ''' </summary>
    Private myMessagePart As String

    Private myMessageOption As String

    ''' <summary>
    ''' Vmin_min..Vmin_max is the band allowed for the minimum flow, Vmax_min..Vmax_max the band for
    ''' the maximum flow. They are fields so the helper methods can read them after calculateRanges
    ''' sets them, and they keep their values between calls on the same instance.
    ''' </summary>
    Private Vmin_min, Vmin_max, Vmax_min, Vmax_max, Vmin_min_warm, Vmin_max_warm, Vmax_min_warm, Vmax_max_warm As Double

    ''' <summary>
    ''' Pressure bounds, filled by calculateRanges when the controller refers to pressure instead of
    ''' volume flow.
    ''' </summary>
    Private Pmin_min, Pmin_max, Pmax_min, Pmax_max As Double

    ''' <summary>
    ''' Working copies of the three set points, options 19, 20 and 21 of part 08. The adjust helpers
    ''' overwrite them with clamped values.
    ''' </summary>
    Private V1, V2, V3 As Double

    ''' <summary>
    ''' Working copy of the current minimum flow. Like Vmax below, AdjustVolumeFlowsToRanges updates
    ''' it after clamping, so later checks use the corrected number.
    ''' </summary>
    Private Vmin As Double

    Private Vmax As Double


    ''' <summary>
    ''' Runs in a fixed order: early exits, reading values, coefficient and controller lookups,
    ''' optional unit conversion, range calculation, publishing to part 601, then the
    ''' action-specific range and value adjustments. Early exits return an empty list; otherwise the
    ''' result is a one-element list with the incoming change info.
    ''' </summary>
    Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

        'Anpassung der Range vom Volumestrom basierend auf Technischem Grenzbereich und den Kontroller-Einstellungen

        If oc.GetPart("10").GetOption("01").CurrentPresentation = "yes" Then Return New List(Of OrdercodeChangeInfo)

        ' Holds first the usage from EvaluateUsage ("V" or "P"), later the action parameter
        ' itself.
        Dim action As String

        ' Part 08 options used here: 01/02 are the minimum and maximum flow, 19-21 the set points,
        ' 09 the constant flow, and 31-33 the constant flows for standard, reduced and increased
        ' operation. The parsing below reads a missing option as 0.
        Dim currentV_min As IOrderCodeOption = oc.GetPart("08").GetOption("01")

        Dim currentV_max As IOrderCodeOption = oc.GetPart("08").GetOption("02")

        Dim currentV_1 As IOrderCodeOption = oc.GetPart("08").GetOption("19")

        Dim currentV_2 As IOrderCodeOption = oc.GetPart("08").GetOption("20")

        Dim currentV_3 As IOrderCodeOption = oc.GetPart("08").GetOption("21")

        Dim currentVConst As IOrderCodeOption = oc.GetPart("08").GetOption("09")

        Dim currentVConst_StandardModeOption As IOrderCodeOption = oc.GetPart("08").GetOption("31")

        Dim currentVConst_ReducedOperationOption As IOrderCodeOption = oc.GetPart("08").GetOption("32")

        Dim currentVConst_IncreasedOperationOption As IOrderCodeOption = oc.GetPart("08").GetOption("33")


        ' Last key of the controller lookup. The Lab-2014 series replace it with "-".
        Dim seghalbtyp As String = oc.GetPart("14").GetOption("01").CurrentPresentation


        ' Pressure-series key for the controller lookup. It stays "RS" unless a Lab-2014 series
        ' with FH or IC control changes it.
        Dim seriesPresentationForPressure As String = "RS"

        ' Presentation of part 12. When V1 changes, it is searched for "2P" or "3P".
        Dim controlComponent As String = oc.GetPart("12").CurrentPresentation

        ' Multiplier from the table unit (m3/h) to the unit chosen in option 08/11.
        Dim unitConversionFactorTable_V As Double


        ' Only the first parameter is checked here. The later steps use Single, which requires
        ' exactly one parameter.
        If GetActionParameters(Me).First().Equals("check_height_valid") Then

            'if check_height_valid, in case, that one signature of option <02> is still "selectable", select the first applicable one and exit.
            If (Not (oc.GetPart("02").GetOption("02").CurrentSignature.State.Equals(AccessStateSignature.Selectable))) Then
                ' Picks the first selectable body-form signature in list order. If none is
                ' selectable the option is left as it is, and either way the action stops without
                ' a change info.
                Dim firstSignature As ISignature = oc.GetPart("02").GetOption("02").GetSignatures.Where(
                            Function(x) x.State.Equals(AccessStateSignature.Selectable)).FirstOrDefault
                If firstSignature IsNot Nothing Then oc.GetPart("02").GetOption("02").SetCurrent(firstSignature.SignaturKey)
                Return New List(Of OrdercodeChangeInfo)
            End If
        End If

        'Get current values from oc
        'set defaults

        Vmin = Convert.ToDouble(If(currentV_min Is Nothing, "0", If(currentV_min.CurrentPresentation.Equals(String.Empty), "0", currentV_min.CurrentPresentation)))

        Vmax = Convert.ToDouble(If(currentV_max Is Nothing, "0", If(currentV_max.CurrentPresentation.Equals(String.Empty), "0", currentV_max.CurrentPresentation)))

        Dim vconst As Double = Convert.ToDouble(If(currentVConst Is Nothing, "0", If(currentVConst.CurrentPresentation.Equals(String.Empty), "0", currentVConst.CurrentPresentation)))

        Dim vconstStandMod As Double = Convert.ToDouble(If(currentVConst_StandardModeOption Is Nothing, "0", If(currentVConst_StandardModeOption.CurrentPresentation.Equals(String.Empty), "0", currentVConst_StandardModeOption.CurrentPresentation)))

        Dim vconstReducedOperation As Double = Convert.ToDouble(If(currentVConst_ReducedOperationOption Is Nothing, "0", If(currentVConst_ReducedOperationOption.CurrentPresentation.Equals(String.Empty), "0", currentVConst_ReducedOperationOption.CurrentPresentation)))

        Dim vconstIncreasedOperation As Double = Convert.ToDouble(If(currentVConst_IncreasedOperationOption Is Nothing, "0", If(currentVConst_IncreasedOperationOption.CurrentPresentation.Equals(String.Empty), "0", currentVConst_IncreasedOperationOption.CurrentPresentation)))

        ' String.IsNullOrEmpty maps both a Nothing and an empty presentation to 0.
        V1 = Convert.ToDouble(If(currentV_1 Is Nothing, "0", If(String.IsNullOrEmpty(currentV_1.CurrentPresentation), "0", currentV_1.CurrentPresentation)))
        V2 = Convert.ToDouble(If(currentV_2 Is Nothing, "0", If(String.IsNullOrEmpty(currentV_2.CurrentPresentation), "0", currentV_2.CurrentPresentation)))
        V3 = Convert.ToDouble(If(currentV_3 Is Nothing, "0", If(String.IsNullOrEmpty(currentV_3.CurrentPresentation), "0", currentV_3.CurrentPresentation)))

        ' First coefficient lookup by series alias, type, body form and hydraulic type, with empty
        ' strings for missing options. EvaluateUsage repeats the lookup with other keys and
        ' overwrites this result.
        myBasic_Unit_C = myBasic_Unit_C_Repository.GetCoefficients(oc.SerieAlias, oc.GetPart("02").GetOption("01").CurrentSignature.Presentation, If(oc.GetPart("02").GetOption("02") IsNot Nothing, oc.GetPart("02").GetOption("02").CurrentSignature.Presentation, ""), If(oc.GetPart("02").GetOption("03") IsNot Nothing, oc.GetPart("02").GetOption("03").CurrentSignature.Presentation, ""))


        ' Stays 1 for m3/h. The check against option 08/11 below switches it for l/s.
        unitConversionFactorTable_V = 1 'Default Unit ist m3/h aus der Tabelle

        ' Clears state left from an earlier run of this instance, because the message and the
        ' controllers are fields.
        myMessage = String.Empty

        myController = Nothing

        myController2 = Nothing

        ' This parameter only needs the coefficient lookup above and returns the change info
        ' untouched.
        If GetActionParameters(Me).First().Equals("control_component_check") Then
            Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
        End If

        ' Also reloads myBasic_Unit_C, so the Torque_min used in the controller lookup below comes
        ' from this second lookup.
        action = EvaluateUsage(oc)

        'Unit since 20.12.2016
        If oc.GetPart("08").GetOption("11").CurrentSignature.SignaturKey.Equals("l_s") Then 'if the unit is "l_s"

            ' 0.2777... is 1/3.6, the factor from m3/h to l/s: 360 m3/h becomes 100 l/s.
            unitConversionFactorTable_V = 0.2777777777777778

        End If

        '--Basis Volumenstrom TVLK,TVR,TVRK,TVJ,TVT,TA,TZ,VML,VMR,VMRK,VME-- For Volumeflowcontrollers

        'The Seperate Vmin of VMLK-Lab-2014, VMR-Lab-2014, VMRK-Lab-2014 and VME-Lab-2014 Series from VMLK,VMR,VMRK,VME is base on unit type RC,IC,FH and Dimension AC,2
        'For RC all, for IC and FH dimension AC and 2

        'Now we don't need to modify the oc for seperating the VMLK-Lab-2014, VMR-Lab-2014, VMRK-Lab-2014 and VME-Lab-2014 Series from VMLK,VMR,VMRK,VME.


        If {"VMLK-Lab-2014", "VMR-Lab-2014", "VMRK-Lab-2014", "VME-Lab-2014"}.Contains(oc.Serie) Then
            ' Lab-2014 series use "-" as the last lookup key. Their pressure key is "M-" plus FH,
            ' or plus the option 12/03 presentation for IC; other controls keep "RS".
            seghalbtyp = "-"
            If (oc.GetPart("12").GetOption("00").CurrentSignature.SignaturKey = "FH") Then
                seriesPresentationForPressure = "M-" & "FH"
            ElseIf (oc.GetPart("12").GetOption("00").CurrentSignature.SignaturKey = "IC") Then
                seriesPresentationForPressure = "M-" & oc.GetPart("12").GetOption("03").CurrentPresentation
            End If
        End If


        'ELAB table
        myController = myController_Repository.GetCoefficients(oc.SerieAlias, "ELAB", seriesPresentationForPressure, myBasic_Unit_C.Torque_min, seghalbtyp)


        'prepare for oc change, get current Max/Min Vmin Vmax V1 V2 V3 and constant volume and try to adjust if possible

        If GetActionParameters(Me).Single.Equals("Unit_changed") Then
            ' On a unit change the stored values are rescaled once. Lower values round up, upper
            ' values round down so a converted pair cannot cross, and middle values round to
            ' nearest. Example for l/s: Vmin 100 m3/h becomes Ceiling(27.78)=28 and Vmax 1000
            ' becomes Floor(277.78)=277. For any other unit the factor is 1 and the values are
            ' only rounded.
            If oc.GetPart("08").GetOption("11").CurrentSignature.SignaturKey.Equals("l_s") Then 'if the unit is "l_s"
                unitConversionFactorTable_V = 1 / 3.6
            End If

            Vmin = Math.Ceiling(Vmin * unitConversionFactorTable_V) '2019.01.23 change to Math.Ceiling()
            Vmax = Math.Floor(Vmax * unitConversionFactorTable_V)
            vconst = Math.Round(vconst * unitConversionFactorTable_V) '20190116: round aufgrund von Red-/Inc-Op sind linke auf Vconst gesetzt 

            vconstStandMod = Math.Ceiling(vconstStandMod * unitConversionFactorTable_V)
            vconstReducedOperation = Math.Floor(vconstReducedOperation * unitConversionFactorTable_V)
            vconstIncreasedOperation = Math.Floor(vconstIncreasedOperation * unitConversionFactorTable_V)


            V1 = Math.Ceiling(V1 * unitConversionFactorTable_V)  '2019.01.23 change to Math.Ceiling()
            V2 = Math.Round(V2 * unitConversionFactorTable_V)
            V3 = Math.Floor(V3 * unitConversionFactorTable_V)


            ' Options missing in this series are skipped, so only the options that exist receive
            ' converted values.
            If Not currentV_min Is Nothing Then
                currentV_min.SetCurrentSignatureValue(Vmin)
            End If
            If Not currentV_max Is Nothing Then
                currentV_max.SetCurrentSignatureValue(Vmax)
            End If
            If Not currentVConst Is Nothing Then
                currentVConst.SetCurrentSignatureValue(vconst)
            End If
            If Not currentV_1 Is Nothing Then
                currentV_1.SetCurrentSignatureValue(V1)
            End If
            If Not currentV_2 Is Nothing Then
                currentV_2.SetCurrentSignatureValue(V2)
            End If
            If Not currentV_3 Is Nothing Then
                currentV_3.SetCurrentSignatureValue(V3)
            End If

            If Not currentVConst_StandardModeOption Is Nothing Then
                currentVConst_StandardModeOption.SetCurrentSignatureValue(vconstStandMod, True)
            End If
            If Not currentVConst_ReducedOperationOption Is Nothing Then
                currentVConst_ReducedOperationOption.SetCurrentSignatureValue(vconstReducedOperation, True)
            End If
            If Not currentVConst_IncreasedOperationOption Is Nothing Then
                currentVConst_IncreasedOperationOption.SetCurrentSignatureValue(vconstIncreasedOperation, True)
            End If

        End If

        ' Ranges are computed only for these series aliases and only when a controller row was
        ' found. Otherwise the bound fields keep the values of a previous run of this instance, or
        ' 0 on a fresh one.
        If ({"TVLK", "TVR", "TVRK", "TVJ", "TVT", "TVA", "TVZ", "TA-Silenzio", "TZ-Silenzio", "VMLK", "VMR", "VMRK", "VME"}.Contains(oc.SerieAlias)) Then
            If Not myController Is Nothing Then
                calculateRanges(oc, myController, unitConversionFactorTable_V)
            End If

        End If

        ' Only in volume-flow usage are the bounds rounded and published to part 601. Options
        ' 01-04 receive Vmin_min, Vmax_max, Vmin_max and Vmax_min in that order.
        If action = "V" Then 'TVJ, TVT, VME bis Typkonsolidierung

            'Round lower min to upper value and upper max to lower value after calculation of min and max border.
            'to avoid min>max when value get from external controller / sap / order code
            'because of the rounding, two ranges can be overlap, 
            'So make sure that rang(min) < rang(max) in the validations

            Vmin_min = Math.Round(Vmin_min)
            Vmin_max = Math.Round(Vmin_max)
            Vmax_min = Math.Round(Vmax_min)
            Vmax_max = Math.Round(Vmax_max)

            ' set Vmin_min, Vmax_max, Vmin_max, Vmax_min to the options of part 601
            oc.GetPart("601").GetOption("01").SetCurrentSignatureValue(Vmin_min)
            oc.GetPart("601").GetOption("02").SetCurrentSignatureValue(Vmax_max)
            oc.GetPart("601").GetOption("03").SetCurrentSignatureValue(Vmin_max)
            oc.GetPart("601").GetOption("04").SetCurrentSignatureValue(Vmax_min)

        End If

        ' From here on, action is the single action parameter and selects which options get new
        ' ranges.
        action = GetActionParameters(Me).Single

        Select Case action

            Case "Vmin_changed" 'all Seriees 

                ' A changed minimum narrows the maximum: its range starts at the larger of Vmin
                ' and Vmax_min. Example: Vmin 150, Vmax_min 100 and Vmax_max 800 give a Vmax range
                ' of 150..800.
                currentV_max.SetRange(New Model.OC.Range(Math.Max(Vmin, Vmax_min), Vmax_max))

            Case "Vmax_changed" 'all series

                ' Mirror case: the upper bound of the minimum becomes the smaller of Vmax and
                ' Vmin_max.
                currentV_min.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Vmax, Vmin_max)))

            Case "V1_changed" 'LVC, TVC

                ' With two points V2 must stay above V1; with three points it must also stay below
                ' V3. Both checks run, so a presentation containing both tokens ends with the 3P
                ' range.
                If controlComponent.Contains("2P") Then
                    currentV_2.SetRange(New Model.OC.Range(Math.Max((V1), Vmax_min), Vmax_max))
                End If
                If controlComponent.Contains("3P") Then
                    currentV_2.SetRange(New Model.OC.Range(Math.Max((V1), Vmax_min), Math.Min((V3), Vmax_max)))
                End If

            Case "V2_changed" 'LVC, TVC

                ' V2 bounds V1 from above and V3 from below. The fume cupboard settings are then
                ' evaluated again.
                currentV_1.SetRange(New Model.OC.Range(Vmin_min, Math.Min((V2), Vmin_max)))

                currentV_3.SetRange(New Model.OC.Range(Math.Max((V2), Vmax_min), (Vmax_max))) 'changed: new, as a bug fix

                oc = AdjustFumeCupboardMinMax(oc, OCChangeInfo, currentV_min, currentV_max, currentV_1, currentV_2, currentV_3, currentVConst)


            Case "V3_changed"

                ' V3 caps V2 from above, and V1 still limits it from below.
                currentV_2.SetRange(New Model.OC.Range(Math.Max((V1), Vmax_min), Math.Min((V3), Vmax_max)))

        End Select

        If action = "V_StandardMode_changed" Then            'LVC, TVC

            ' Each operating-mode constant flow may lie anywhere from Vmin_min to Vmax_max.
            currentVConst_StandardModeOption.SetRange(New Model.OC.Range(Vmin_min, Vmax_max, 1, True))

        End If

        If action = "V_ReducedOperation_changed" Then          'LVC, TVC

            currentVConst_ReducedOperationOption.SetRange(New Model.OC.Range(Vmin_min, Vmax_max, 1, True))

        End If

        If action = "V_IncreasedOperation_changed" Then            'LVC, TVC

            currentVConst_IncreasedOperationOption.SetRange(New Model.OC.Range(Vmin_min, Vmax_max, 1, True))

        End If

        If action = "individual_controller_changed" Then    'all series


            ' The local now points at the minimum-flow option. If the lower end of its range is
            ' under Vmin_min, the checks below raise both the range and the value of V_min.
            currentV_1 = currentV_min

            If currentV_1.Range.Min < Vmin_min Then

                currentV_1.SetRange(New Model.OC.Range(Vmin_min, Vmin_max))

                currentV_1.SetCurrentSignatureValue(Vmin_min, True)

            End If


            currentV_1 = currentV_min

        End If

        If action = "fume_cupboard_changed" Then   'NOT for VME,TVJ,TVT, FH only up to CM=MK

            ' Chosen by the signature key of option 12/05, while AdjustFumeCupboardMinMax later
            ' switches on the presentation of the same option.
            Select Case oc.GetPart("12").GetOption("05").CurrentSignature.SignaturKey

                Case "FH-VD", "FH-DS", "FH-DV"

                    ' For the single-range fume cupboard modes both bands are set, and the values
                    ' are reset to the outer bounds Vmin_min and Vmax_max.
                    currentV_min.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Vmax, Vmin_max)))

                    currentV_max.SetRange(New Model.OC.Range(Math.Max(Vmin, Vmax_min), Vmax_max))

                    currentV_min.SetCurrentSignatureValue(Vmin_min, True)

                    currentV_max.SetCurrentSignatureValue(Vmax_max, True)

                Case "FH-2P"

                    SetV1V2Ranges(currentV_1, currentV_2, oc, OCChangeInfo)

                    oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "FH-2P")

                Case "FH-3P"

                    SetV1V2V3Ranges(currentV_1, currentV_2, currentV_3, oc, OCChangeInfo)

                    oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "FH-3P")

            End Select

            ' After these reassignments, the V2 and V3 arguments of the next call refer to the
            ' minimum and maximum flow options.
            currentV_2 = currentV_min

            currentV_3 = currentV_max

            oc = AdjustFumeCupboardMinMax(oc, OCChangeInfo, currentV_min, currentV_max, currentV_1, currentV_2, currentV_3, currentVConst)

        End If

        ' These changes can move the technical limits. They reset the minimum and maximum to their
        ' full bands and then re-fit every dependent value.
        If action = "External_flow_rate_specification_changed" _
        Or action = "Unit_changed" _
        Or action = "device_function_changed" _
        Or action = "size_changed" _
        Or action = "sign_changed" _
        Or action = "additional_functions_changed" Then

            ' When part 08 is not relevant, Vmin=1 and Vmax=Integer.MaxValue make the Max/Min
            ' below collapse to the technical bounds. For example, Math.Max(1, Vmax_min) is
            ' Vmax_min.
            If oc.GetPart("08").AccessState = AccessState.NotRelevant Then
                Vmin = 1
                Vmax = Integer.MaxValue
            End If

            ' minimum and maximum volume flow vmin and vmax
            ' maximum ranges are defined in technical limit range of volume flow
            ' minimum values vmin and vmax (except at conditions, see above) are adjusted to the maximum ranges

            currentV_max.SetRange(New Model.OC.Range(Math.Max(Vmin, Vmax_min), Vmax_max))
            currentV_min.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Vmax, Vmin_max)))

            ' Previous minimum and maximum entries are replaced by the outer bounds, not kept.
            currentV_min.SetCurrentSignatureValue(Vmin_min, True)
            currentV_max.SetCurrentSignatureValue(Vmax_max, True)


            ' V3 is reset only when the top of its current range exceeds the new Vmax_max; its
            ' value then becomes Vmax_max.
            If currentV_3.Range.Max > Vmax_max Then

                currentV_3.SetRange(New Model.OC.Range(Vmax_min, Vmax_max))

                currentV_3.SetCurrentSignatureValue(Vmax_max, True)

            End If

            ' fume cupboard (option 07 in Volumeflowcontrollers) min. and max ranges are defined in technical limit range of volume flow


            If vconst < Vmin_min Then

                ' The constant flow is clamped into Vmin_min..Vmax_max, and the local copy is
                ' updated as well for any later use.
                vconst = Vmin_min

                currentVConst.SetCurrentSignatureValue(Vmin_min, True) 'changed: true instead of false, as a bug fix

            End If


            If vconst > Vmax_max Then

                vconst = Vmax_max

                currentVConst.SetCurrentSignatureValue(Vmax_max, True)

            End If


            ' Branches on the key of option 12/00. IC branches again on its function in option
            ' 12/04, FH goes through the fume cupboard helper, and RC through the operating-mode
            ' constants.
            Select Case oc.GetPart("12").GetOption("00").CurrentSignature.SignaturKey

                Case "IC"

                    Select Case oc.GetPart("12").GetOption("04").CurrentPresentation

                        'Anpassungen für Kontroller ohne konstanter Volumenstrom
                        Case "E0", "E2"

                            ' E0 and E2 only use a minimum/maximum pair, so both share the E0
                            ' adjustment.
                            SetVminVmax(currentV_min, currentV_max)
                            oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "E0") '//"E0" -> intentionally set as default from VFC_Auswahl

                        Case "2P"
                            ' Two-point control: set point ranges first, then values outside them
                            ' are moved.
                            SetV1V2Ranges(currentV_1, currentV_2, oc, OCChangeInfo)

                            oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "2P")

                        Case "3P"

                            SetV1V2V3Ranges(currentV_1, currentV_2, currentV_3, oc, OCChangeInfo)

                            oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "3P")


                        Case "F"


                            ' A constant-flow controller takes its value from the minimum-flow
                            ' band Vmin_min..Vmin_max.
                            currentVConst.SetRange(New Model.OC.Range(Vmin_min, Vmin_max))

                            oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "F")

                        Case Else

                            ' Any other IC function keeps only the minimum option active and marks
                            ' the others not relevant.
                            currentV_min.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(Vmax, Vmax_min), Vmin_max)))

                            currentV_max.SetRange(New Model.OC.Range(Math.Max(Math.Min(Vmin, Vmin_max), Vmax_min), Vmax_max))

                            If oc.GetPart("08").GetOption("09") IsNot Nothing Then oc.GetPart("08").GetOption("09").SetRange(New Model.OC.Range(Vmin_min, Vmin_max))

                            currentV_max.SetState(AccessState.NotRelevant)

                            currentV_1.SetState(AccessState.NotRelevant)

                            currentV_2.SetState(AccessState.NotRelevant)

                            currentV_3.SetState(AccessState.NotRelevant)

                    End Select

                Case "FH"

                    oc = AdjustFumeCupboardMinMax(oc, OCChangeInfo, currentV_min, currentV_max, currentV_1, currentV_2, currentV_3, currentVConst)

                Case "RC" 'VMLK,VMR,VMRK,VME

                    ' RC constants are limited to the minimum-flow band. Each one outside it is
                    ' moved to the nearest bound and recorded for the message.
                    currentVConst_StandardModeOption.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, True))

                    currentVConst_ReducedOperationOption.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, True))

                    currentVConst_IncreasedOperationOption.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, True))

                    ' Example: band 50..300 and a standard value of 20 give 50, and the title of
                    ' option 31 is added to the message.
                    If vconstStandMod < currentVConst_StandardModeOption.Range.Min Then

                        currentVConst_StandardModeOption.SetCurrentSignatureValue(currentVConst_StandardModeOption.Range.Min) 'false removed

                        makeMessage(oc, OCChangeInfo, "08", "31")

                        vconstStandMod = currentVConst_StandardModeOption.Range.Min

                    End If

                    If vconstStandMod > currentVConst_StandardModeOption.Range.Max Then

                        currentVConst_StandardModeOption.SetCurrentSignatureValue(currentVConst_StandardModeOption.Range.Max) 'false removed

                        makeMessage(oc, OCChangeInfo, "08", "31")

                        vconstStandMod = currentVConst_StandardModeOption.Range.Max

                    End If


                    If vconstReducedOperation < currentVConst_ReducedOperationOption.Range.Min Then

                        currentVConst_ReducedOperationOption.SetCurrentSignatureValue(currentVConst_ReducedOperationOption.Range.Min)

                        makeMessage(oc, OCChangeInfo, "08", "32")

                        vconstReducedOperation = currentVConst_ReducedOperationOption.Range.Min

                    End If

                    If vconstReducedOperation > currentVConst_ReducedOperationOption.Range.Max Then

                        currentVConst_ReducedOperationOption.SetCurrentSignatureValue(currentVConst_ReducedOperationOption.Range.Max)

                        makeMessage(oc, OCChangeInfo, "08", "32")

                        vconstReducedOperation = currentVConst_ReducedOperationOption.Range.Max

                    End If


                    If vconstIncreasedOperation < currentVConst_IncreasedOperationOption.Range.Min Then

                        currentVConst_IncreasedOperationOption.SetCurrentSignatureValue(currentVConst_IncreasedOperationOption.Range.Min)

                        makeMessage(oc, OCChangeInfo, "08", "33")

                        vconstIncreasedOperation = currentVConst_IncreasedOperationOption.Range.Min

                    End If

                    If vconstIncreasedOperation > currentVConst_IncreasedOperationOption.Range.Max Then

                        currentVConst_IncreasedOperationOption.SetCurrentSignatureValue(currentVConst_IncreasedOperationOption.Range.Max)

                        makeMessage(oc, OCChangeInfo, "08", "33")

                        vconstIncreasedOperation = currentVConst_IncreasedOperationOption.Range.Max

                    End If

            End Select

        End If

        ' A change info text is produced only when at least one helper recorded an adjusted
        ' option.
        If Not myMessage.Equals(String.Empty) Then makeOCChangeinfo(oc, OCChangeInfo)

        ' The change info object passed in is returned, whether or not it was modified.
        Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}

    End Function

    ''' <summary>
    ''' Re-fits the flows for the fume cupboard control given by the presentation of option 12/05.
    ''' VD, DS and DV set the min/max pair, 2P and 3P the set point ranges, and F the constant flow;
    ''' any other presentation leaves the order code unchanged. FH-3P is adjusted with the "3P" key,
    ''' which the dispatcher treats like "FH-3P".
    ''' </summary>
    Private Function AdjustFumeCupboardMinMax(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, currentV_min As IOrderCodeOption, currentV_max As IOrderCodeOption, currentV_1 As IOrderCodeOption, currentV_2 As IOrderCodeOption, currentV_3 As IOrderCodeOption, currentVconst As IOrderCodeOption) As IOrderCode

        Dim fumeCupboardControl As String = oc.GetPart("12").GetOption("05").CurrentPresentation

        Select Case fumeCupboardControl

            Case "FH-VD", "FH-DS", "FH-DV"

                SetVminVmax(currentV_min, currentV_max)

                oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, fumeCupboardControl)


            Case "FH-2P"

                SetV1V2Ranges(currentV_1, currentV_2, oc, OCChangeInfo)

                oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "FH-2P")

            Case "FH-3P"

                SetV1V2V3Ranges(currentV_1, currentV_2, currentV_3, oc, OCChangeInfo)

                oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "3P")

            Case "FH-F"

                currentVconst.SetRange(New Model.OC.Range(Vmin_min, Vmin_max))

                oc = AdjustVolumeFlowsToRanges(oc, OCChangeInfo, "FH-F")

        End Select

        Return oc

    End Function

    ''' <summary>
    ''' Builds the three set point ranges from validated local copies of V1-V3. The locals only
    ''' shape the ranges and are not written back. When one was out of bounds,
    ''' AdjustVolumeFlowsToRanges3P moves the stored values into the new ranges.
    ''' </summary>
    Private Sub SetV1V2V3Ranges(currentV_1 As IOrderCodeOption, currentV_2 As IOrderCodeOption, currentV_3 As IOrderCodeOption, oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo)

        Dim v_Specification1 As Double = V1

        Dim v_Specification2 As Double = V2

        Dim v_Specification3 As Double = V3

        Dim valueChanged As Boolean = False

        If v_Specification1 < Vmin_min Then v_Specification1 = Vmin_min : valueChanged = True
        ' A V1 above its band is reset to Vmin_min, not to Vmin_max.
        If v_Specification1 > Vmin_max Then v_Specification1 = Vmin_min : valueChanged = True 'set vmin.min
        ' An invalid V2 falls to the rounded-up midpoint of the whole band: Vmin_min 50 and
        ' Vmax_max 501 give Ceiling(275.5)=276.
        If v_Specification2 < v_Specification1 OrElse v_Specification2 > Vmax_max Then v_Specification2 = Math.Ceiling((Vmin_min + Vmax_max) / 2) : valueChanged = True
        ' V3 must be neither below V2 nor above Vmax_max; otherwise it becomes Vmax_max.
        If v_Specification3 < v_Specification2 OrElse v_Specification3 > Vmax_max Then v_Specification3 = Vmax_max : valueChanged = True

        ' The ranges chain the points: V1 runs up to V2, V2 lies between V1 and V3, and V3 starts
        ' at V2, each inside its own band. Example: V1 80, V2 200, V3 600 with bands 50..300 and
        ' 100..800 give 50..200, 100..600 and 200..800.
        currentV_1.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(v_Specification2, Vmax_min), Vmin_max)))

        currentV_2.SetRange(New Model.OC.Range(Math.Max(v_Specification1, Vmax_min), Math.Min(v_Specification3, Vmax_max)))

        currentV_3.SetRange(New Model.OC.Range(Math.Max(Math.Min(v_Specification2, Vmin_max), Vmax_min), Vmax_max))

        If valueChanged Then AdjustVolumeFlowsToRanges3P(oc, OCChangeInfo)

    End Sub

    ''' <summary>
    ''' Two-point version of the same checks: V1 runs up to V2, and V2 from V1 upward.
    ''' </summary>
    Private Sub SetV1V2Ranges(currentV_1 As IOrderCodeOption, currentV_2 As IOrderCodeOption, oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo)

        Dim v_Specification1 As Double = V1

        Dim v_Specification2 As Double = V2

        Dim valueChanged As Boolean = False

        'check range                

        If v_Specification1 < Vmin_min Then v_Specification1 = Vmin_min : valueChanged = True
        If v_Specification1 > Vmin_max Then v_Specification1 = Vmin_min : valueChanged = True 'set vmin.min
        If v_Specification2 < v_Specification1 OrElse v_Specification2 > Vmax_max Then v_Specification2 = Math.Ceiling((Vmin_min + Vmax_max) / 2) : valueChanged = True

        currentV_1.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(v_Specification2, Vmax_min), Vmin_max)))

        ' V1 lower-bounds V2, but is first capped at Vmin_max and never below Vmax_min. Example:
        ' V1 80, Vmin_max 300 and Vmax_min 100 give a lower bound of 100.
        currentV_2.SetRange(New Model.OC.Range(Math.Max(Math.Min(v_Specification1, Vmin_max), Vmax_min), Vmax_max))

        If valueChanged Then AdjustVolumeFlowsToRanges2P(oc, OCChangeInfo)

    End Sub

    ''' <summary>
    ''' Cross-links the pair so neither value may pass the other, while both limits stay inside the
    ''' technical bands. Example: Vmin_min 50, Vmin_max 300, Vmax_min 100 and Vmax 80 give a V_min
    ''' range of 50..100.
    ''' </summary>
    Private Sub SetVminVmax(currentV_min As IOrderCodeOption, currentV_max As IOrderCodeOption)

        currentV_min.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(Vmax, Vmax_min), Vmin_max)))

        currentV_max.SetRange(New Model.OC.Range(Math.Max(Math.Min(Vmin, Vmin_max), Vmax_min), Vmax_max))

    End Sub

    ''' <summary>
    ''' Moves values outside their option ranges onto a bound, records each move through makeMessage
    ''' and keeps the working fields in step, so the ranges must already be set. The key chooses the
    ''' options: min/max pair, two or three set points, or constant flow. An unlisted key reaches
    ''' Debugger.Break and changes nothing.
    ''' </summary>
    Private Function AdjustVolumeFlowsToRanges(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, externalFlowRateSpecification As String) As IOrderCode

        Select Case externalFlowRateSpecification

            Case "E0", "FH-VD", "FH-DS", "FH-DV" 'the text is defined in VFC_Auswahl

                ' >> adjust column V_min/V_max to min and max range from technical limit range of volume  

                Dim currentV_min As IOrderCodeOption = oc.GetPart("08").GetOption("01")

                ' Example: a range of 50..300 and Vmin 30 set option 01 and the field Vmin to 50.
                If Vmin < currentV_min.Range.Min Then

                    currentV_min.SetCurrentSignatureValue(currentV_min.Range.Min) 'false removed

                    makeMessage(oc, OCChangeInfo, "08", "01")

                    Vmin = currentV_min.Range.Min

                End If

                If Vmin > currentV_min.Range.Max Then

                    currentV_min.SetCurrentSignatureValue(currentV_min.Range.Max) 'false removed

                    makeMessage(oc, OCChangeInfo, "08", "01")

                    Vmin = currentV_min.Range.Max

                End If

                Dim currentV_max As IOrderCodeOption = oc.GetPart("08").GetOption("02")

                If Vmax < currentV_max.Range.Min Then

                    currentV_max.SetCurrentSignatureValue(currentV_max.Range.Min)

                    makeMessage(oc, OCChangeInfo, "08", "02")

                    Vmax = currentV_max.Range.Min

                End If

                If Vmax > currentV_max.Range.Max Then

                    currentV_max.SetCurrentSignatureValue(currentV_max.Range.Max)

                    makeMessage(oc, OCChangeInfo, "08", "02")

                    Vmax = currentV_max.Range.Max

                End If


            Case "2P", "FH-2P"

                oc = AdjustVolumeFlowsToRanges2P(oc, OCChangeInfo)

            Case "3P", "FH-3P"


                oc = AdjustVolumeFlowsToRanges3P(oc, OCChangeInfo)


            Case "F", "FH-F"

                Dim currentVConst As IOrderCodeOption = oc.GetPart("08").GetOption("09")

                ' Reads the current presentation of the option directly instead of a field, and
                ' only a local copy is updated.
                Dim vConstValue As Double = Convert.ToDouble(If(String.IsNullOrEmpty(currentVConst.CurrentPresentation), "0", currentVConst.CurrentPresentation))

                If vConstValue < currentVConst.Range.Min Then

                    currentVConst.SetCurrentSignatureValue(currentVConst.Range.Min) 'false removed

                    makeMessage(oc, OCChangeInfo, "08", "09")

                    vConstValue = currentVConst.Range.Min

                End If


                If vConstValue > currentVConst.Range.Max Then

                    currentVConst.SetCurrentSignatureValue(currentVConst.Range.Max) 'false removed

                    makeMessage(oc, OCChangeInfo, "08", "09")

                    vConstValue = currentVConst.Range.Max


                End If

            Case Else

                Debugger.Break()

        End Select

        Return oc

    End Function

    ''' <summary>
    ''' A V1 outside its range is reset to the lower end of the range, not the nearest end. V2 is
    ''' moved if it leaves its range or sits below the upper bound of V1. In that case option 20
    ''' takes the upper bound of V1, while the field V2 is set to the lower bound of V2.
    ''' </summary>
    Private Function AdjustVolumeFlowsToRanges2P(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As IOrderCode

        Dim currentV_1 As IOrderCodeOption = oc.GetPart("08").GetOption("19")

        Dim currentV_2 As IOrderCodeOption = oc.GetPart("08").GetOption("20")

        If V1 < currentV_1.Range.Min OrElse V1 > currentV_1.Range.Max Then

            currentV_1.SetCurrentSignatureValue(currentV_1.Range.Min) 'false removed

            makeMessage(oc, OCChangeInfo, "08", "19")

            V1 = currentV_1.Range.Min


        End If

        ' Example: V1 range 50..200, V2 range 100..600 and V2 at 150, which is below 200, so
        ' option 20 becomes 200.
        If V2 < currentV_2.Range.Min OrElse V2 > currentV_2.Range.Max OrElse V2 < currentV_1.Range.Max Then

            'Kontrolle auf gegenseitige Abhängigkeit Vmax1Pvmax3Pmin, FH - 2 - Punkt - Regelung (Vmax, V1) / (V1, V3)
            currentV_2.SetCurrentSignatureValue(currentV_1.Range.Max) ' false removed
            makeMessage(oc, OCChangeInfo, "08", "20")
            V2 = currentV_2.Range.Min
        End If

        Return oc

    End Function

    ''' <summary>
    ''' Settles V1 and V2 first through the two-point method, then applies the same rule to V3
    ''' against the range of V2.
    ''' </summary>
    Private Function AdjustVolumeFlowsToRanges3P(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As IOrderCode

        Dim currentV_2 As IOrderCodeOption = oc.GetPart("08").GetOption("20") 'v2 here used as v_max 

        Dim currentV_3 As IOrderCodeOption = oc.GetPart("08").GetOption("21")

        AdjustVolumeFlowsToRanges2P(oc, OCChangeInfo)

        If V3 < currentV_3.Range.Min OrElse V3 > currentV_3.Range.Max OrElse V3 < currentV_2.Range.Max Then

            'Kontrolle auf gegenseitige Abhängigkeit Vmax1Pvmax3Pmin, FH - 2 - Punkt - Regelung (Vmax, V1) / (V1, V3)
            currentV_3.SetCurrentSignatureValue(currentV_2.Range.Max) ' false removed
            makeMessage(oc, OCChangeInfo, "08", "21")
            V3 = currentV_3.Range.Min
        End If

        Return oc

    End Function

    ''' <summary>
    ''' Reloads the unit coefficients and returns "P" when part 12 option 01 has the key "PC",
    ''' otherwise "V". For the three Lab-2014 series the lookup uses signature values of type and
    ''' body form, and a failure is swallowed, which leaves the coefficients from the first lookup
    ''' in Execute. Other series look up by type presentation with an empty body form.
    ''' </summary>
    Private Function EvaluateUsage(oc As IOrderCode) As String

        Dim usage As String = Nothing

        Dim typeHydraulic = oc.GetPart("02").GetOption("03")?.CurrentSignature.Presentation

        If ({"TVJ-Lab-2014", "TVT-Lab-2014", "VME-Lab-2014"}.Contains(oc.Serie)) Then '18.02.2014: Typ 1 muss als TVJ angewählt werden

            Dim type As String = oc.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)()

            Dim bodyForm As String = oc.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of String)()

            Try

                myBasic_Unit_C = myBasic_Unit_C_Repository.GetCoefficients(oc.SerieAlias, type, bodyForm, If(typeHydraulic IsNot Nothing, typeHydraulic, ""))

            Catch ex As Exception

            End Try

        Else

            Dim typeVFC As String = oc.GetPart("02").GetOption("01").CurrentSignature.Presentation

            myBasic_Unit_C = myBasic_Unit_C_Repository.GetCoefficients(oc.SerieAlias, typeVFC, "", If(typeHydraulic IsNot Nothing, typeHydraulic, ""))

        End If

        usage = "V"

        ' A missing part 12 gives "none", which leads to "V".
        Dim useExtFlowRate = If(oc.GetPart("12") Is Nothing, "none", oc.GetPart("12").GetOption("01").CurrentSignature.SignaturKey)

        If useExtFlowRate.Equals("PC") Then

            usage = "P"

        Else

            usage = "V"

        End If

        Return usage

    End Function

    ''' <summary>
    ''' Appends the translated title of the adjusted option only once, preceded by two spaces, and
    ''' remembers its part and option keys.
    ''' </summary>
    Private Sub makeMessage(ByRef oc As IOrderCode, OCChangeInfoIn As OrdercodeChangeInfo, ocPart As String, ocOption As String)

        Dim msgAdd As String = Translate(oc.GetPart(ocPart).GetOption(ocOption).Title)

        If Not myMessage.Contains(msgAdd) Then myMessage = myMessage & "  " & msgAdd

        myMessagePart = ocPart

        myMessageOption = ocOption

    End Sub

    ''' <summary>
    ''' Resolves the translation service from the locator on every call.
    ''' </summary>
    Private Function Translate(_s As String) As String

        Dim tS As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Return tS.Translate(_s)

    End Function

    ''' <summary>
    ''' Fills the change info with the collected titles and with the signature, view and title of
    ''' the last recorded option only. It changes the passed object and also returns it.
    ''' </summary>
    Private Function makeOCChangeinfo(ByRef oc As IOrderCode, OCChangeInfoIn As OrdercodeChangeInfo) As OrdercodeChangeInfo

        OCChangeInfoIn.InfoText = Translate("Values Changed") & ":" & myMessage

        OCChangeInfoIn.NewValue = oc.GetPart(myMessagePart).GetOption(myMessageOption).CurrentSignature

        OCChangeInfoIn.ChangedSegmentViews.Add(oc.GetPart(myMessagePart).GetOption(myMessageOption))

        OCChangeInfoIn.RuleSignatureNew = oc.GetPart(myMessagePart).GetOption(myMessageOption).CurrentSignature

        OCChangeInfoIn.RuleOptTitle = oc.GetPart(myMessagePart).GetOption(myMessageOption).Title


        Return OCChangeInfoIn

    End Function


    ''' <summary>
    ''' Derives the flow bounds from the unit coefficients and the controller row, leaving the
    ''' results in the fields. For volume-referenced controllers each bound is a fraction of maxVd
    ''' but never below minVd. Pressure-referenced controllers fill the pressure fields instead.
    ''' </summary>
    Private Sub calculateRanges(ByRef oc As IOrderCode,
                                ByRef myControllerIn As Volumeflowcontrollers_ControllerLegacy,
                                unitConversionFactorTable_V As Double)

        Dim Vnenn_l_s As Double
        Dim Vnenn_m3_h As Double

        'Vnenn-1.9 ist ungültig!

        If Not oc.SerieAlias.Equals("LVC") AndAlso Not oc.SerieAlias.Equals("TVE") Then

            ' Nominal flow factor in l/s, times 3.6 for m3/h. LVC and TVE skip this and use their
            ' stored flows below.
            Vnenn_l_s = myBasic_Unit_C.CWert_l_s 'geändert 18.06.2010
            Vnenn_m3_h = Vnenn_l_s * 3.6

        End If

        Dim Valmin As Double = myBasic_Unit_C.Dpwmin

        Dim Valmax As Double = myBasic_Unit_C.DPwmax


        Dim factor1min As Double


        Try

            ' Takes the first run of digits only, so "20 Pa" gives 20. A failed parse leaves
            ' factor1min at 0.
            Dim s = Regex.Match(myControllerIn.TransmitterNutzung_Minimalwert, "\d+").ToString()

            factor1min = CDbl(s)

        Catch ex As Exception

        End Try

        ' Same extraction for the maximum, but without a Try, so a text without digits throws out
        ' of Execute.
        Dim factorTs As String = Regex.Match(myControllerIn.TransmitterNutzung_Maximalwert, "\d+").ToString()

        Dim factorVd As Double = CDbl(factorTs)


        Dim VminV1, VminV2, VmaxV1, VmaxV2 As Double

        ' Einstellbereich holds the fractions for the minimum flow and Einstellbereich1 those for
        ' the maximum flow. For example, "20..80%" gives 0.2 and 0.8.
        VminV1 = makeRangeFactorFromText(myControllerIn.Einstellbereich, 1)

        VminV2 = makeRangeFactorFromText(myControllerIn.Einstellbereich, 2)

        VmaxV1 = makeRangeFactorFromText(myControllerIn.Einstellbereich1, 1)

        VmaxV2 = makeRangeFactorFromText(myControllerIn.Einstellbereich1, 2)

        Dim PvLevel As Integer

        Dim m_FactorVd, minVd, maxVd As Double

        ' LVC and TVE take the technical minimum and the nominal flow directly from the
        ' coefficients.
        If oc.SerieAlias.Equals("LVC") Or oc.SerieAlias.Equals("TVE") Then

            PvLevel = oc.GetPart("02").GetOption("01").CurrentPresentation

            minVd = myBasic_Unit_C.Vtechmin

            maxVd = myBasic_Unit_C.vnom

        Else

            m_FactorVd = Math.Max(Valmin, factor1min)

            ' Flow scales with the square root of pressure. With factor 10, master-slave factor 1
            ' and nominal 36 m3/h, minVd = Ceiling(Sqrt(10)*36) = Ceiling(113.8) = 114. The upper
            ' value uses the smaller of Valmax and factorVd and rounds down.
            minVd = Math.Ceiling(Math.Sqrt(m_FactorVd * myBasic_Unit_C.FactorMaster_slave) * Vnenn_m3_h)

            m_FactorVd = Math.Min(Valmax, factorVd)

            maxVd = Math.Floor(Math.Sqrt(m_FactorVd * myBasic_Unit_C.FactorMaster_slave) * Vnenn_m3_h)

        End If


        Select Case myControllerIn.Bezug

            Case "Vnenn", "Vmax"

                ' Each bound is converted to the display unit and rounded inward. Example: minVd
                ' 114, maxVd 763, VminV1 0.2 and factor 1 give Vmin_min = Ceiling(Max(114, 152.6))
                ' = 153.
                Vmin_min = Math.Ceiling(Math.Max(minVd * unitConversionFactorTable_V, maxVd * VminV1 * unitConversionFactorTable_V))

                Vmin_max = Math.Floor(Math.Max(minVd * unitConversionFactorTable_V, maxVd * VminV2 * unitConversionFactorTable_V))

                Vmax_min = Math.Ceiling(Math.Max(minVd * unitConversionFactorTable_V, maxVd * VmaxV1 * unitConversionFactorTable_V))

                Vmax_max = Math.Floor(Math.Max(minVd * unitConversionFactorTable_V, maxVd * VmaxV2 * unitConversionFactorTable_V))


            Case "Pnenn"

                ' Pressure bounds are fractions of the maximum transmitter value, and the lower
                ' ones are at least factor1min. CInt rounds to the nearest integer, with halves to
                ' even.
                Pmin_min = CInt(Math.Max(factor1min, factorVd * VminV1))

                Pmin_max = CInt(factorVd * VminV2)

                Pmax_min = CInt(Math.Max(factor1min, factorVd * VmaxV1))

                Pmax_max = CInt(factorVd * VmaxV2)

            Case Else

                'precondition: signature values in DB allowing regex recognition

                If (myControllerIn.TransmitterNutzung_Maximalwert.Contains("+/-")) Then

                    ' For a symmetric "+/-" transmitter, sign options 16 and 17 choose the side.
                    ' On the negative side both values are negated and swapped so the range stays
                    ' ascending: 0 and 100 become -100..0. The texts are converted to numbers
                    ' implicitly.
                    If oc.GetPart("08").GetOption("16").CurrentSignature.GetValue(Of String)().Equals("negative") Then

                        Pmin_max = myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "") * -1

                        Pmin_min = myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "") * -1


                    Else

                        Pmin_min = myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "")

                        Pmin_max = myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "")

                    End If

                    If oc.GetPart("08").GetOption("17").CurrentSignature.GetValue(Of String)().Equals("negative") Then

                        Pmax_max = myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "") * -1

                        Pmax_min = myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "") * -1


                    Else

                        Pmax_min = myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "")

                        Pmax_max = myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "")

                    End If


                    ' When option 18 is changeable, its own sign choice overrides the Pmin band
                    ' set above.
                    If oc.GetPart("08").GetOption("18").AccessState = AccessState.RelevantChangeable Then

                        If Not oc.GetPart("08").GetOption("18") Is Nothing AndAlso oc.GetPart("08").GetOption("18").CurrentSignature.GetValue(Of String)().Equals("positive") Then

                            Pmin_min = myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "")

                            Pmin_max = myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "")

                        Else

                            Pmin_min = myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "") * -1

                            Pmin_max = myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "") * -1

                        End If

                    End If


                Else

                    ' Without "+/-", both pressure bands take the transmitter minimum and maximum
                    ' as they are.
                    Pmin_min = myControllerIn.TransmitterNutzung_Minimalwert

                    Pmin_max = myControllerIn.TransmitterNutzung_Maximalwert

                    Pmax_min = myControllerIn.TransmitterNutzung_Minimalwert

                    Pmax_max = myControllerIn.TransmitterNutzung_Maximalwert

                End If

        End Select


    End Sub


    ''' <summary>
    ''' Overload that sets both bounds of each band from one stored flow: Vtechmin for the minimum
    ''' and vnom for the maximum. Each is scaled, then rounded up for the lower end and down for the
    ''' upper end, so a whole scaled value gives a single-value band, e.g. vnom 300 gives 300..300.
    ''' </summary>
    Private Sub calculateRanges(ByRef oc As IOrderCode,
                           ByRef myBasic_Unit_C As Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy,
                           unitConversionFactorTable_V As Double)

        Vmin_min = Math.Ceiling(CDbl(myBasic_Unit_C.Vtechmin * unitConversionFactorTable_V))
        Vmin_max = Math.Floor(CDbl(myBasic_Unit_C.Vtechmin * unitConversionFactorTable_V))
        Vmax_min = Math.Ceiling(CDbl(myBasic_Unit_C.vnom * unitConversionFactorTable_V))
        Vmax_max = Math.Floor(CDbl(myBasic_Unit_C.vnom * unitConversionFactorTable_V))

    End Sub

    ''' <summary>
    ''' Turns a percent text into a fraction. With a dot, part 1 is the text before the first dot,
    ''' and part 2 runs from two characters after it up to, but not including, the last character:
    ''' "20..80%" gives 0.2 and 0.8. Without a dot, both parts are the text minus its last
    ''' character, so "50%" gives 0.5.
    ''' </summary>
    Private Function makeRangeFactorFromText(ByRef input As String, min_or_max As Integer) As Double

        Dim factor As Double = 1

        ' Texts of one character or less keep the factor 1. Every parsed result is clamped to
        ' 0..1.
        If input.Length > 1 Then

            If min_or_max = 1 Then

                If input.IndexOf(".") <> -1 Then

                    factor = CInt(input.Substring(0, input.IndexOf("."))) / 100 '1. rausschneiden
                Else
                    factor = CInt(input.Substring(0, input.Length - 1)) / 100 '1. rausschneiden
                End If

            Else

                If input.IndexOf(".") <> -1 Then

                    Dim start = input.IndexOf(".") + 2

                    factor = CInt(input.Substring(start, input.Length - start - 1)) / 100 '2. rausschneiden

                Else
                    factor = CInt(input.Substring(0, input.Length - 1)) / 100 '1. rausschneiden
                End If

            End If

            ' set factor <= 1 and >= 0
            factor = If(factor < 0, 0, factor)
            factor = If(factor > 1, 1, factor)

        End If

        Return factor
    End Function

End Class

End Namespace
