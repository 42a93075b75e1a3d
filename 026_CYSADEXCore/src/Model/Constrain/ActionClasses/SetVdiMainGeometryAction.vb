' Stores an integer VDI main geometry id on the order code, taken from the action's only
' parameter.
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain.ActionClasses
	Public Class SetVdiMainGeometryAction
		Inherits ActionBase

		Public Sub New()
		End Sub

		''' <summary>
		''' Sets the VDI main geometry id of the orderCode
		''' </summary>
		Public Overrides Function Execute(oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)
			Dim changeInfo = New List(Of OrdercodeChangeInfo)
			Dim vdiMainGeometryId As String = GetActionParameters(Me).Single()
			' Single and Integer.Parse throw for a missing, extra or non-numeric parameter; the
			' returned list stays empty, so no change is reported.
			CType(oc, OrderCode).SetVdiMainGeometryId(Integer.Parse(vdiMainGeometryId))

			Return changeInfo
		End Function
	End Class

End Namespace
