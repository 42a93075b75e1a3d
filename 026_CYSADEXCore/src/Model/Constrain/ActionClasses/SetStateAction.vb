' Applies an access-state change, described by a constraint rule's action parameters, to
' signatures, parts or options of an order code, and returns the change records. Execute reads the
' parameter list once. It dispatches on the list's length and on the type of its first parameter.
' Two parameters go to the signature, part or option handler. Four parameters with a signature
' first go to the handler that also switches the current signature. The Part and Opt members
' inherited from ActionBase select the option for the signature and option cases. Handlers fill
' the incoming OrdercodeChangeInfo, or a new record built from its fields, and return it in a
' list.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.BasesClasses
Imports CYSADEX.Core.Service

Namespace Model.Constrain.ActionClasses
	Public Class SetStateAction
		Inherits ActionBase

		Public Sub New()
		End Sub

		Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim paramList As List(Of String) = GetActionParameters(Me)
			' Any count other than 2 or 4, for example 3, returns the incoming record unchanged in
			' a one-item list.
			If Not paramList.Count = 2 And Not paramList.Count = 4 Then Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}

			If paramList.Count = 2 Then
				If GetTypeOfFirstParameter(paramList) = ParameterType.SignatureParam Then
					Return SetStateSignatureWith2Parameter(paramList, oc, OCChangeInfo)
				ElseIf GetTypeOfFirstParameter(paramList) = ParameterType.PartParam Then
					Return SetStatePartWith2Parameter(paramList, oc, OCChangeInfo)
				ElseIf GetTypeOfFirstParameter(paramList) = ParameterType.OptParam Then
					Return SetStateOptWith2Parameter(paramList, oc, OCChangeInfo)
				End If
			End If

			If paramList.Count = 4 And GetTypeOfFirstParameter(paramList) = ParameterType.SignatureParam Then
				Return SetStateSignatureWith4Parameter(paramList, oc, OCChangeInfo)
			End If

			' Reached for four parameters whose first is not a signature parameter, or two whose
			' first type matches none of the three branches.
			Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
		End Function

		''' <summary>
		''' Applies one signature state to each listed signature that exists on the option chosen by
		''' Part and Opt, skipping unknown keys, and reports a single new record.
		''' </summary>
		Private Function SetStateSignatureWith2Parameter(paramList As List(Of String), oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim signatureList As List(Of String) = GetSubKeyList(paramList.Item(0), ParameterType.SignatureParam)
			' Enum.Parse throws ArgumentException when the second parameter is not an
			' AccessStateSignature name, before anything is changed.
			Dim state As AccessStateSignature = CType([Enum].Parse(GetType(AccessStateSignature), paramList(1)), AccessStateSignature)
			Dim ocChangeinfoList As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)

			' The new record copies the incoming fields and rule name, and the option is added as
			' a changed view even when no listed signature exists.
			Dim ocChangeInfo_New = New OrdercodeChangeInfo(OCChangeInfo.ChangedSegmentViews, OCChangeInfo.ChangedOption, OCChangeInfo.OldValue, OCChangeInfo.NewValue) With {.RuleName = OCChangeInfo.RuleName}
			ocChangeInfo_New.ChangedSegmentViews.Add(oc.GetPart(Part).GetOption(Opt))
			ocChangeinfoList.Add(ocChangeInfo_New)

			For Each signatureKey As String In signatureList
				If SignatureExists(oc, signatureKey) Then
					' UnSelectable takes its own path because the current signature may then need
					' replacing.
					If state = AccessStateSignature.UnSelectable Then
						SetNewSignatureAccessStateSignatureIfSignatureStateIsUnSelectable(oc, ocChangeInfo_New, state, signatureKey)
					Else
						CType(oc.GetPart(Part).GetOption(Opt).GetSignature(signatureKey), Signature).SetState(state)
					End If
				End If
			Next

			Return ocChangeinfoList
		End Function

		''' <summary>
		''' If the signature just made unselectable is the option's current one, the first signature
		''' by index that is not UnSelectable becomes current quietly; if all are UnSelectable the
		''' current one stays. Example: A current, B and C selectable, A set UnSelectable, so B
		''' becomes current.
		''' </summary>
		Private Sub SetNewSignatureAccessStateSignatureIfSignatureStateIsUnSelectable(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, newState As AccessStateSignature, Signature As String)
			CType(oc.GetPart(Part).GetOption(Opt).GetSignature(Signature), OC.Signature).SetState(newState)

			If oc.GetPart(Part).GetOption(Opt).CurrentSignature.SignaturKey = oc.GetPart(Part).GetOption(Opt).GetSignature(Signature).SignaturKey Then
				Dim countOfSignatures As Integer = oc.GetPart(Part).GetOption(Opt).GetSignatures().Count

				For i As Integer = 0 To countOfSignatures - 1
					If Not oc.GetPart(Part).GetOption(Opt).GetSignature(i).State = AccessStateSignature.UnSelectable Then
						CType(oc.GetPart(Part).GetOption(Opt), OrderCodeOption).SetCurrentQuiet(oc.GetPart(Part).GetOption(Opt).GetSignature(i).SignaturKey)
						' Setting i to the last index makes Next end the loop, so only the first
						' selectable signature is taken.
						i = countOfSignatures - 1
					End If
				Next
			End If
		End Sub

		''' <summary>
		''' Makes the named sub-signature current only when it is not already current, filling the
		''' record with old and new values, the info text, the option title and the current
		''' signature of the rule's own part and option.
		''' </summary>
		Private Function SetNewSignatureToCurrent4Param(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, newState As AccessStateSignature, Signature As String, infoText As String) As List(Of OrdercodeChangeInfo)

			If Not oc.GetPart(Part).GetOption(Opt).CurrentSignature.SignaturKey = oc.GetPart(Part).GetOption(Opt).GetSignature(Signature).SignaturKey Then
				Dim ocService As OCService = CType(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IOCService), OCService)
				OCChangeInfo.OldValue = oc.GetPart(Part).GetOption(Opt).CurrentSignature
				' The rule is looked up by the record's rule name, falling back to subrules;
				' finding neither throws before the current signature changes.
				Dim rule As RuleBase = ocService.GetRuleByName(OCChangeInfo.RuleName, oc.OrdercodeID, oc.RuleSetName)

				If rule Is Nothing Then
					rule = ocService.GetSubRuleByName(OCChangeInfo.RuleName, oc.OrdercodeID, oc.RuleSetName)
				End If
				If rule Is Nothing Then Throw New InvalidOperationException("No rule or subrule found!")

				CType(oc.GetPart(Part).GetOption(Opt), OrderCodeOption).SetCurrentQuiet(Signature)
				OCChangeInfo.InfoText = infoText
				OCChangeInfo.NewValue = oc.GetPart(Part).GetOption(Opt).CurrentSignature
				OCChangeInfo.ChangedSegmentViews.Add(oc.GetPart(Part).GetOption(Opt))
				OCChangeInfo.RuleSignatureNew = oc.GetPart(rule.OCPart).GetOption(rule.OCOpt).CurrentSignature
				OCChangeInfo.RuleOptTitle = oc.GetPart(Part).GetOption(Opt).Title
			End If

			Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
		End Function

		Private Function SetStatePartWith2Parameter(paramList As List(Of String), oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim partList As List(Of String) = GetSubKeyList(paramList.Item(0), ParameterType.PartParam)
			Dim ocChangeinfoList As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)()
			Dim state As AccessState = CType([Enum].Parse(GetType(AccessState), paramList.Item(1)), AccessState)

			For Each partKey As String In partList
				If Not Extensions.VBLang.IsNothing(oc.GetPart(partKey)) Then
					' Each existing part receives the same record, so with three parts the result
					' holds that one object three times and its changed views list all three
					' parts.
					ocChangeinfoList.AddRange(SetNewPartAccessState(DirectCast(oc.GetPart(partKey), OrderCodePart), state, OCChangeInfo))
				End If
			Next

			Return ocChangeinfoList
		End Function

		''' <summary>
		''' Clears the info text on every call; the returned list wraps the caller's record itself.
		''' </summary>
		Private Function SetNewPartAccessState(ocPart As OrderCodePart, newState As AccessState, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			ocPart.SetState(newState)
			OCChangeInfo.InfoText = String.Empty
			OCChangeInfo.ChangedSegmentViews.Add(ocPart)

			Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
		End Function

		Private Function SetNewOptAccessState(ocOpt As OrderCodeOption, newState As AccessState, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			ocOpt.SetState(newState)
			OCChangeInfo.InfoText = String.Empty
			OCChangeInfo.ChangedSegmentViews.Add(ocOpt)

			Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
		End Function

		Private Function SetStateOptWith2Parameter(paramList As List(Of String), oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim optList As List(Of String) = GetSubKeyList(paramList.Item(0), ParameterType.OptParam)
			Dim ocChangeinfoList As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)()
			Dim state As AccessState = CType([Enum].Parse(GetType(AccessState), paramList.Item(1)), AccessState)

			For Each iOpt As String In optList
				' All options are looked up under the single Part, and missing part or option
				' names are skipped.
				If Not Extensions.VBLang.IsNothing(oc.GetPart(Part)) Then
					If Not Extensions.VBLang.IsNothing(oc.GetPart(Part).GetOption(iOpt)) Then
						ocChangeinfoList.AddRange(SetNewOptAccessState(CType(oc.GetPart(Part).GetOption(iOpt), OrderCodeOption), state, OCChangeInfo))
					End If
				End If
			Next

			Return ocChangeinfoList
		End Function

		''' <summary>
		''' Parameter 0 lists signatures, 1 is the state, 2 is the sub-signature to make current and
		''' 3 is the info text.
		''' </summary>
		Private Function SetStateSignatureWith4Parameter(paramList As List(Of String), oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim signatureList As List(Of String) = GetSubKeyList(paramList(0), ParameterType.SignatureParam)
			Dim subSignatureList As List(Of String) = GetSubKeyList(paramList(2), ParameterType.SignatureParam)
			Dim ocChangeinfoList As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)

			' With exactly one signature, its state is set unconditionally and then the
			' sub-signature is made current.
			If signatureList.Count = 1 And subSignatureList.Count = 1 Then
				Dim state As AccessStateSignature = CType([Enum].Parse(GetType(AccessStateSignature), paramList(1)), AccessStateSignature)
				CType(oc.GetPart(Part).GetOption(Opt).GetSignature(signatureList(0)), Signature).SetState(state)
				ocChangeinfoList.AddRange(SetNewSignatureToCurrent4Param(oc, OCChangeInfo, state, subSignatureList(0), paramList(3)))
			ElseIf signatureList.Count > 1 And subSignatureList.Count = 1 Then
				Dim state As AccessStateSignature = CType([Enum].Parse(GetType(AccessStateSignature), paramList(1)), AccessStateSignature)
				Dim ocOption As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)

				' With several signatures, the state is applied only to the current signature, and
				' only if it is listed; otherwise nothing changes.
				If signatureList.Contains(ocOption.CurrentSignature.SignaturKey) Then

					CType(ocOption.GetSignature(ocOption.CurrentSignature.SignaturKey), Signature).SetState(state)
					ocChangeinfoList.AddRange(SetNewSignatureToCurrent4Param(oc, OCChangeInfo, state, subSignatureList(0), paramList(3)))
				End If
			End If

			' Any other combination, such as two sub-signatures, returns an empty list rather than
			' the incoming record.
			Return ocChangeinfoList
		End Function
	End Class
End Namespace
