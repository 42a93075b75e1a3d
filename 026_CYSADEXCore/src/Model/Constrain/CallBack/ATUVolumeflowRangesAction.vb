' Derives volume-flow range limits for a volume-flow controller order code and writes them into
' part 601. Execute reads the action parameter and hands the order code to a new VolumeFlowRange,
' whose ExecuteThreadSave runs Calculate on a separate thread and waits for it. Inputs go into
' that thread and results come back through a ParameterObject. Calculate reads the series, size
' and unit options, looks up coefficient records from repositories obtained through the service
' locator, and computes four rounded limits. It returns the change info as the only list entry.
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.Helper
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports NCalc
Imports Tools.Interchange



Namespace Model.Constrain.CallBack
Public Class ATUVolumeflowRangesAction
	Inherits ActionBase

	Dim myBasic_Unit_C_Repository As IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository)
	Dim myBasic_Unit_C As Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy

	Dim myController_Repository As IVolumeflowcontrollers_ControllerRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_ControllerRepository)
	Dim myController As Volumeflowcontrollers_ControllerLegacy

	Dim result As List(Of OrdercodeChangeInfo)
	''' <summary>
	''' Holds the worker-thread calculation. Calculate assigns the instance fields oc, OCChangeInfo,
	''' result, myBasic_Unit_C and myController, so one instance should not run two calculations at
	''' once.
	''' </summary>
	Public Class VolumeFlowRange

		Dim thread As Threading.Thread = Nothing
		Public _state As ConnectionState = ConnectionState.Closed
		Public myActionBase As ActionBase
		Private communicationThread As Threading.Thread

		Private oc As IOrderCode
		Private OCChangeInfo As OrdercodeChangeInfo

		Dim result As List(Of OrdercodeChangeInfo)

		Dim myController As Volumeflowcontrollers_ControllerLegacy
		Dim myController2 As Volumeflowcontrollers_ControllerLegacy

		Dim myVFC_Series_Repository As IVFC_SeriesRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IVFC_SeriesRepository)
		Dim myVFC_Series As VFC_SeriesLegacy

		Dim myBasic_Unit_C_Repository As IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository)
		Dim myBasic_Unit_C As Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy

		Dim myController_Repository As IVolumeflowcontrollers_ControllerRepository = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IVolumeflowcontrollers_ControllerRepository)
		Dim myMessage As String
		Dim myMessagePart As String
		Dim myMessageOption As String

		Dim Vmin_min As Double
		Dim Vmin_max As Double

		Dim Vmax_min As Double
		Dim Vmax_max As Double

		Dim Vmin_min_warm As Double
		Dim Vmin_max_warm As Double

		Dim Vmax_min_warm As Double
		Dim Vmax_max_warm As Double

		Dim Pmin_min As Double
		Dim Pmin_max As Double

		Dim Pmax_min As Double
		Dim Pmax_max As Double

		''' <summary>
		''' Runs Calculate on its own thread and blocks on Join until it finishes. Returns Nothing
		''' when Calculate returns False, because parameter.result is then never set. An exception
		''' raised in Calculate is thrown again here.
		''' </summary>
		Public Function ExecuteThreadSave(ByVal oc As IOrderCode, ByVal OCChangeInfo As OrdercodeChangeInfo, ByVal getActionParameterFirst As String, ByVal getActionParametersSingle As String) As List(Of OrdercodeChangeInfo)

			Dim parameters = New ParameterObject()

			parameters = New ParameterObject()
			parameters.oc = oc
			parameters.OCChangeInfo = OCChangeInfo
			parameters.getActionParameterFirst = getActionParameterFirst
			parameters.getActionParametersSingle = getActionParametersSingle

			Dim myThread As Threading.Thread
			myThread = New Threading.Thread(AddressOf Calculate)
			myThread.Start(parameters)
			myThread.Join()
			If parameters.calculationError IsNot Nothing Then
				Throw New InvalidOperationException("Volume flow range calculation failed.", parameters.calculationError)
			End If
			Return parameters.result
		End Function
		''' <summary>
		''' Takes Object so that it can serve as the Thread.Start entry point. It returns True only
		''' for the "Get_Vmin_Vmax" parameter. Any exception is stored in parameter.calculationError
		''' for the caller to throw again rather than escaping on the worker thread.
		''' </summary>
		Public Function Calculate(ByVal obj As Object) As Boolean
			Dim parameter As ParameterObject
			parameter = CType(obj, ParameterObject)
			oc = parameter.oc
			OCChangeInfo = parameter.OCChangeInfo

			Dim HKS_gr As IOrderCodeOption = oc.GetPart("02").GetOption("01")
			Dim HKS_kl As IOrderCodeOption = oc.GetPart("02").GetOption("02")
			Dim HKS_Medium_Temp As IOrderCodeOption = oc.GetPart("02").GetOption("03")

			Dim DB_volumeflow As IOrderCodePart = oc.GetPart("08")
			Dim VFC As IOrderCodePart = oc.GetPart("12")

			Dim DB_Volumenstrom_von As IOrderCodeOption = DB_volumeflow.GetOption("01") '3.2.1
			Dim DB_Volumenstrom_bis As IOrderCodeOption = DB_volumeflow.GetOption("02") '3.2.2

			Dim ATU_Funktion As IOrderCodeOption = oc.GetPart("04").GetOption("01") '4.2.1

			Dim DB_Volumenstrom_Einheit As IOrderCodeOption = DB_volumeflow.GetOption("11")

			Dim VFC_Groesse As IOrderCodeOption = If(VFC Is Nothing, Nothing, VFC.GetOption("01"))

			Dim getActionParametersSingle As String = parameter.getActionParametersSingle
			Dim Vmin_max As Double
			Dim Vmin_min As Double
			Dim Vmax_max As Double
			Dim Vmax_min As Double
			Dim ValueTurnMin As Double = 1
			Dim ValueTurnMax As Double = 1

			myBasic_Unit_C = Nothing
			myController = Nothing

			Try
				Select Case getActionParametersSingle
					Case "Get_Vmin_Vmax"


						' Option 02/01 must exist, while missing options 02/02 and 02/03 are
						' passed as empty strings to the coefficient lookup.
						myBasic_Unit_C = myBasic_Unit_C_Repository.GetCoefficients(oc.SerieAlias, HKS_gr.CurrentSignature.Presentation, If(HKS_kl Is Nothing, "", HKS_kl.CurrentSignature.Presentation), If(HKS_Medium_Temp Is Nothing, "", HKS_Medium_Temp.CurrentSignature.Presentation))
						' The factor stays 1 for any unit key other than "l_s". For "l_s" it
						' becomes 1/3.6, because 1 m³/h equals 1000/3600 l/s.
						If (DB_Volumenstrom_Einheit.CurrentSignature.SignaturKey.Equals("m3_h")) Then ValueTurnMin = 1

						If (DB_Volumenstrom_Einheit.CurrentSignature.SignaturKey.Equals("l_s")) Then ValueTurnMin = 1 / 3.6 ';  D / 3.6

						' And binds tighter than OrElse, so the test is: any listed series, or a
						' VME/VMR/VMRK series whose ATU function key is "None".
						If {"LVC", "TVE", "TVE-Q", "RN", "EN", "VFL", "VFC", "RN-Ex", "EN-Ex", "TVS", "TVB", "Leo"}.Contains(oc.SerieAlias) OrElse
						{"VME", "VMR", "VMRK"}.Contains(oc.SerieAlias) And ATU_Funktion.CurrentSignature.SignaturKey = "None" Then
							' Limits come straight from the coefficient record. For example, vnom
							' 1000 with unit l_s gives Floor(1000/3.6) = Floor(277.8) = 277.
							Vmin_max = Math.Ceiling(CDbl(myBasic_Unit_C.Vtechmin * ValueTurnMin))
							Vmin_min = Math.Floor(CDbl(myBasic_Unit_C.vnom * ValueTurnMin))
							Vmax_max = Vmin_max
						Else
							Dim dpwmin = (myBasic_Unit_C.Dpwmin.Value)
							Dim dpwmax = (myBasic_Unit_C.DPwmax.Value)
							Dim CWert_m3_h = (myBasic_Unit_C.CWert_m3_h.Value)
							Dim FactorMaster_slave = (myBasic_Unit_C.FactorMaster_slave.Value)

							' When part 12 is absent, "RS" is used in place of the VFC size. In
							' that case VFC_Groesse is Nothing and is not read.
							myController = myController_Repository.GetCoefficients(oc.SerieAlias, ATU_Funktion.CurrentSignature.GetValue(Of String), If(VFC Is Nothing, "RS", VFC_Groesse.CurrentSignature.GetValue(Of String)), myBasic_Unit_C.Torque_min.Value, "")


							Dim TransmitterNutzung_Minimalwert = CType(myController.TransmitterNutzung_Minimalwert, Double)
							Dim TransmitterNutzung_Maximalwert = CType(myController.TransmitterNutzung_Maximalwert, Double)

							' The lower limit uses the larger of dpwmin and the transmitter
							' minimum, and the upper limit uses the smaller of dpwmax and the
							' transmitter maximum. For example, dpwmin 5, transmitter minimum 4,
							' factor 1 and C value 100 give Ceiling(Sqrt(5)·100) = Ceiling(223.6)
							' = 224.
							Vmin_max = Math.Ceiling(Math.Sqrt(Math.Max(dpwmin, TransmitterNutzung_Minimalwert) * FactorMaster_slave) * CWert_m3_h * ValueTurnMin)
							Vmin_min = Math.Floor(Math.Sqrt(Math.Min(dpwmax, TransmitterNutzung_Maximalwert) * FactorMaster_slave) * CWert_m3_h * ValueTurnMin)

							If {"BC0", "BM0", "BM0-J6", "LK0", "LN0", "BUDN", "BUDNF", "BUSN", "BUSNF", "BUSS", "BUPN", "BUPNF", "BURN", "BURNF", "PG5"}.Contains(ATU_Funktion.CurrentSignature.GetValue(Of String)) Then
								' For these ATU functions the value is a fifth of Vmin_min,
								' rounded up. For example, Vmin_min 500 gives 100.
								Vmax_max = Math.Ceiling(Vmin_min * 0.2)
							Else
								Vmax_max = Vmin_max
							End If

						End If
						' Both branches end with Vmax_min equal to Vmin_min.
						Vmax_min = Vmin_min

						' Part 601 must exist with options 01 to 04, and these receive the limits
						' in the order Vmin_max, Vmin_min, Vmax_min, Vmax_max.
						oc.GetPart("601").GetOption("01").SetCurrentSignatureValue(Vmin_max, False)
						oc.GetPart("601").GetOption("02").SetCurrentSignatureValue(Vmin_min, False)
						oc.GetPart("601").GetOption("03").SetCurrentSignatureValue(Vmax_min, False)
						oc.GetPart("601").GetOption("04").SetCurrentSignatureValue(Vmax_max, False)

						result = New List(Of OrdercodeChangeInfo) From {OCChangeInfo}

						parameter.result = result
						Return True

					Case Else
						Return False
				End Select

			Catch ex As Exception
				parameter.calculationError = ex
				Return False
			End Try

		End Function
		''' <summary>
		''' For input "+/-5", "min" gives -5 and any other min_max gives 5. Input without the "+/-"
		''' prefix yields NaN.
		''' </summary>
		Private Function EstimateNumberWithSign(ByVal input As String, ByVal min_max As String) As Double
			Dim result As Double = Double.NaN
			Dim zeichen = If(min_max.Equals("min"), -1, 1)
			If input.StartsWith("+/-") Then
				result = Double.Parse(input.Replace("+/-", String.Empty)) * zeichen
			End If
			Return result
		End Function
	End Class

	<STAThread>
	Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
		result = New List(Of OrdercodeChangeInfo)
		Dim getActionParameterFirst As String = GetActionParameters(Me).First
		Dim getActionParametersSingle As String = GetActionParameters(Me).Single
		Dim volumeFlowRange As VolumeFlowRange
		volumeFlowRange = New VolumeFlowRange()
		result = volumeFlowRange.ExecuteThreadSave(oc, OCChangeInfo, getActionParameterFirst, getActionParametersSingle)

		Return result
	End Function

	''' <summary>
	''' Thread.Start accepts one Object argument, so this bundles the inputs for Calculate. It also
	''' carries back either the result list or the caught exception.
	''' </summary>
	Public Class ParameterObject
		Public oc As IOrderCode
		Public OCChangeInfo As OrdercodeChangeInfo
		Public getActionParameterFirst As String
		Public getActionParametersSingle As String
		Public result As List(Of OrdercodeChangeInfo)
		Public calculationError As Exception

	End Class


End Class
End Namespace
