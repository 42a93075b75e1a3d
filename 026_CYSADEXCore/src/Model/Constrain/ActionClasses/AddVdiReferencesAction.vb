' Same flow as the other Vdi action: the parameters go straight to OrderCode.AddVdiReferences and
' an empty change-info list is returned.
Namespace Model.Constrain.ActionClasses
  ''' <summary>
  ''' Add all Vdi-Links which are entered as action-parameters. 
  ''' </summary>
  Public Class AddVdiReferencesAction
    Inherits BaseClasses.ActionBase

    Public Overrides Function Execute(oc As IOC.IOrderCode, OCChangeInfo As OC.OrdercodeChangeInfo) As List(Of OC.OrdercodeChangeInfo)
      Dim changeInfioList As List(Of OC.OrdercodeChangeInfo) = New List(Of OC.OrdercodeChangeInfo)()
      Dim vdiList As List(Of String) = GetActionParameters(Me)

      ' DirectCast needs the concrete OC.OrderCode; any other IOrderCode implementation throws
      ' here.
      DirectCast(oc, OC.OrderCode).AddVdiReferences(vdiList)

      Return changeInfioList
    End Function
  End Class
End Namespace
