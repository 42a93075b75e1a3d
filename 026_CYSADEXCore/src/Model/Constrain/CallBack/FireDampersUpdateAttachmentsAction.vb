Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain.CallBack
''' <summary>
''' Chooses the BF, BFN or BFL attachment group from the damper width and height in part 03.
''' </summary>
Public Class FireDampersUpdateAttachmentsAction
	Inherits ActionBase
	Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
		Dim optMechanicalAttachmentsAround As IOrderCodeOption = oc.GetPart("06").GetOption("01")

		Dim intValueWidth As Integer
		Dim intValueHigth As Integer
		Dim optAttachments1 As String = String.Empty

		' The part before the first underscore is kept when the selection is moved to another
		' group.
		Dim arrCurrentMechanicalAttachmentsAround = optMechanicalAttachmentsAround.CurrentSignature.SignaturKey.Split("_")

		' If either dimension is not an integer, states and the selection are left unchanged.
		If Integer.TryParse(oc.GetPart("03").GetOption("01").CurrentPresentation, intValueWidth) AndAlso Integer.TryParse(oc.GetPart("03").GetOption("02").CurrentPresentation, intValueHigth) Then
			' Example: 1300×400 gives BF, 1000×300 gives BFN and 250×250 gives BFL.
			If intValueWidth > 1200 OrElse intValueHigth > 600 Then
				''- All the option under the BF section of the option for the same part will be unselectable
				''- The option itself will only gets selected
				optAttachments1 = "BF"
				' EndsWith("_BF") does not match "_BFN" or "_BFL", so the three suffix groups stay
				' disjoint.
				For Each item As Signature In (From a In oc.GetPart("06").GetOption("01").GetSignatures() Where a.SignaturKey.EndsWith("_BFN") OrElse a.SignaturKey.EndsWith("_BFL"))
					item.SetState(AccessStateSignature.UnSelectable)
				Next
				For Each item As Signature In (From a In oc.GetPart("06").GetOption("01").GetSignatures() Where a.SignaturKey.EndsWith("_BF"))
					item.SetState(AccessStateSignature.Selectable)
				Next
			ElseIf intValueWidth > 250 OrElse intValueHigth > 250 Then
				''- All the option under the BFN section of the option for the same part will be unselectable
				''- The option itself will only gets selected
				optAttachments1 = "BFN"
				For Each item As Signature In (From a In oc.GetPart("06").GetOption("01").GetSignatures() Where a.SignaturKey.EndsWith("_BF") OrElse a.SignaturKey.EndsWith("_BFL"))
					item.SetState(AccessStateSignature.UnSelectable)
				Next
				For Each item As Signature In (From a In oc.GetPart("06").GetOption("01").GetSignatures() Where a.SignaturKey.EndsWith("_BFN"))
					item.SetState(AccessStateSignature.Selectable)
				Next
			Else
				''- All the option under the BFL section of the option for the same part will be unselectable
				''- The option itself will only gets selected
				optAttachments1 = "BFL"
				For Each item As Signature In (From a In oc.GetPart("06").GetOption("01").GetSignatures() Where a.SignaturKey.EndsWith("_BFN") OrElse a.SignaturKey.EndsWith("_BF"))
					item.SetState(AccessStateSignature.UnSelectable)
				Next
				For Each item As Signature In (From a In oc.GetPart("06").GetOption("01").GetSignatures() Where a.SignaturKey.EndsWith("_BFL"))
					item.SetState(AccessStateSignature.Selectable)
				Next
			End If
			''- If option currently has selected signature from BF section
			If optMechanicalAttachmentsAround.CurrentSignature.SignaturKey.Contains("BF") Then
				''- Get the current signature
				Dim strNewSelectedSignature = $"{arrCurrentMechanicalAttachmentsAround(0)}_{optAttachments1}"
				''- Set the current attachement for the same part
				oc.GetPart("06").GetOption("01").SetCurrent(strNewSelectedSignature)
			End If
		End If
		Return New List(Of OrdercodeChangeInfo) From {
			OCChangeInfo
		}
	End Function

End Class
End Namespace
