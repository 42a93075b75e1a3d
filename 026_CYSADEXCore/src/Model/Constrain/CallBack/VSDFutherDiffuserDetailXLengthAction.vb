' Sets the target option's range and its current value from part 09. The range runs from 0 up to
' option 01 minus option 02, in steps of 1. Whether zero is allowed comes from GetZeroAllowed. The
' current value is half of that span. The changed option is recorded in the given change info,
' which is returned alone.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Constrain.BaseClasses

Namespace Model.Constrain.CallBack

Public Class VSDFutherDiffuserDetailXLengthAction
	Inherits ActionBase

	Public Overrides Function Execute(ByVal oc As IOC.IOrderCode, OCChangeInfo As OC.OrdercodeChangeInfo) As System.Collections.Generic.List(Of OC.OrdercodeChangeInfo)

		Dim min As Double = 0
		Dim max As Double = Convert.ToDouble(oc.GetPart("09").GetOption("01").CurrentPresentation) - Convert.ToDouble(oc.GetPart("09").GetOption("02").CurrentPresentation)
		Dim step_ As Double = 1
		' Half of the span, rounded up. Example: 01 = 1001 and 02 = 200 give max 801 and current
		' Ceiling(400.5) = 401, which lies inside 0..801 whenever max is not negative.
		Dim current As Double  = Math.Ceiling((Convert.ToDouble(oc.GetPart("09").GetOption("01").CurrentPresentation) - Convert.ToDouble(oc.GetPart("09").GetOption("02").CurrentPresentation)) / 2)
		Dim zeroAllowed As Boolean = GetZeroAllowed(Me, oc)
		Dim partView As IOrderCodeOption = oc.GetPart(Part).GetOption(Opt)
		partView.SetRange(New Range(min, max, step_, zeroAllowed, True))
		partView.SetCurrentSignatureValue(current, True)

		OCChangeInfo.ChangedSegmentViews.Add(partView)

		Return New List(Of OrdercodeChangeInfo) From {OCChangeInfo}

	End Function
End Class
End Namespace
