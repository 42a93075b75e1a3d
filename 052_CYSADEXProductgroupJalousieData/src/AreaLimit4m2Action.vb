' Limits a size option so that its maximum depends on the current width, and clamps the current
' value to that maximum. GetActionMin, GetActionMax and GetActionStep supply the range inputs
' through the SetOptRangeAction overrides. Execute runs the base action first, then corrects a
' current value that lies above the range's maximum.
Imports CYSADEX.Core.Model.Constrain.ActionClasses

Public Class AreaLimit4m2Action
	Inherits SetOptRangeAction

	Public Overrides Function Execute(oc As Core.Model.IOC.IOrderCode, OCChangeInfo As Core.Model.OC.OrdercodeChangeInfo) As System.Collections.Generic.List(Of Core.Model.OC.OrdercodeChangeInfo)
		Dim result = MyBase.Execute(oc, OCChangeInfo)

		Dim sizeOption = oc.GetPart(Part).GetOption(Opt)
		' If the value is above the maximum, it is first set to Range.Max. EnforceRange is then
		' applied to the option as well.
		If Integer.Parse(sizeOption.CurrentPresentation) > sizeOption.Range.Max Then
			sizeOption.SetCurrentSignatureValue(sizeOption.Range.Max, True)
		End If

		Me.EnforceRange(sizeOption)

		Return result

	End Function

	Protected Overrides Function GetActionMin(action As Core.Model.Constrain.BaseClasses.ActionBase, ordercode As Core.Model.IOC.IOrderCode) As Double
		' The minimum is the existing minimum of option 02 in part 02, so only the maximum depends
		' on width.
		Return ordercode.GetPart("02").GetOption("02").Range.Min
	End Function

	Protected Overrides Function GetActionMax(action As Core.Model.Constrain.BaseClasses.ActionBase, ordercode As Core.Model.IOC.IOrderCode) As Double
		Dim width = Integer.Parse(ordercode.GetPart("02").GetOption("01").CurrentPresentation)
		' The maximum is floor(min(4720, 8000000 / (width - 100), 8000000 / width + 100)). For
		' width 2000 the terms are 4210.5 and 4100, so the result is 4100. For width 1000 both
		' terms are above 8000, so the cap of 4720 applies.
		Return CType(Math.Floor(Math.Min(4720, Math.Min(8000000 / (width - 100), 8000000 / width + 100))), Integer)
	End Function

	Protected Overrides Function GetActionStep(action As Core.Model.Constrain.BaseClasses.ActionBase, ordercode As Core.Model.IOC.IOrderCode) As Double
		' The step width is the existing step of option 02 in part 02.
		Return ordercode.GetPart("02").GetOption("02").Range.StepWidth
	End Function

End Class
