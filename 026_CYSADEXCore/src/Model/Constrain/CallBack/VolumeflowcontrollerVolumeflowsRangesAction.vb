' Computes the allowed ranges for the volume-flow and pressure options of an order code, clamps
' the current values into those ranges and reports which values moved. A second mode instead marks
' which control components fit the device. Execute passes its configured parameter to a fresh
' VolumeFlowRange, and ExecuteThreadSave runs Calculate on its own thread and waits for it.
' Calculate looks up coefficient rows by series alias, and calculateRanges fills the shared limit
' fields. Calculate then sets option ranges for the triggering event and calls the Adapt helpers,
' which clamp values and collect option titles through makeMessage. ParameterObject carries the
' inputs in and the result or exception back out.
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports System.Text.RegularExpressions
Imports System.Threading


Namespace Model.Constrain.CallBack

    ''' <summary>
    ''' Callback to set the volume ranges
    ''' </summary>
    Public Class VolumeflowcontrollerVolumeflowsRangesAction
        Inherits ActionBase

        Private myBasic_Unit_C_Repository As IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository = ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository)()
        Private myBasic_Unit_C As Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy
        Private myController_Repository As IVolumeflowcontrollers_ControllerRepository = ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_ControllerRepository)()
        Private myController As Volumeflowcontrollers_ControllerLegacy
        Private myController2 As Volumeflowcontrollers_ControllerLegacy
        Private myVFC_Series_Repository As IVFC_SeriesRepository = ServiceLocator.Current.GetInstance(Of IVFC_SeriesRepository)()
        Private myVFC_Series As VFC_SeriesLegacy

        Private myMessage As String
        Private myMessagePart As String
        Private myMessageOption As String

        Private Vmin_min As Double
        Private Vmin_max As Double
        Private Vmax_min As Double
        Private Vmax_max As Double

        Private Vmin_min_warm As Double
        Private Vmin_max_warm As Double
        Private Vmax_min_warm As Double
        Private Vmax_max_warm As Double

        Private Pmin_min As Double
        Private Pmin_max As Double
        Private Pmax_min As Double
        Private Pmax_max As Double

        Private myThread As Thread = Nothing
        Private ocInterface As IOrderCode = Nothing
        Private OCInterfaceChangeInfo As OrdercodeChangeInfo = Nothing
        ''' <summary>
        ''' Holds the list that Execute returns, which is the one ExecuteThreadSave hands back.
        ''' </summary>
        Private result As List(Of OrdercodeChangeInfo)

        <STAThread>
        Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
            result = New List(Of OrdercodeChangeInfo)

            ' Single throws unless the parameter sequence has exactly one element, so the action
            ' must be set up with one parameter. Whenever execution gets past this line, both
            ' variables hold the same string. Calculate compares the first against
            ' "control_component_check" and the second against the "..._changed" event names.
            Dim getActionParameterFirst = GetActionParameters(Me).First()
            Dim getActionParametersSingle = GetActionParameters(Me).Single()

            ' A new instance is made on every call, so its limit fields start at zero and its lock
            ' object is never shared between two Execute calls.
            Dim myValue As New VolumeFlowRange()

            result = myValue.ExecuteThreadSave(oc, OCChangeInfo, getActionParameterFirst, getActionParametersSingle)

            Return result
        End Function


        ''' <summary>
        ''' Does the actual work for Execute. Its fields are written by Calculate and by the
        ''' calculateRanges overloads and then read back, so one instance serves one calculation.
        ''' </summary>
        Public Class VolumeFlowRange

            ''' <summary>
            ''' Guards Calculate. Since each Execute builds its own VolumeFlowRange, the lock only
            ''' serialises calls made on this same instance.
            ''' </summary>
            Private ReadOnly lockObj As New Object
            Public _state As ConnectionState = ConnectionState.Closed
            Private communicationThread As Thread
            Private oc As CYSADEX.Core.Model.IOC.IOrderCode
            Private OCChangeInfo As OrdercodeChangeInfo
            Private result As List(Of OrdercodeChangeInfo)

            Public myActionBase As ActionBase
            Public Sub New()

            End Sub

            ''' <summary>
            ''' The calculation runs on its own thread, and Join blocks until it ends, so the caller
            ''' sees a synchronous call. The result comes back through the ParameterObject. An
            ''' exception raised in Calculate is thrown again here.
            ''' </summary>
            Public Function ExecuteThreadSave(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, getActionParameterFirst As String, getActionParametersSingle As String) As List(Of OrdercodeChangeInfo)
                Dim parameters As New ParameterObject()

                parameters = New ParameterObject()
                parameters.oc = oc
                parameters.OCChangeInfo = OCChangeInfo
                parameters.getActionParameterFirst = getActionParameterFirst
                parameters.getActionParametersSingle = getActionParametersSingle


                ' Calculate is a function taking Object, and Visual Basic relaxes it to the
                ' thread's parameterized start delegate, so its return value is discarded. The
                ' result travels back through the ParameterObject instead.
                Dim calculationThread As New Thread(AddressOf Calculate)
                calculationThread.Start(parameters)
                calculationThread.Join()
                ' Calculate catches everything and stores it, because an unhandled exception on a
                ' worker thread would end the process. The stored exception is wrapped here as the
                ' inner exception, so callers see InvalidOperationException.
                If parameters.calculationError IsNot Nothing Then
                    Throw New InvalidOperationException("Volume flow range calculation failed.", parameters.calculationError)
                End If

                ' Read only after Join has returned, when Calculate has finished writing the
                ' parameter object.
                Return parameters.result
            End Function


            Private myController As Volumeflowcontrollers_ControllerLegacy
            Private myController2 As Volumeflowcontrollers_ControllerLegacy
            ''' <summary>
            ''' Field initialisers run when the instance is constructed, on the calling thread, so
            ''' the three repositories are resolved from the service locator once per Execute call.
            ''' </summary>
            Private myVFC_Series_Repository As IVFC_SeriesRepository = ServiceLocator.Current.GetInstance(Of IVFC_SeriesRepository)()
            Private myVFC_Series As VFC_SeriesLegacy
            Private myBasic_Unit_C_Repository As IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository = ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository)()
            Private myBasic_Unit_C As Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy
            Private myController_Repository As IVolumeflowcontrollers_ControllerRepository = ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_ControllerRepository)()
            ''' <summary>
            ''' Built up by makeMessage from the titles of clamped options. The part and option keys
            ''' remember only the most recent clamp, and makeOCChangeinfo reads them.
            ''' </summary>
            Private myMessage As String
            Private myMessagePart As String
            Private myMessageOption As String

            ''' <summary>
            ''' Limits for the minimum and maximum volume setpoints. calculateRanges fills them,
            ''' Calculate may reshape them for TVM, and they become the bounds of the option ranges
            ''' and the values written to part "601".
            ''' </summary>
            Private Vmin_min As Double
            Private Vmin_max As Double
            Private Vmax_min As Double
            Private Vmax_max As Double

            ''' <summary>
            ''' Warm-range limits, filled only on the TVM path from the ordinary limits and the
            ''' current cold and warm values.
            ''' </summary>
            Private Vmin_min_warm As Double
            Private Vmin_max_warm As Double
            Private Vmax_min_warm As Double
            Private Vmax_max_warm As Double

            ''' <summary>
            ''' Pressure limits, filled by calculateRanges when the controller row is not
            ''' volume-based. For the other rows they stay at zero on a fresh instance.
            ''' </summary>
            Private Pmin_min As Double
            Private Pmin_max As Double
            Private Pmax_min As Double
            Private Pmax_max As Double

            ''' <summary>
            ''' Reads the order code options, chooses the mode from the first action parameter and
            ''' either flags fitting control components or recomputes ranges and clamps values. Any
            ''' exception is stored in the parameter object instead of being thrown. The method
            ''' returns the same list it puts into parameterobject.result.
            ''' </summary>
            Public Function Calculate(obj As Object) As Object
                SyncLock lockObj
                    Try

                        Dim parameterobject = CType(obj, ParameterObject)
                        Me.oc = parameterobject.oc
                        Me.OCChangeInfo = parameterobject.OCChangeInfo
                        Dim getActionParameterFirst As String = parameterobject.getActionParameterFirst
                        Dim getActionParametersSingle As String = parameterobject.getActionParametersSingle


                        Dim ocModeValve As IOrderCodeOption
                        Dim ocSealLeakRate As IOrderCodeOption
                        Dim ocCharacteristics As IOrderCodeOption
                        ' If reading part "02" fails, the three options stay Nothing.
                        ' ocSealLeakRate and ocCharacteristics are null-checked where they are
                        ' used, but ocModeValve is dereferenced directly. A missing mode-valve
                        ' option therefore ends the calculation through the outer Catch.
                        Try
                            ocModeValve = oc.GetPart("02").GetOption("01")
                            ocSealLeakRate = oc.GetPart("02").GetOption("02")
                            ocCharacteristics = oc.GetPart("02").GetOption("03")
                        Catch ex As Exception
                        End Try
                        ' Part "04" is read without a null check, so it must exist on every series
                        ' this action runs for.
                        Dim ocAggregatsstellung As IOrderCodeOption = oc.GetPart("04").GetOption("01")
                        Dim ocVolume As IOrderCodePart = oc.GetPart("05")
                        Dim ocVolumeSignature As IOrderCodeOption = Nothing
                        ' Part "05" is optional. ocVolumeSignature stays Nothing when it is
                        ' absent, and the selector strings further down then fall back to "V".
                        If ocVolume IsNot Nothing Then ocVolumeSignature = ocVolume.GetOption("01")
                        ' Part "08" is required, but each of its options may be missing. The
                        ' numeric reads below treat a missing option as 0.
                        Dim ocUnit As IOrderCodePart = oc.GetPart("08")
                        Dim ocVmin As IOrderCodeOption = ocUnit.GetOption("01")
                        Dim ocVmax As IOrderCodeOption = ocUnit.GetOption("02")
                        Dim ocPmin As IOrderCodeOption = ocUnit.GetOption("03")
                        Dim ocPmax As IOrderCodeOption = ocUnit.GetOption("04")
                        Dim ocVwarmmin As IOrderCodeOption = ocUnit.GetOption("05")
                        Dim ocVwarmmax As IOrderCodeOption = ocUnit.GetOption("06")
                        Dim ocVcoldmin As IOrderCodeOption = ocUnit.GetOption("07")
                        Dim ocVcoldmax As IOrderCodeOption = ocUnit.GetOption("08")
                        Dim ocVconst As IOrderCodeOption = ocUnit.GetOption("09")
                        Dim ocPconst As IOrderCodeOption = ocUnit.GetOption("10")
                        Dim ocUnitprimary As IOrderCodeOption = ocUnit.GetOption("11")
                        Dim ocIstSollZeitVwarm As IOrderCodeOption = ocUnit.GetOption("12")
                        Dim ocMaxTemperatureAlarmTemperature As IOrderCodeOption = ocUnit.GetOption("14")
                        Dim ocMaxTemperatureAlarmTime As IOrderCodeOption = ocUnit.GetOption("15")
                        Dim ocMinTemperatureAlarmTemperature As IOrderCodeOption = ocUnit.GetOption("17")
                        Dim ocV1 As IOrderCodeOption = ocUnit.GetOption("19")
                        Dim ocV2 As IOrderCodeOption = ocUnit.GetOption("20")
                        Dim ocV3 As IOrderCodeOption = ocUnit.GetOption("21")
                        Dim ocTImpulse As IOrderCodePart = oc.GetPart("12")
                        Dim ocTImpulsevalue As IOrderCodeOption = Nothing
                        ' Part "12" is optional. Code that needs its value either checks
                        ' ocTImpulse first or assumes it is present, as the component check does.
                        If ocTImpulse IsNot Nothing Then ocTImpulsevalue = ocTImpulse.GetOption("01")

                        ' Part "15" may be absent, which leaves ocControlMode as Nothing. It is
                        ' only dereferenced for series TVR-Ex.
                        Dim ocControlMode = oc.GetPart("15")?.GetOption("02")

                        Dim Vmin As Double = Convert.ToDouble(If(ocVmin Is Nothing, "0", If(String.IsNullOrEmpty(ocVmin.CurrentPresentation), "0", ocVmin.CurrentPresentation)))
                        Dim Vmax As Double = Convert.ToDouble(If(ocVmax Is Nothing, "0", If(String.IsNullOrEmpty(ocVmax.CurrentPresentation), "0", ocVmax.CurrentPresentation)))
                        Dim Vconst As Double = Convert.ToDouble(If(ocVconst Is Nothing, "0", If(String.IsNullOrEmpty(ocVconst.CurrentPresentation), "0", ocVconst.CurrentPresentation)))
                        Dim MaxTemperatureAlarmTemperature As Double = Convert.ToDouble(If(ocMaxTemperatureAlarmTemperature Is Nothing, "0", If(String.IsNullOrEmpty(ocMaxTemperatureAlarmTemperature.CurrentPresentation), "0", ocMaxTemperatureAlarmTemperature.CurrentPresentation)))
                        Dim MaxTemperatureAlarmTime As Double = Convert.ToDouble(If(ocMaxTemperatureAlarmTime Is Nothing, "0", If(String.IsNullOrEmpty(ocMaxTemperatureAlarmTime.CurrentPresentation), "0", ocMaxTemperatureAlarmTime.CurrentPresentation)))
                        Dim IstSollZeitVwarm As Double = Convert.ToDouble(If(ocIstSollZeitVwarm Is Nothing, "0", If(String.IsNullOrEmpty(ocIstSollZeitVwarm.CurrentPresentation), "0", ocIstSollZeitVwarm.CurrentPresentation)))
                        Dim Pconst As Double = Convert.ToDouble(If(ocPconst Is Nothing, "0", If(String.IsNullOrEmpty(ocPconst.CurrentPresentation), "0", ocPconst.CurrentPresentation)))
                        Dim Pmin As Double = Convert.ToDouble(If(ocPmin Is Nothing, "0", If(String.IsNullOrEmpty(ocPmin.CurrentPresentation), "0", ocPmin.CurrentPresentation)))
                        Dim Pmax As Double = Convert.ToDouble(If(ocPmax Is Nothing, "0", If(String.IsNullOrEmpty(ocPmax.CurrentPresentation), "0", ocPmax.CurrentPresentation)))
                        Dim Vwarmmin As Double = Convert.ToDouble(If(ocVwarmmin Is Nothing, "0", If(String.IsNullOrEmpty(ocVwarmmin.CurrentPresentation), "0", ocVwarmmin.CurrentPresentation)))
                        Dim Vwarmmax As Double = Convert.ToDouble(If(ocVwarmmax Is Nothing, "0", If(String.IsNullOrEmpty(ocVwarmmax.CurrentPresentation), "0", ocVwarmmax.CurrentPresentation)))
                        Dim Vcoldmin As Double = Convert.ToDouble(If(ocVcoldmin Is Nothing, "0", If(String.IsNullOrEmpty(ocVcoldmin.CurrentPresentation), "0", ocVcoldmin.CurrentPresentation)))
                        Dim Vcoldmax As Double = Convert.ToDouble(If(ocVcoldmax Is Nothing, "0", If(String.IsNullOrEmpty(ocVcoldmax.CurrentPresentation), "0", ocVcoldmax.CurrentPresentation)))


                        Dim V1 As Double = Convert.ToDouble(If(ocV1 Is Nothing, "0", If(String.IsNullOrEmpty(ocV1.CurrentPresentation), "0", ocV1.CurrentPresentation)))
                        Dim V2 As Double = Convert.ToDouble(If(ocV2 Is Nothing, "0", If(String.IsNullOrEmpty(ocV2.CurrentPresentation), "0", ocV2.CurrentPresentation)))
                        Dim V3 As Double = Convert.ToDouble(If(ocV3 Is Nothing, "0", If(String.IsNullOrEmpty(ocV3.CurrentPresentation), "0", ocV3.CurrentPresentation)))

                        ' Neutral factors of 1. The volume factor changes only for primary unit
                        ' "l_s", and the small-dimension factor changes only on "Unit_changed".
                        ' The pressure factor keeps the value 1 in this code.
                        Dim unitConversionFactorTable_V As Double = 1
                        Dim pressureRangeSmallDimensions As Double = 1
                        Dim unitConversionFactorTable_P As Double = 1
                        ' Starts every calculation with an empty message, so only clamps made
                        ' during this call are reported.
                        myMessage = String.Empty

                        Dim Pvalue As String = String.Empty
                        Dim Vvalue As String = String.Empty
                        ' Set only by the series branches below. The series alias must match one
                        ' of those lists before VPvalue is tested.
                        Dim VPvalue As String

                        ' Cleared so a lookup from an earlier branch cannot leak into this
                        ' calculation. In particular, myController2 stays Nothing unless the part
                        ' "04" value contains TUN or TUS.
                        myController = Nothing
                        myController2 = Nothing
                        myVFC_Series = Nothing

                        ' "control_component_check" only refreshes the component flags in part
                        ' "666". Every other parameter value runs the range calculation below.
                        If getActionParameterFirst.Equals("control_component_check") Then


                            ' Controllervergleich

                            Dim Controller As New List(Of String)
                            ' The coefficient row is chosen by series alias and the presentations
                            ' of the three part "02" options, with "" standing in for an absent
                            ' seal-leak-rate or characteristics option. Its minimum torque then
                            ' filters the control components.
                            myBasic_Unit_C = myBasic_Unit_C_Repository.GetCoefficients(oc.SerieAlias, ocModeValve.CurrentSignature.Presentation, If(ocSealLeakRate IsNot Nothing, ocSealLeakRate.CurrentSignature.Presentation, ""), If(ocCharacteristics IsNot Nothing, ocCharacteristics.CurrentSignature.Presentation, ""))
                            ' Collects the Anbauteil name of every control component that the
                            ' repository returns for this series, the part "12" value and the
                            ' minimum torque. Part "12" must exist on this path.
                            For Each ocMyController In myController_Repository.GetControlComponentsByTorque(oc.SerieAlias, ocTImpulsevalue.CurrentSignature.GetValue(Of String)(), myBasic_Unit_C.Torque_min.Value)
                                Controller.Add(ocMyController.Anbauteil)
                            Next

                            ' ---_ COMPARE
                            For Each ocOption As IOrderCodeOption In oc.GetPart("666").GetOptions()
                                ' Options "88" and "89" of part "666" are left untouched. Every
                                ' other option is rewritten on each check.
                                If {"88", "89"}.Contains(ocOption.Key) Then
                                    Continue For
                                End If
                                Dim key = ocOption.Key
                                ' Each option key is compared with the collected names. For
                                ' example, names {"A1", "B2"} against options "A1" and "C3" set
                                ' "true" on A1 and "false" on C3.
                                If Controller.Contains(key) Then
                                    ocOption.SetCurrentSignatureValue("true", False)
                                Else
                                    ocOption.SetCurrentSignatureValue("false", False)
                                End If
                            Next

                        Else

                            ' These 17 aliases take their limits from a basic-unit coefficient row
                            ' plus a controller row. The RN/VFC and EN groups further down read a
                            ' VFC series row instead.
                            If {"LVC", "TVR", "TVR-Ex", "TVJ", "TVT", "TZ-Silenzio", "TA-Silenzio", "TVZ", "TVA", "TVRK", "TVLK", "TVE", "TVM", "VME", "VMR", "VMRK", "VMLK"}.Contains(oc.SerieAlias) Then

                                myBasic_Unit_C = myBasic_Unit_C_Repository.GetCoefficients(oc.SerieAlias, ocModeValve.CurrentSignature.Presentation, If(ocSealLeakRate IsNot Nothing, ocSealLeakRate.CurrentSignature.Presentation, ""), If(ocCharacteristics IsNot Nothing, ocCharacteristics.CurrentSignature.Presentation, ""))

                                ' The first 13 aliases default a missing part "12" to "RS", and
                                ' the VME, VMR, VMRK and VMLK series default it to "M". The
                                ' default is used as the controller lookup key.
                                If {"LVC", "TVR", "TVR-Ex", "TVJ", "TVT", "TZ-Silenzio", "TA-Silenzio", "TVZ", "TVA", "TVRK", "TVLK", "TVE", "TVM"}.Contains(oc.SerieAlias) Then
                                    myController = myController_Repository.GetCoefficients(oc.SerieAlias, ocAggregatsstellung.CurrentSignature.GetValue(Of String)(), If(ocTImpulse Is Nothing, "RS", ocTImpulsevalue.CurrentSignature.GetValue(Of String)()), myBasic_Unit_C.Torque_min.Value, "")
                                Else
                                    myController = myController_Repository.GetCoefficients(oc.SerieAlias, ocAggregatsstellung.CurrentSignature.GetValue(Of String)(), If(ocTImpulse Is Nothing, "M", ocTImpulsevalue.CurrentSignature.GetValue(Of String)()), myBasic_Unit_C.Torque_min.Value, "")
                                End If
                                ' A part "04" value containing TUN or TUS adds a second
                                ' controller, always looked up with "RS". Its limits are applied
                                ' after the first controller's.
                                If ocAggregatsstellung.CurrentSignature.GetValue(Of String)().Contains("TUN") OrElse ocAggregatsstellung.CurrentSignature.GetValue(Of String)().Contains("TUS") Then
                                    myController2 = myController_Repository.GetCoefficients(oc.SerieAlias, ocAggregatsstellung.CurrentSignature.GetValue(Of String)(), "RS", myBasic_Unit_C.Torque_min.Value, "")
                                End If
                                ' Volume mode "V" applies when part "12" is missing or its key is
                                ' "RS" or "RE". Any other key selects pressure mode "P".
                                If (ocTImpulse Is Nothing OrElse ocTImpulsevalue.CurrentSignature.SignaturKey.Equals("RS")) OrElse ocTImpulsevalue.CurrentSignature.SignaturKey.Equals("RE") Then
                                    VPvalue = "V"
                                Else
                                    VPvalue = "P"
                                End If

                                ' Combined mode "VP" overrides the choice above when part "04"
                                ' contains TUN or TUS and the part "05" key is MVP or MFP. On
                                ' those devices part "05" must be present.
                                If (ocAggregatsstellung.CurrentSignature.SignaturKey.Contains("TUN") OrElse ocAggregatsstellung.CurrentSignature.SignaturKey.Contains("TUS")) AndAlso (ocVolumeSignature.CurrentSignature.SignaturKey.Equals("MVP") OrElse ocVolumeSignature.CurrentSignature.SignaturKey.Equals("MFP")) Then
                                    VPvalue = "VP"
                                End If

                            ElseIf {"RN", "RN-Ex", "VFL", "AK", "AKK", "AK-Ex", "VFC", "VFR"}.Contains(oc.SerieAlias) Then
                                ' The VFC series row is keyed by the mode-valve value alone. These
                                ' series are always handled as volume-only.
                                myVFC_Series = myVFC_Series_Repository.GetByKey(oc.SerieAlias, ocModeValve.CurrentSignature.GetValue(Of String)())
                                VPvalue = "V"
                            ElseIf {"EN", "EN-Ex"}.Contains(oc.SerieAlias) Then
                                ' For EN the key joins the two part "02" values with "x". For
                                ' example, "200" and "300" give "200x300".
                                myVFC_Series = myVFC_Series_Repository.GetByKey(oc.SerieAlias, ocModeValve.CurrentSignature.GetValue(Of String)() & "x" & ocSealLeakRate.CurrentSignature.GetValue(Of String)())
                                VPvalue = "V"
                            End If

                            ' "V" and "VP" both contain V, so with primary unit "l_s" the volume
                            ' limits from the tables are scaled by 0.2777…, which is 1/3.6.
                            ' Pressure-only mode keeps the factor at 1.
                            If VPvalue.Contains("V") AndAlso ocUnitprimary.CurrentSignature.SignaturKey.Equals("l_s") Then
                                unitConversionFactorTable_V = 0.2777777777777778
                            End If

                            ' When the unit has just changed, every current volume value and three
                            ' option ranges are rescaled: by 3.6 for "m3_h", by 1/3.6 for "l_s",
                            ' and left at factor 1 for other keys.
                            If getActionParametersSingle.Equals("Unit_changed") Then

                                If ocUnitprimary.CurrentSignature.SignaturKey.Equals("m3_h") Then
                                    pressureRangeSmallDimensions = 3.6
                                End If

                                If ocUnitprimary.CurrentSignature.SignaturKey.Equals("l_s") Then
                                    pressureRangeSmallDimensions = 0.2777777777777778
                                End If


                                ' Lower bounds round up and upper bounds round down, so converted
                                ' values stay inside the converted limits. For example, with
                                ' "l_s", a Vmin of 100 gives 27.78 and then 28, and a Vmax of 1000
                                ' gives 277.78 and then 277.
                                Vmin = Math.Ceiling(Vmin * pressureRangeSmallDimensions)
                                Vmax = Math.Floor(Vmax * pressureRangeSmallDimensions)
                                ' Math.Round uses banker's rounding by default, so a product of
                                ' exactly 2.5 becomes 2 and 3.5 becomes 4.
                                Vconst = Math.Round(Vconst * pressureRangeSmallDimensions)
                                MaxTemperatureAlarmTemperature = Math.Round(MaxTemperatureAlarmTemperature * pressureRangeSmallDimensions)
                                MaxTemperatureAlarmTime = Math.Round(MaxTemperatureAlarmTime * pressureRangeSmallDimensions)
                                IstSollZeitVwarm = Math.Round(IstSollZeitVwarm * pressureRangeSmallDimensions)
                                Vwarmmin = Math.Ceiling(Vwarmmin * pressureRangeSmallDimensions)
                                Vwarmmax = Math.Floor(Vwarmmax * pressureRangeSmallDimensions)
                                Vcoldmin = Math.Ceiling(Vcoldmin * pressureRangeSmallDimensions)
                                Vcoldmax = Math.Floor(Vcoldmax * pressureRangeSmallDimensions)
                                V1 = Math.Ceiling(V1 * pressureRangeSmallDimensions)
                                V2 = Math.Round(V2 * pressureRangeSmallDimensions)
                                V3 = Math.Floor(V3 * pressureRangeSmallDimensions)

                                ' Writes the converted values back to the options that exist. The
                                ' locals keep the converted numbers, so the range and clamp steps
                                ' below work in the new unit.
                                If ocVmin IsNot Nothing Then ocVmin.SetCurrentSignatureValue(Vmin, False)
                                If ocVmax IsNot Nothing Then ocVmax.SetCurrentSignatureValue(Vmax, False)
                                If ocVconst IsNot Nothing Then ocVconst.SetCurrentSignatureValue(Vconst, False)
                                If ocMaxTemperatureAlarmTemperature IsNot Nothing Then ocMaxTemperatureAlarmTemperature.SetCurrentSignatureValue(MaxTemperatureAlarmTemperature, False)
                                If ocMaxTemperatureAlarmTime IsNot Nothing Then ocMaxTemperatureAlarmTime.SetCurrentSignatureValue(MaxTemperatureAlarmTime, False)
                                If ocIstSollZeitVwarm IsNot Nothing Then ocIstSollZeitVwarm.SetCurrentSignatureValue(IstSollZeitVwarm, False)
                                If ocV1 IsNot Nothing Then ocV1.SetCurrentSignatureValue(V1, False)
                                If ocV2 IsNot Nothing Then ocV2.SetCurrentSignatureValue(V2, False)
                                If ocV3 IsNot Nothing Then ocV3.SetCurrentSignatureValue(V3, False)
                                If ocVwarmmin IsNot Nothing Then ocVwarmmin.SetCurrentSignatureValue(Vwarmmin, False)
                                If ocVwarmmax IsNot Nothing Then ocVwarmmax.SetCurrentSignatureValue(Vwarmmax, False)
                                If ocVcoldmin IsNot Nothing Then ocVcoldmin.SetCurrentSignatureValue(Vcoldmin, False)
                                If ocVcoldmax IsNot Nothing Then ocVcoldmax.SetCurrentSignatureValue(Vcoldmax, False)

                                ' Rescales the existing ranges of the alarm temperature, alarm
                                ' time and IstSollZeitVwarm options with the same inward rounding
                                ' as the values. These ranges pass True for both range flags.
                                If ocMaxTemperatureAlarmTemperature IsNot Nothing Then ocMaxTemperatureAlarmTemperature.SetRange(New Model.OC.Range(Math.Ceiling(ocMaxTemperatureAlarmTemperature.Range.Min * pressureRangeSmallDimensions), Math.Floor(ocMaxTemperatureAlarmTemperature.Range.Max * pressureRangeSmallDimensions), 1, True, True))
                                If ocMaxTemperatureAlarmTime IsNot Nothing Then ocMaxTemperatureAlarmTime.SetRange(New Model.OC.Range(Math.Ceiling(ocMaxTemperatureAlarmTime.Range.Min * pressureRangeSmallDimensions), Math.Floor(ocMaxTemperatureAlarmTime.Range.Max * pressureRangeSmallDimensions), 1, True, True))
                                If ocIstSollZeitVwarm IsNot Nothing Then ocIstSollZeitVwarm.SetRange(New Model.OC.Range(Math.Ceiling(ocIstSollZeitVwarm.Range.Min * pressureRangeSmallDimensions), Math.Floor(ocIstSollZeitVwarm.Range.Max * pressureRangeSmallDimensions), 1, True, True))
                            End If


                            ' Series that use the controller tables take their limits from
                            ' calculateRanges with a controller row, and the other series use the
                            ' VFC-series overload. Either way the shared limit fields are set
                            ' before any range is built.
                            If {"LVC", "TVR", "TVR-Ex", "TVJ", "TVT", "TZ-Silenzio", "TA-Silenzio", "TVZ", "TVA", "TVM", "TVM", "TVRK", "TVLK", "TVE", "VME", "VMR", "VMRK", "VMLK"}.Contains(oc.SerieAlias) Then
                                If oc.SerieAlias.Equals("TVM") Then
                                    ' TVM first gets ordinary limits from its controller, then
                                    ' derives warm and cold ranges from them. The Vmin_min_warm
                                    ' assignment must run before Vmin_min is zeroed below, because
                                    ' it copies that value.
                                    calculateRanges(oc, myController, unitConversionFactorTable_V)

                                    ' Warmbereichsbegrenzung
                                    ' Fixexer Bereich
                                    Vmin_min_warm = Vmin_min
                                    ' The warm maximum is fixed at the table maximum: both of its
                                    ' bounds equal Vmax_max.
                                    Vmax_min_warm = Vmax_max
                                    Vmax_max_warm = Vmax_max
                                    ' The warm minimum may reach the current cold maximum only
                                    ' when that value lies within the table limits; otherwise it
                                    ' may reach Vmax_max. For example, with limits 50..500 and
                                    ' Vcoldmax 300, the range is 50..300.
                                    If (Vcoldmax < Vmin_min Or Vcoldmax > Vmax_max) Then
                                        Vmin_max_warm = Vmax_max
                                    Else
                                        Vmin_max_warm = Vcoldmax
                                    End If
                                    ' The cold maximum starts at the current warm minimum when
                                    ' that value lies within the table limits. With limits 50..500
                                    ' and Vwarmmin 120, the cold maximum range becomes 120..500.
                                    If Vwarmmin < Vmin_min Or Vwarmmin > Vmax_max Then
                                        Vmax_min = Vmin_min
                                    Else
                                        Vmax_min = Vwarmmin
                                    End If

                                    ' Zeroing these pins the cold-minimum range to 0..0. The same
                                    ' zeros are then written to part "601".
                                    Vmin_min = 0
                                    Vmin_max = 0

                                Else
                                    calculateRanges(oc, myController, unitConversionFactorTable_V)
                                    ' calculateRanges writes only the field group its Bezug case
                                    ' selects. A second controller therefore replaces exactly that
                                    ' group and leaves the other group from the first controller.
                                    If myController2 IsNot Nothing Then
                                        calculateRanges(oc, myController2, unitConversionFactorTable_V)
                                    End If
                                End If

                            Else
                                ' All four volume limits come from the VFC series row. Pressure
                                ' limits are not touched here.
                                calculateRanges(oc, myVFC_Series, unitConversionFactorTable_V)
                            End If

                            If VPvalue = "P" Then
                                ' Rounds the pressure limits inward to whole numbers. Limits built
                                ' with CInt are already whole, but text values are not: for
                                ' example, -12.5 becomes -12 as a lower bound.
                                Pmin_min = Math.Ceiling(Pmin_min * unitConversionFactorTable_P)
                                Pmin_max = Math.Floor(Pmin_max * unitConversionFactorTable_P)
                                Pmax_min = Math.Ceiling(Pmax_min * unitConversionFactorTable_P)
                                Pmax_max = Math.Floor(Pmax_max * unitConversionFactorTable_P)

                            ElseIf VPvalue = "VP" Then
                                Pmin_min = Math.Ceiling(Pmin_min * unitConversionFactorTable_P)
                                Pmin_max = Math.Floor(Pmin_max * unitConversionFactorTable_P)
                                Pmax_min = Math.Ceiling(Pmax_min * unitConversionFactorTable_P)
                                Pmax_max = Math.Floor(Pmax_max * unitConversionFactorTable_P)

                            End If

                            ' Single-value events narrow only the partner option's range around
                            ' the value just entered. The broader events listed in the last case
                            ' rebuild every relevant range and then clamp the current values.
                            Select Case getActionParametersSingle
                                Case "Vmin_changed"
                                    ' Vmax may not go below the new Vmin or below the table
                                    ' minimum. For example, Vmin 200 with Vmax_min 100 gives Vmax
                                    ' a range of 200..Vmax_max.
                                    ocVmax.SetRange(New Model.OC.Range(Math.Max(Vmin, Vmax_min), Vmax_max, 1, False, True))
                                Case "Vmax_changed"
                                    ' Vmin may not exceed the new Vmax or the table maximum for
                                    ' Vmin.
                                    ocVmin.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Vmax, Vmin_max), 1, False, True))
                                Case "Vwarmmin_changed"
                                    ' After a warm-minimum change, the cold maximum's lower bound
                                    ' becomes the larger of the current cold minimum and warm
                                    ' minimum.
                                    ocVcoldmax.SetRange(New Model.OC.Range(Math.Max(Vcoldmin, Vwarmmin), Vmax_max, 1, False, True))
                                Case "Vwarmmax_changed"
                                    ' Uses the warm limits computed on the TVM path. For other
                                    ' series these fields keep whatever this instance last
                                    ' assigned, which is zero on a fresh instance.
                                    ocVwarmmin.SetRange(New Model.OC.Range(Vmin_min_warm, Math.Min(Vwarmmax, Vmin_max_warm), 1, False, True))
                                Case "Vcoldmin_changed"
                                    ocVcoldmax.SetRange(New Model.OC.Range(Math.Max(Vcoldmin, Vmax_min), Vmax_max, 1, False, True))
                                Case "Vcoldmax_changed"
                                    ' The option's presentation text is converted with CInt, which
                                    ' rounds and throws on non-numeric text. That number becomes
                                    ' the upper bound of the warm-minimum range, and the current
                                    ' warm minimum becomes its lower bound.
                                    Dim maybeVcoldmin As Integer = CInt(ocVcoldmax.CurrentPresentation)
                                    ocVwarmmin.SetRange(New Model.OC.Range(Vwarmmin, maybeVcoldmin, 1, False, True))

                                Case "V1_changed"
                                    ' V2 is kept between the current V1 and V3 and inside the
                                    ' table limits. For example, V1 120, V3 400 and limits
                                    ' 150..500 give V2 a range of 150..400.
                                    ocV2.SetRange(New Model.OC.Range(Math.Max(V1, Vmax_min), Math.Min(V3, Vmax_max), 1, False, True))
                                Case "V2_changed"
                                    ' V1 may not exceed V2, and V3 may not fall below V2. Each is
                                    ' also clipped to its own table limits.
                                    ocV1.SetRange(New Model.OC.Range(Vmin_min, Math.Min(V2, Vmin_max), 1, False, True))
                                    ocV3.SetRange(New Model.OC.Range(Math.Max(V2, Vmax_min), Vmax_max, 1, False, True))
                                Case "V3_changed"
                                    ocV2.SetRange(New Model.OC.Range(Math.Max(V1, Vmax_min), Math.Min(V3, Vmax_max), 1, False, True))

                                Case "Pmin_changed"
                                    ' Pmin bounds Pmax only when option "16" of part "08" has the
                                    ' same signature key as option "17". Otherwise the pressure
                                    ' ranges stay independent and this event changes nothing.
                                    If oc.GetOptionByReference("08", "16").CurrentSignature.SignaturKey.Equals(ocMinTemperatureAlarmTemperature.CurrentSignature.SignaturKey) Then
                                        ocPmax.SetRange(New Model.OC.Range(Math.Max(Pmin, Pmax_min), Pmax_max, 1, False, True))
                                    End If
                                Case "Pmax_changed"
                                    If oc.GetOptionByReference("08", "16").CurrentSignature.SignaturKey.Equals(ocMinTemperatureAlarmTemperature.CurrentSignature.SignaturKey) Then
                                        ocPmin.SetRange(New Model.OC.Range(Pmin_min, Math.Min(Pmax, Pmin_max), 1, False, True))
                                    End If

                                Case "Control_component_changed", "Unit_changed", "device_function_changed", "size_changed", "sign_changed"
                                    ' When the whole part "08" is not relevant, Vmin 1 and Vmax
                                    ' Integer.MaxValue make the formulas below open both volume
                                    ' ranges fully. For example, Math.Max(Vmax, Vmax_min) then
                                    ' equals Integer.MaxValue, so Vmin's upper bound is Vmin_max.
                                    If ocUnit.AccessState = AccessState.NotRelevant Then
                                        Vmin = 1
                                        Vmax = Integer.MaxValue
                                    End If

                                    ' The selector is built as "<key>_<mode>". The key is the part
                                    ' "05" signature only when that part exists and is marked not
                                    ' relevant; otherwise it is "V". For example, a missing part
                                    ' "05" in pressure mode gives "V_P", and a not-relevant MVP in
                                    ' mode VP gives "MVP_VP".
                                    Select Case If(ocVolume Is Nothing, "V", If(ocVolumeSignature IsNot Nothing AndAlso ocVolume.AccessState = AccessState.NotRelevant, ocVolumeSignature.CurrentSignature.SignaturKey, "V")) & "_" & VPvalue

                                        Case "F_V", "V_V", "M_V", "B_V"
                                            ' TVR-Ex devices whose part "15" mode is neither E0
                                            ' nor E2 use point setpoints V1 to V3 or a constant
                                            ' instead of Vmin and Vmax. Part "15" must exist for
                                            ' TVR-Ex.
                                            If oc.SerieAlias.Equals("TVR-Ex") AndAlso Not ocControlMode.CurrentSignature.GetValue(Of String)().Equals("E0") AndAlso Not ocControlMode.CurrentSignature.GetValue(Of String)().Equals("E2") Then
                                                Select Case ocControlMode.CurrentSignature.GetValue(Of String)()
                                                    Case "2P"
                                                        ' Two points: V1 may rise to V2 and V2 may fall to
                                                        ' V1, each clipped to its own table range. For
                                                        ' example, with limits 50..300 and 100..500 and
                                                        ' values V1 80 and V2 250, V1 gets 50..250 and V2
                                                        ' gets 100..500.
                                                        ocV1.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(V2, Vmax_min), Vmin_max), 1, False, True))
                                                        ocV2.SetRange(New Model.OC.Range(Math.Max(Math.Min(V1, Vmin_max), Vmax_min), Vmax_max, 1, False, True))
                                                    Case "3P"
                                                        ocV1.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(V2, Vmax_min), Vmin_max), 1, False, True))
                                                        ' The middle point's lower bound is V1 or the table
                                                        ' minimum. Its upper bound is the larger of the
                                                        ' clipped V3 and the clipped V2, so the range never
                                                        ' ends below the current V2's clipped value.
                                                        ocV2.SetRange(New Model.OC.Range(Math.Max(V1, Vmax_min), Math.Max(Math.Min(V3, Vmax_max), Math.Min(Math.Max(V2, Vmax_min), Vmin_max)), 1, False, True))
                                                        ocV3.SetRange(New Model.OC.Range(Math.Max(Math.Min(V2, Vmin_max), Vmax_min), Vmax_max, 1, False, True))
                                                    Case "F"
                                                        ' A fixed setpoint uses the minimum-setpoint limits
                                                        ' as its whole range.
                                                        ocVconst.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, False, True))
                                                    Case Else
                                                        ' Other control modes receive no range in this pass.
                                                        Debugger.Break()
                                                End Select
                                            ElseIf oc.SerieAlias.Equals("TVM") Then
                                                ' TVM ranges come straight from the fields shaped
                                                ' after its calculateRanges call. The cold minimum
                                                ' is therefore fixed at 0..0.
                                                ocVwarmmin.SetRange(New Model.OC.Range(Vmin_min_warm, Vmin_max_warm, 1, False, True))
                                                ocVwarmmax.SetRange(New Model.OC.Range(Vmax_min_warm, Vmax_max_warm, 1, False, True))
                                                ocVcoldmin.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, False, True))
                                                ocVcoldmax.SetRange(New Model.OC.Range(Vmax_min, Vmax_max, 1, False, True))
                                            Else
                                                ' Vmin and Vmax bound each other: Vmin up to the
                                                ' current Vmax and Vmax down to the current Vmin,
                                                ' each clipped to its own table limits. For example,
                                                ' limits 50..300 and 100..500 with Vmin 80 and Vmax
                                                ' 250 give 50..250 and 100..500.
                                                ocVmin.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(Vmax, Vmax_min), Vmin_max), 1, False, True))
                                                ocVmax.SetRange(New Model.OC.Range(Math.Max(Math.Min(Vmin, Vmin_max), Vmax_min), Vmax_max, 1, False, True))
                                                If ocVconst IsNot Nothing Then ocVconst.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, False, True))
                                            End If


                                        Case "F_P", "V_P", "SFP_P", "SVP_P"
                                            ' The two pressure ranges bound each other only when
                                            ' options "16" and "17" of part "08" share a signature
                                            ' key. Otherwise each pressure range gets its plain
                                            ' table limits.
                                            If oc.GetOptionByReference("08", "16").CurrentSignature.SignaturKey.Equals(ocMinTemperatureAlarmTemperature.CurrentSignature.SignaturKey) Then
                                                ocPmin.SetRange(New Model.OC.Range(Pmin_min, Math.Min(Math.Max(Pmax, Pmax_min), Pmin_max), 1, False, True))
                                                ocPmax.SetRange(New Model.OC.Range(Math.Max(Math.Min(Pmin, Pmin_max), Pmax_min), Pmax_max, 1, False, True))
                                            Else
                                                ocPmin.SetRange(New Model.OC.Range(Pmin_min, Pmin_max, 1, False, True))
                                                ocPmax.SetRange(New Model.OC.Range(Pmax_min, Pmax_max, 1, False, True))
                                            End If
                                            ' The constant-pressure option, when present, takes
                                            ' the minimum-pressure limits.
                                            If ocPconst IsNot Nothing Then ocPconst.SetRange(New Model.OC.Range(Pmin_min, Pmin_max, 1, False, True))
                                        Case "MVP_VP", "MFP_VP"
                                            ' Combined mode sets the volume and the pressure
                                            ' ranges. ocVconst and ocPconst are used here without
                                            ' null checks, so both must exist on these devices.
                                            ocVmin.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(Vmax, Vmax_min), Vmin_max), 1, False, True))
                                            ocVmax.SetRange(New Model.OC.Range(Math.Max(Math.Min(Vmin, Vmin_max), Vmax_min), Vmax_max, 1, False, True))
                                            ocVconst.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, False, True))

                                            If oc.GetOptionByReference("08", "16").CurrentSignature.SignaturKey.Equals(ocMinTemperatureAlarmTemperature.CurrentSignature.SignaturKey) Then
                                                ocPmin.SetRange(New Model.OC.Range(Pmin_min, Math.Min(Math.Max(Pmax, Pmax_min), Pmin_max), 1, False, True))
                                                ocPmax.SetRange(New Model.OC.Range(Math.Max(Math.Min(Pmin, Pmin_max), Pmax_min), Pmax_max, 1, False, True))
                                            Else
                                                ocPmin.SetRange(New Model.OC.Range(Pmin_min, Pmin_max, 1, False, True))
                                                ocPmax.SetRange(New Model.OC.Range(Pmax_min, Pmax_max, 1, False, True))
                                            End If

                                            ocPconst.SetRange(New Model.OC.Range(Pmin_min, Pmin_max, 1, False, True))


                                        Case "S_V"
                                            ocVmin.SetRange(New Model.OC.Range(Vmin_min, Math.Min(Math.Max(Vmax, Vmax_min), Vmin_max), 1, False, True))
                                            ocVmax.SetRange(New Model.OC.Range(Math.Max(Math.Min(Vmin, Vmin_max), Vmax_min), Vmax_max, 1, False, True))
                                            If ocVconst IsNot Nothing Then ocVconst.SetRange(New Model.OC.Range(Vmin_min, Vmin_max, 1, False, True))
                                        ' Selectors not listed here get no range. The clamp pass
                                        ' below has its own fallback.
                                        Case Else
                                            Debugger.Break()
                                    End Select




                                    ' The second pass clamps current values into the ranges just
                                    ' set. It must run after the first pass because every check
                                    ' reads Range.Min and Range.Max, and it uses the same selector
                                    ' string.
                                    Select Case If(ocVolume Is Nothing, "V", If(ocVolumeSignature IsNot Nothing AndAlso ocVolume.AccessState = AccessState.NotRelevant, ocVolumeSignature.CurrentSignature.SignaturKey, "V")) & "_" & VPvalue

                                        Case "V_V"
                                            If oc.SerieAlias.Equals("TVR-Ex") AndAlso Not ocControlMode.CurrentSignature.GetValue(Of String)().Equals("E0") AndAlso Not ocControlMode.CurrentSignature.GetValue(Of String)().Equals("E2") Then
                                                Select Case ocControlMode.CurrentSignature.GetValue(Of String)()
                                                    Case "2P"
                                                        ' Both point modes clamp V1 and V2; three points
                                                        ' also clamp V3. Each moved value is reported under
                                                        ' its part "08" option.
                                                        AdaptV1V2(oc, OCChangeInfo, ocV1, ocV2, V1, V2)
                                                    Case "3P"
                                                        AdaptV1V2(oc, OCChangeInfo, ocV1, ocV2, V1, V2)
                                                        ' V3 is clamped inline with the same pattern as the
                                                        ' helpers. For example, V3 600 in a range of
                                                        ' 150..500 becomes 500 and is reported under option
                                                        ' "21".
                                                        If V3 < ocV3.Range.Min Then
                                                            ocV3.SetCurrentSignatureValue(ocV3.Range.Min, False)
                                                            makeMessage(oc, OCChangeInfo, "08", "21")
                                                            V3 = ocV3.Range.Min
                                                        End If
                                                        If V3 > ocV3.Range.Max Then
                                                            ocV3.SetCurrentSignatureValue(ocV3.Range.Max, False)
                                                            makeMessage(oc, OCChangeInfo, "08", "21")
                                                            V3 = ocV3.Range.Max
                                                        End If
                                                    Case "F"
                                                        AdaptVconst(oc, OCChangeInfo, ocVconst, Vconst)
                                                    Case Else
                                                        Debugger.Break()
                                                End Select
                                            ElseIf oc.SerieAlias.Equals("TVM") Then
                                                ' TVM clamps compare the current presentation,
                                                ' converted with CInt, rather than the local copies.
                                                ' A value that unit conversion just rewrote is
                                                ' therefore checked as stored.
                                                If CInt(ocVwarmmin.CurrentPresentation) < ocVwarmmin.Range.Min Then
                                                    ocVwarmmin.SetCurrentSignatureValue(ocVwarmmin.Range.Min, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "05")
                                                    Vwarmmin = ocVwarmmin.Range.Min
                                                End If
                                                If CInt(ocVwarmmin.CurrentPresentation) > ocVwarmmin.Range.Max Then
                                                    ocVwarmmin.SetCurrentSignatureValue(ocVwarmmin.Range.Max, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "05")
                                                    Vwarmmin = ocVwarmmin.Range.Max
                                                End If

                                                If CInt(ocVwarmmax.CurrentPresentation) < ocVwarmmax.Range.Min Then
                                                    ocVwarmmax.SetCurrentSignatureValue(ocVwarmmax.Range.Min, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "06")
                                                    Vwarmmax = ocVwarmmax.Range.Min
                                                End If
                                                If CInt(ocVwarmmax.CurrentPresentation) > ocVwarmmax.Range.Max Then
                                                    ocVwarmmax.SetCurrentSignatureValue(ocVwarmmax.Range.Max, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "06")
                                                    Vwarmmax = ocVwarmmax.Range.Max
                                                End If

                                                If CInt(ocVcoldmin.CurrentPresentation) < ocVcoldmin.Range.Min Then
                                                    ocVcoldmin.SetCurrentSignatureValue(ocVcoldmin.Range.Min, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "07")
                                                    Vcoldmin = ocVcoldmin.Range.Min
                                                End If
                                                If CInt(ocVcoldmin.CurrentPresentation) > ocVcoldmin.Range.Max Then
                                                    ocVcoldmin.SetCurrentSignatureValue(ocVcoldmin.Range.Max, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "07")
                                                    Vcoldmin = ocVcoldmin.Range.Max
                                                End If

                                                If CInt(ocVcoldmax.CurrentPresentation) < ocVcoldmax.Range.Min Then
                                                    ocVcoldmax.SetCurrentSignatureValue(ocVcoldmax.Range.Min, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "08")
                                                    Vcoldmax = ocVcoldmax.Range.Min
                                                End If
                                                If CInt(ocVcoldmax.CurrentPresentation) > ocVcoldmax.Range.Max Then
                                                    ocVcoldmax.SetCurrentSignatureValue(ocVcoldmax.Range.Max, False)
                                                    makeMessage(oc, OCChangeInfo, "08", "08")
                                                    Vcoldmax = ocVcoldmax.Range.Max
                                                End If
                                            Else
                                                ' All other devices in this case clamp Vmin and Vmax
                                                ' and report each moved value.
                                                AdaptVminVmax(oc, OCChangeInfo, ocVmin, ocVmax, Vmin, Vmax, True)
                                            End If

                                        Case "F_V"
                                            AdaptVconst(oc, OCChangeInfo, ocVconst, Vconst)

                                        Case "M_V", "B_V"
                                            AdaptVminVmax(oc, OCChangeInfo, ocVmin, ocVmax, Vmin, Vmax, True)
                                            ' A zero alarm temperature or alarm time counts as
                                            ' unset, because a missing or empty option also reads
                                            ' as 0, and is left unclamped. For example, 0 stays 0
                                            ' even when the range starts at 5.
                                            If MaxTemperatureAlarmTemperature <> 0 AndAlso MaxTemperatureAlarmTemperature < ocMaxTemperatureAlarmTemperature.Range.Min Then
                                                ocMaxTemperatureAlarmTemperature.SetCurrentSignatureValue(ocMaxTemperatureAlarmTemperature.Range.Min, False)
                                                makeMessage(oc, OCChangeInfo, "08", "14")
                                                MaxTemperatureAlarmTemperature = ocMaxTemperatureAlarmTemperature.Range.Min
                                            End If
                                            If MaxTemperatureAlarmTemperature <> 0 AndAlso MaxTemperatureAlarmTemperature > ocMaxTemperatureAlarmTemperature.Range.Max Then
                                                ocMaxTemperatureAlarmTemperature.SetCurrentSignatureValue(ocMaxTemperatureAlarmTemperature.Range.Max, False)
                                                makeMessage(oc, OCChangeInfo, "08", "14")
                                                MaxTemperatureAlarmTemperature = ocMaxTemperatureAlarmTemperature.Range.Max
                                            End If
                                            If MaxTemperatureAlarmTime <> 0 AndAlso MaxTemperatureAlarmTime < ocMaxTemperatureAlarmTime.Range.Min Then
                                                ocMaxTemperatureAlarmTime.SetCurrentSignatureValue(ocMaxTemperatureAlarmTime.Range.Min, False)
                                                makeMessage(oc, OCChangeInfo, "08", "15")
                                                MaxTemperatureAlarmTime = ocMaxTemperatureAlarmTime.Range.Min
                                            End If
                                            If MaxTemperatureAlarmTime <> 0 AndAlso MaxTemperatureAlarmTime > ocMaxTemperatureAlarmTime.Range.Max Then
                                                ocMaxTemperatureAlarmTime.SetCurrentSignatureValue(ocMaxTemperatureAlarmTime.Range.Max, False)
                                                makeMessage(oc, OCChangeInfo, "08", "15")
                                                MaxTemperatureAlarmTime = ocMaxTemperatureAlarmTime.Range.Max
                                            End If

                                        Case "MVP_VP"
                                            AdaptVminVmax(oc, OCChangeInfo, ocVmin, ocVmax, Vmin, Vmax, True)
                                            AdaptPminPmax(oc, OCChangeInfo, ocPmin, ocPmax, Pmin, Pmax)

                                        Case "MFP_VP"
                                            AdaptPconst(oc, OCChangeInfo, ocPconst, Pconst)

                                        Case "V_P", "SVP_P"
                                            AdaptPminPmax(oc, OCChangeInfo, ocPmin, ocPmax, Pmin, Pmax)

                                        Case "F_P", "SFP_P"
                                            AdaptPconst(oc, OCChangeInfo, ocPconst, Pconst)

                                        Case "S_V"
                                            ' Clamps volume values without reporting them. The
                                            ' constant pressure is also clamped silently, since
                                            ' makeMessage is not called for it.
                                            AdaptVminVmax(oc, OCChangeInfo, ocVmin, ocVmax, Vmin, Vmax, False)
                                            If Pconst < ocPconst.Range.Min Then
                                                ocPconst.SetCurrentSignatureValue(ocPconst.Range.Min, False)
                                                Pconst = ocPconst.Range.Min
                                            End If
                                            If Pconst > ocPconst.Range.Max Then
                                                ocPconst.SetCurrentSignatureValue(ocPconst.Range.Max, False)
                                                Pconst = ocPconst.Range.Max
                                            End If

                                        Case Else
                                            ' Unlisted selectors leave all values as they are.
                                            Debugger.Break()
                                    End Select

                            End Select
                        End If
                        'END RANGECHECK


                        oc.GetPart("601")?.GetOption("01").SetCurrentSignatureValue(Vmin_min, False)
                        ' Together with the line above, publishes the four volume limits to part
                        ' "601" when that part exists. On the component-check path these fields
                        ' were not computed, so they hold zero on a fresh instance.
                        oc.GetPart("601")?.GetOption("02").SetCurrentSignatureValue(Vmax_max, False)
                        oc.GetPart("601")?.GetOption("03").SetCurrentSignatureValue(Vmin_max, False)
                        oc.GetPart("601")?.GetOption("04").SetCurrentSignatureValue(Vmax_min, False)

                        ' Change information is filled only when at least one clamp added a title
                        ' to the message. Otherwise OCChangeInfo is returned as the caller passed
                        ' it.
                        If Not myMessage.Equals(String.Empty) Then
                            makeOCChangeinfo(oc, OCChangeInfo)
                        End If

                        ' The result always holds exactly one element, the same OCChangeInfo
                        ' object that came in, possibly updated in place.
                        Dim myResult As New List(Of OrdercodeChangeInfo) From {
                            OCChangeInfo
                            }
                        result = myResult

                        ' A started thread cannot return a value to its starter, so the list
                        ' travels back through the parameter object.
                        parameterobject.result = result

                    Catch ex As Exception
                        ' Storing the exception lets ExecuteThreadSave rethrow it on the calling
                        ' thread after Join. parameterobject.result is not set on this path.
                        CType(obj, ParameterObject).calculationError = ex
                    End Try
                End SyncLock
                ' The thread delegate discards this value; callers read the parameter object
                ' instead.
                Return result
            End Function


            ''' <summary>
            ''' The value is passed ByRef so the caller's local matches the clamped option. For
            ''' example, Vconst 40 in a range of 50..500 becomes 50 in both the option and the
            ''' local, and is reported under option "09".
            ''' </summary>
            Private Sub AdaptVconst(ByRef oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal ocVconst As IOrderCodeOption, ByRef Vconst As Double)
                If Vconst < ocVconst.Range.Min Then
                    ocVconst.SetCurrentSignatureValue(ocVconst.Range.Min, False)
                    makeMessage(oc, OCChangeInfo, "08", "09")
                    Vconst = ocVconst.Range.Min
                End If
                If Vconst > ocVconst.Range.Max Then
                    ocVconst.SetCurrentSignatureValue(ocVconst.Range.Max, False)
                    makeMessage(oc, OCChangeInfo, "08", "09")
                    Vconst = ocVconst.Range.Max
                End If
            End Sub

            ''' <summary>
            ''' Each pressure value is clamped only against its own option range; Pmin and Pmax are
            ''' not compared with each other here. Moves are reported under options "03" and "04".
            ''' </summary>
            Private Sub AdaptPminPmax(ByRef oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal ocPmin As IOrderCodeOption, ocPmax As IOrderCodeOption, ByRef Pmin As Double, ByRef Pmax As Double)
                If Pmin < ocPmin.Range.Min Then
                    ocPmin.SetCurrentSignatureValue(ocPmin.Range.Min, False)
                    makeMessage(oc, OCChangeInfo, "08", "03")
                    Pmin = ocPmin.Range.Min
                End If
                If Pmin > ocPmin.Range.Max Then
                    ocPmin.SetCurrentSignatureValue(ocPmin.Range.Max, False)
                    makeMessage(oc, OCChangeInfo, "08", "03")
                    Pmin = ocPmin.Range.Max
                End If
                If Pmax < ocPmax.Range.Min Then
                    ocPmax.SetCurrentSignatureValue(ocPmax.Range.Min, False)
                    makeMessage(oc, OCChangeInfo, "08", "04")
                    Pmax = ocPmax.Range.Min
                End If
                If Pmax > ocPmax.Range.Max Then
                    ocPmax.SetCurrentSignatureValue(ocPmax.Range.Max, False)
                    makeMessage(oc, OCChangeInfo, "08", "04")
                    Pmax = ocPmax.Range.Max
                End If
            End Sub

            ''' <summary>
            ''' The message flag lets a caller clamp silently. The S_V case passes False, so its
            ''' corrections do not show up in the change information.
            ''' </summary>
            Private Sub AdaptVminVmax(ByRef oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal ocVmin As IOrderCodeOption, ocVmax As IOrderCodeOption, ByRef Vmin As Double, ByRef Vmax As Double, Optional message As Boolean = True)
                If Vmin < ocVmin.Range.Min Then
                    ocVmin.SetCurrentSignatureValue(ocVmin.Range.Min, False)
                    If message Then
                        makeMessage(oc, OCChangeInfo, "08", "01")
                    End If
                    Vmin = ocVmin.Range.Min
                End If
                If Vmin > ocVmin.Range.Max Then
                    ocVmin.SetCurrentSignatureValue(ocVmin.Range.Max, False)
                    If message Then
                        makeMessage(oc, OCChangeInfo, "08", "01")
                    End If
                    Vmin = ocVmin.Range.Max
                End If
                If Vmax < ocVmax.Range.Min Then
                    ocVmax.SetCurrentSignatureValue(ocVmax.Range.Min, False)
                    If message Then
                        makeMessage(oc, OCChangeInfo, "08", "02")
                    End If
                    Vmax = ocVmax.Range.Min
                End If
                If Vmax > ocVmax.Range.Max Then
                    ocVmax.SetCurrentSignatureValue(ocVmax.Range.Max, False)
                    If message Then
                        makeMessage(oc, OCChangeInfo, "08", "02")
                    End If
                    Vmax = ocVmax.Range.Max
                End If
            End Sub

            ''' <summary>
            ''' Clamps the constant pressure and reports a move under option "10". For example, 900
            ''' in a range of 0..500 becomes 500.
            ''' </summary>
            Private Sub AdaptPconst(ByRef oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal ocPconst As IOrderCodeOption, ByRef Pconst As Double)
                If Pconst < ocPconst.Range.Min Then
                    ocPconst.SetCurrentSignatureValue(ocPconst.Range.Min, False)
                    makeMessage(oc, OCChangeInfo, "08", "10")
                    Pconst = ocPconst.Range.Min
                End If
                If Pconst > ocPconst.Range.Max Then
                    ocPconst.SetCurrentSignatureValue(ocPconst.Range.Max, False)
                    makeMessage(oc, OCChangeInfo, "08", "10")
                    Pconst = ocPconst.Range.Max
                End If
            End Sub


            ''' <summary>
            ''' Clamps the first two point setpoints against their own ranges, reporting them under
            ''' options "19" and "20". Their order is enforced by the ranges set earlier, not here.
            ''' </summary>
            Private Sub AdaptV1V2(ByRef oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal ocV1 As IOrderCodeOption, ByVal ocV2 As IOrderCodeOption, ByRef V1 As Double, ByRef V2 As Double)
                If V1 < ocV1.Range.Min Then
                    ocV1.SetCurrentSignatureValue(ocV1.Range.Min, False)
                    makeMessage(oc, OCChangeInfo, "08", "19")
                    V1 = ocV1.Range.Min
                End If
                If V1 > ocV1.Range.Max Then
                    ocV1.SetCurrentSignatureValue(ocV1.Range.Max, False)
                    makeMessage(oc, OCChangeInfo, "08", "19")
                    V1 = ocV1.Range.Max
                End If
                If V2 < ocV2.Range.Min Then
                    ocV2.SetCurrentSignatureValue(ocV2.Range.Min, False)
                    makeMessage(oc, OCChangeInfo, "08", "20")
                    V2 = ocV2.Range.Min
                End If
                If V2 > ocV2.Range.Max Then
                    ocV2.SetCurrentSignatureValue(ocV2.Range.Max, False)
                    makeMessage(oc, OCChangeInfo, "08", "20")
                    V2 = ocV2.Range.Max
                End If
            End Sub

            ''' <summary>
            ''' Appends the option title with a leading space and remembers only the latest part and
            ''' option. After clamps on options "01" and then "02", the text lists both titles but
            ''' the part and option point at "02".
            ''' </summary>
            Private Sub makeMessage(ByRef oc As IOrderCode, OCChangeInfoIn As OrdercodeChangeInfo, ocPart As String, ocOption As String)
                myMessage = myMessage & " " & oc.GetPart(ocPart).GetOption(ocOption).Title
                myMessagePart = ocPart
                myMessageOption = ocOption
            End Sub

            ''' <summary>
            ''' Resolves the translating service on each call.
            ''' </summary>
            Private Function Translate(_s As String) As String
                Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Return translatingService.Translate(_s)
            End Function

            ''' <summary>
            ''' Changes the passed change-info object in place; the call site ignores the return
            ''' value. The text is the translation of "Values Changed", a colon and the collected
            ''' titles, and the new value and segment are those of the last clamped option.
            ''' </summary>
            Private Function makeOCChangeinfo(ByRef oc As IOrderCode, OCChangeInfoIn As OrdercodeChangeInfo) As OrdercodeChangeInfo
                OCChangeInfoIn.InfoText = Translate("Values Changed") & ":" & myMessage
                ' HERE WE SET NEW VALUE
                OCChangeInfoIn.NewValue = oc.GetPart(myMessagePart).GetOption(myMessageOption).CurrentSignature
                OCChangeInfoIn.ChangedSegmentViews.Add(oc.GetPart(myMessagePart).GetOption(myMessageOption))
                OCChangeInfoIn.RuleSignatureNew = oc.GetPart(myMessagePart).GetOption(myMessageOption).CurrentSignature
                OCChangeInfoIn.RuleOptTitle = oc.GetPart(myMessagePart).GetOption(myMessageOption).Title
                Return OCChangeInfoIn
            End Function


            ''' <summary>
            ''' Turns the coefficient row and one controller row into either the volume limits or
            ''' the pressure limits, depending on the controller's Bezug. An exception stops the
            ''' method silently and leaves the fields as they were.
            ''' </summary>
            Private Sub calculateRanges(ByRef oc As IOrderCode, ByRef myControllerIn As Volumeflowcontrollers_ControllerLegacy, unitConversionFactorTable_V As Double)
                Dim V1min As Double
                Dim V1max As Double
                Dim D1 As Double
                Dim D2 As Double
                Dim Type_of_measurement_low As Double
                Dim Type_of_measurement_high As Double
                Dim Volumenstrombereich_Min1 As Double
                Dim Volumenstrombereich_Min2 As Double
                Dim Volumenstrombereich_Max1 As Double
                Dim Volumenstrombereich_Max2 As Double
                Dim V1 As Double

                If Not oc.SerieAlias.Equals("LVC") AndAlso Not oc.SerieAlias.Equals("TVE") Then
                    ' The base flow is the coefficient CWert_l_s times 3.6. LVC and TVE skip it
                    ' because they take their limits directly from the row.
                    V1 = myBasic_Unit_C.CWert_l_s.Value * 3.6
                End If


                ' D1 and D2 bound the differential pressure from the coefficient row. The square
                ' roots below use them together with the transmitter limits.
                D1 = myBasic_Unit_C.Dpwmin.Value
                D2 = myBasic_Unit_C.DPwmax.Value


                '' Controllergrößen
                Try
                    ' Takes the first run of digits in the text, so "12.5" yields 12. Text without
                    ' digits makes the conversion fail, and the Catch below then ends the method.
                    Type_of_measurement_low = CDbl(Regex.Match(myControllerIn.TransmitterNutzung_Minimalwert, "\d+").ToString())
                    Type_of_measurement_high = CDbl(Regex.Match(myControllerIn.TransmitterNutzung_Maximalwert, "\d+").ToString())

                    ' Two factors each from Einstellbereich for the minimum setpoint and
                    ' Einstellbereich1 for the maximum setpoint, each limited to 0..1 by
                    ' makeRangeFactorFromText.
                    Volumenstrombereich_Min1 = makeRangeFactorFromText(myControllerIn.Einstellbereich, 1)
                    Volumenstrombereich_Min2 = makeRangeFactorFromText(myControllerIn.Einstellbereich, 2)
                    Volumenstrombereich_Max1 = makeRangeFactorFromText(myControllerIn.Einstellbereich1, 1)
                    Volumenstrombereich_Max2 = makeRangeFactorFromText(myControllerIn.Einstellbereich1, 2)

                    If (oc.SerieAlias.Equals("LVC") Or oc.SerieAlias.Equals("TVE")) Then
                        ' LVC and TVE use the technical minimum and the nominal flow of the
                        ' coefficient row as their flow span.
                        Dim nominalSize As Integer = CInt(oc.GetPart("02").GetOption("01").CurrentPresentation)
                        V1min = myBasic_Unit_C.Vtechmin.Value
                        V1max = myBasic_Unit_C.vnom.Value

                    Else
                        ' The flow span follows the square root of the usable pressure. For
                        ' example, with D1 20, transmitter low 10, factor 1 and base flow 36, the
                        ' result is sqrt(20) × 36 = 160.997, which rounds up to 161. With D2 300
                        ' and transmitter high 250, it is sqrt(250) × 36 = 569.2, which rounds
                        ' down to 569.
                        V1min = Math.Ceiling(Math.Sqrt(Math.Max(D1, Type_of_measurement_low) * myBasic_Unit_C.FactorMaster_slave) * V1)
                        V1max = Math.Floor(Math.Sqrt(Math.Min(D2, Type_of_measurement_high) * myBasic_Unit_C.FactorMaster_slave) * V1)
                    End If

                    Select Case myControllerIn.Bezug
                        Case "Vnenn", "Vmax"
                            ' Each volume limit is the span top times its factor, but never below
                            ' V1min. For example, V1min 161, V1max 569 and factors 0.2 and 0.8
                            ' give Vmin_min = ceiling(max(161, 113.8)) = 161 and Vmin_max =
                            ' floor(max(161, 455.2)) = 455.
                            Vmin_min = Math.Ceiling(Math.Max(V1min * unitConversionFactorTable_V, V1max * Volumenstrombereich_Min1 * unitConversionFactorTable_V))
                            Vmin_max = Math.Floor(Math.Max(V1min * unitConversionFactorTable_V, V1max * Volumenstrombereich_Min2 * unitConversionFactorTable_V))
                            Vmax_min = Math.Ceiling(Math.Max(V1min * unitConversionFactorTable_V, V1max * Volumenstrombereich_Max1 * unitConversionFactorTable_V))
                            Vmax_max = Math.Floor(Math.Max(V1min * unitConversionFactorTable_V, V1max * Volumenstrombereich_Max2 * unitConversionFactorTable_V))
                        Case "Pnenn"
                            ' Pressure limits scale the transmitter's upper value by the factors,
                            ' and the lower limits never fall below the transmitter's lower value.
                            ' CInt rounds half to even, so 12.5 becomes 12.
                            Pmin_min = CInt(Math.Max(Type_of_measurement_low, Type_of_measurement_high * Volumenstrombereich_Min1))
                            Pmin_max = CInt(Type_of_measurement_high * Volumenstrombereich_Min2)
                            Pmax_min = CInt(Math.Max(Type_of_measurement_low, Type_of_measurement_high * Volumenstrombereich_Max1))
                            Pmax_max = CInt(Type_of_measurement_high * Volumenstrombereich_Max2)
                        Case Else
                            ' A "+/-" in the maximum text marks a two-sided transmitter. Options
                            ' "16" and "17" of part "08" choose the sign of each range, and a
                            ' "negative" choice swaps the ends. For example, "+/-20" and "+/-300"
                            ' with "negative" give -300..-20.
                            If (myControllerIn.TransmitterNutzung_Maximalwert.Contains("+/-")) Then

                                If oc.GetPart("08").GetOption("16").CurrentSignature.GetValue(Of String)().Equals("negative") Then
                                    Pmin_max = CDbl(myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "")) * -1
                                    Pmin_min = CDbl(myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "")) * -1
                                Else
                                    Pmin_min = CDbl(myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", ""))
                                    Pmin_max = CDbl(myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", ""))
                                End If

                                If oc.GetPart("08").GetOption("17").CurrentSignature.GetValue(Of String)().Equals("negative") Then
                                    Pmax_max = CDbl(myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "")) * -1
                                    Pmax_min = CDbl(myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "")) * -1
                                Else
                                    Pmax_min = CDbl(myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", ""))
                                    Pmax_max = CDbl(myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", ""))
                                End If

                                ' When option "18" is changeable, it decides the minimum-pressure
                                ' range alone, replacing the choice made above: "positive" keeps
                                ' the plain values, and any other value uses the negated, swapped
                                ' ones.
                                If oc.GetPart("08").GetOption("18").AccessState = AccessState.RelevantChangeable Then
                                    If oc.GetPart("08").GetOption("18") IsNot Nothing AndAlso oc.GetPart("08").GetOption("18").CurrentSignature.GetValue(Of String)().Equals("positive") Then
                                        Pmin_min = CDbl(myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", ""))
                                        Pmin_max = CDbl(myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", ""))
                                    Else
                                        Pmin_min = CDbl(myControllerIn.TransmitterNutzung_Maximalwert.Replace("+/-", "")) * -1
                                        Pmin_max = CDbl(myControllerIn.TransmitterNutzung_Minimalwert.Replace("+/-", "")) * -1
                                    End If
                                End If

                            Else
                                ' A one-sided transmitter gives both pressure ranges the same
                                ' limits, read from the texts with culture-dependent CDbl.
                                Pmin_min = CDbl(myControllerIn.TransmitterNutzung_Minimalwert)
                                Pmin_max = CDbl(myControllerIn.TransmitterNutzung_Maximalwert)
                                Pmax_min = CDbl(myControllerIn.TransmitterNutzung_Minimalwert)
                                Pmax_max = CDbl(myControllerIn.TransmitterNutzung_Maximalwert)
                            End If
                    End Select

                Catch ex As Exception
                End Try

            End Sub

            ''' <summary>
            ''' Sets both volume setpoints to the same span, from Volume1 to Volume5. For example,
            ''' 100 and 1000 with factor 0.2777… give 28..277.
            ''' </summary>
            Private Sub calculateRanges(ByRef oc As IOrderCode, ByRef myVFC_Series As VFC_SeriesLegacy, unitConversionFactorTable_V As Double)
                ' Die anderen Serien übernehmen die Werte einfach von Volume1->min und Volume5->max


                Vmin_min = Math.Ceiling(myVFC_Series.Volume1 * unitConversionFactorTable_V)
                Vmin_max = Math.Floor(myVFC_Series.Volume5 * unitConversionFactorTable_V)
                Vmax_min = Math.Ceiling(myVFC_Series.Volume1 * unitConversionFactorTable_V)
                Vmax_max = Math.Floor(myVFC_Series.Volume5 * unitConversionFactorTable_V)

            End Sub

            ' Parameter für Regular Expressions werden in der Datenbank als Text dargestellt z.B. 17.1080% für den maximalwert oder 0%....100% für den Volumenbereich
            'liefert die zugehörige Zahl als Faktor zw. 1..0 zurück 
            Private Function makeRangeFactorFromText(ByRef input As String, min_or_max As Integer) As Double ' Input Ranges z.B. "17.1080% / 0% ... 100%"
                ' Starts at 1, so a text of length 0 or 1 yields a factor of 1. Texts with a dot
                ' give two numbers: the digits before the dot, and the digits after the dot and
                ' one more character, up to the last character.
                Dim result As Double = 1
                If input.Length > 1 Then
                    If min_or_max = 1 Then
                        ' e.b. 17.1080%
                        If Not input.IndexOf(".") = -1 Then
                            ' For "17.1080%", the text before the dot is "17", which gives 0.17.
                            result = (CInt(input.Substring(0, input.IndexOf("."))) / 100)
                        Else
                            ' Without a dot the last character is dropped, so "50%" gives 0.5 for
                            ' both min_or_max values.
                            result = CInt(input.Substring(0, input.Length - 1)) / 100
                        End If
                    Else
                        If Not input.IndexOf(".") = -1 Then
                            ' For "17.1080%", the dot is at index 2, so reading starts at index 4
                            ' and takes three characters, "080", which gives 0.8.
                            Dim startIndex = input.IndexOf(".") + 2
                            result = (CInt(input.Substring(startIndex, input.Length - startIndex - 1)) / 100)
                        Else
                            result = (CInt(input.Substring(0, input.Length - 1)) / 100)
                        End If
                    End If
                End If
                ' The factor is limited to 0..1, so "150%" yields 1. Non-numeric text throws in
                ' CInt, and calculateRanges catches it.
                result = If(result < 0, 0, result)
                result = If(result > 1, 1, result)
                Return result
            End Function

        End Class
        ''' <summary>
        ''' Carries the inputs into the calculation thread and the result or exception back out.
        ''' Calculate writes it, and ExecuteThreadSave reads it only after Join.
        ''' </summary>
        Public Class ParameterObject
            Public oc As CYSADEX.Core.Model.IOC.IOrderCode
            Public OCChangeInfo As OrdercodeChangeInfo
            Public getActionParameterFirst As String
            Public getActionParametersSingle As String
            Public result As List(Of OrdercodeChangeInfo)
            Public calculationError As Exception
        End Class
    End Class
End Namespace
