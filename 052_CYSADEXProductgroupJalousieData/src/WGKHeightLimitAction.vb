' Caps a height option by bands of the current width and clamps the current height to that cap.
' The overrides give the minimum, maximum and step to SetOptRangeAction. Execute runs the base
' action first and then applies the same clamp-and-enforce step as the area limit.
Imports CYSADEX.Core.Model.Constrain.ActionClasses

Public Class WGKHeightLimitAction
	Inherits SetOptRangeAction

	Public Overrides Function Execute(ByVal oc As Core.Model.IOC.IOrderCode, ByVal OCChangeInfo As Core.Model.OC.OrdercodeChangeInfo) As System.Collections.Generic.List(Of Core.Model.OC.OrdercodeChangeInfo)
		Dim result = MyBase.Execute(oc, OCChangeInfo)

		Dim heightOption = oc.GetPart(Me.Part).GetOption(Me.Opt)
		' A current value above Range.Max is set to the maximum before EnforceRange is applied.
		If Integer.Parse(heightOption.CurrentPresentation) > heightOption.Range.Max Then
			heightOption.SetCurrentSignatureValue(heightOption.Range.Max, True)
		End If

		Me.EnforceRange(heightOption)

		Return result
	End Function

	Protected Overrides Function GetActionMin(ByVal action As Core.Model.Constrain.BaseClasses.ActionBase, ByVal ordercode As Core.Model.IOC.IOrderCode) As Double
		Return ordercode.GetPart("02").GetOption("02").Range.Min
	End Function

	Protected Overrides Function GetActionMax(ByVal action As Core.Model.Constrain.BaseClasses.ActionBase, ByVal ordercode As Core.Model.IOC.IOrderCode) As Double
		Dim maxHeight As Integer = Integer.MinValue
		Dim currentWidth = Integer.Parse(ordercode.GetPart("02").GetOption("01").CurrentPresentation)

		' The bands cover every whole width from 0 to 1997 without gaps, and wider bands give a
		' lower maximum. For example, width 1250 falls in 1198–1297, so the maximum is 1597. Width
		' 1800 falls in the wider band 1698–1897, so the maximum is 1097.
		If currentWidth >= 0 AndAlso currentWidth <= 1197 Then
			maxHeight = 1997
		ElseIf currentWidth >= 1198 AndAlso currentWidth <= 1297 Then
			maxHeight = 1597
		ElseIf currentWidth >= 1298 AndAlso currentWidth <= 1397 Then
			maxHeight = 1497
		ElseIf currentWidth >= 1398 AndAlso currentWidth <= 1497 Then
			maxHeight = 1397
		ElseIf currentWidth >= 1498 AndAlso currentWidth <= 1597 Then
			maxHeight = 1297
		ElseIf currentWidth >= 1598 AndAlso currentWidth <= 1697 Then
			maxHeight = 1197
		ElseIf currentWidth >= 1698 AndAlso currentWidth <= 1897 Then
			maxHeight = 1097
		ElseIf currentWidth >= 1898 AndAlso currentWidth <= 1997 Then
			maxHeight = 997
		Else
			' A negative width or one above 1997 has no band and throws NotSupportedException.
			' This exception propagates out of range evaluation.
			Throw New NotSupportedException(String.Format("LimitAction does not support sizes greater than {0}", 1997))
		End If

		Return maxHeight
	End Function

	Protected Overrides Function GetActionStep(ByVal action As Core.Model.Constrain.BaseClasses.ActionBase, ByVal ordercode As Core.Model.IOC.IOrderCode) As Double
		' The step width is the existing step of the height option, option 02 in part 02.
		Return ordercode.GetPart("02").GetOption("02").Range.StepWidth
	End Function

End Class
