' Reads three numeric presentations from part 09 (options 01, 02 and 03), subtracts the second and
' third from the first, and writes the difference as the current signature value of the option
' named by the inherited Part and Opt. That option is recorded in the passed change info, which is
' returned as the only list entry.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Constrain.BaseClasses

Namespace Model.Constrain.CallBack

Public Class VSDFutherDiffuserDetailCLengthAction
	Inherits ActionBase

	Public Overrides Function Execute(ByVal oc As IOC.IOrderCode, OCChangeInfo As OC.OrdercodeChangeInfo) As System.Collections.Generic.List(Of OC.OrdercodeChangeInfo)

		Dim overAllHeight As Double = CType(oc.GetPart("09").GetOption("01").CurrentPresentation, Double)
		Dim radiusArch As Double = CType(oc.GetPart("09").GetOption("02").CurrentPresentation, Double)
		Dim diffuserHeight As Double = CType(oc.GetPart("09").GetOption("03").CurrentPresentation, Double)

		' Example: 2000 - 300 - 500 = 1200. The result is not clamped, so a value below zero is
		' written as it is.
		Dim newStraightLineLengthB As Double = overAllHeight - radiusArch - diffuserHeight

		Dim partView As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
		partView.SetCurrentSignatureValue(newStraightLineLengthB, True)

		OCChangeInfo.ChangedSegmentViews.Add(partView)

		Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}
	End Function
End Class
End Namespace
