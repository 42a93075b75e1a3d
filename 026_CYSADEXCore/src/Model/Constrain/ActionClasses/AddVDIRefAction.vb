' Hands the action's parameter list to the concrete OrderCode's AddVdiReferences; DirectCast
' throws for other IOrderCode types, and the returned change-info list is always empty.
Namespace Model.Constrain.ActionClasses
  Public Class AddVdiRefAction
    Inherits BaseClasses.ActionBase

    Public Overrides Function Execute(oc As IOC.IOrderCode, OCChangeInfo As OC.OrdercodeChangeInfo) As List(Of OC.OrdercodeChangeInfo)
      Dim changeInfioList As List(Of OC.OrdercodeChangeInfo) = New List(Of OC.OrdercodeChangeInfo)()
      Dim vdiList As List(Of String) = GetActionParameters(Me)

      DirectCast(oc, OC.OrderCode).AddVdiReferences(vdiList)

      Return changeInfioList
    End Function
  End Class
End Namespace
