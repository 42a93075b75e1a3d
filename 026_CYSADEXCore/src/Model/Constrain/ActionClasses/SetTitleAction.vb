' Replaces the title of the option selected by Part and Opt with the action's single parameter and
' reports that option as changed through the incoming record.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Constrain.BaseClasses

Namespace Model.Constrain.ActionClasses
	Public Class SetTitleAction
		Inherits ActionBase

		Public Sub New()
		End Sub

		Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim changeInfo As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)()
			' Single throws unless exactly one parameter is configured.
			Dim Title As String = GetActionParameters(Me).Single()
			Dim ocOption As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
			CType(ocOption, OrderCodeOption).SetTitle(Title)

			OCChangeInfo.InfoText = String.Empty
			OCChangeInfo.ChangedOption = ocOption
			OCChangeInfo.ChangedSegmentViews.Add(ocOption)
			changeInfo.Add(OCChangeInfo)

			Return changeInfo
		End Function
	End Class
End Namespace
