' Copies the numeric presentation of part 02 option 01 into the current signature value of the
' option named by the inherited Part and Opt. It then records that option in the given change info
' and returns the change info as the only list item.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Constrain.BaseClasses

Namespace Model.Constrain.CallBack

Public Class VSDFutherDiffuserDetailFaceLengthAction
	Inherits ActionBase

	Public Overrides Function Execute(ByVal oc As IOC.IOrderCode, OCChangeInfo As OC.OrdercodeChangeInfo) As System.Collections.Generic.List(Of OC.OrdercodeChangeInfo)

		Dim overAllHeight As Double = CType(oc.GetPart("02").GetOption("01").CurrentPresentation, Double)

		Dim partView As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
		partView.SetCurrentSignatureValue(overAllHeight, True)

		OCChangeInfo.ChangedSegmentViews.Add(partView)

		Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}

	End Function
End Class
End Namespace
