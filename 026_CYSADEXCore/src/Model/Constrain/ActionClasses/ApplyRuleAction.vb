' Applies one named sub-rule to an order code: the single action parameter is the rule name, the
' OC service finds that rule for the code's ID and rule set, and the change infos from applying it
' are returned.
Imports CYSADEX.Core.Model.OC

Namespace Model.Constrain.ActionClasses
  Public Class ApplyRuleAction
    Inherits BaseClasses.ActionBase

    Public Overrides Function Execute(oc As IOC.IOrderCode, OCChangeInfo As OC.OrdercodeChangeInfo) As List(Of OC.OrdercodeChangeInfo)
      Dim ruleNameList As List(Of String) = GetActionParameters(Me)
      Dim changeInfoList As List(Of OrdercodeChangeInfo) = New List(Of OrdercodeChangeInfo)()

      ' With no parameters or several, nothing is applied and the list stays empty.
      If ruleNameList.Count = 1 Then
        changeInfoList.AddRange(ApplyRule(oc, OCChangeInfo, ruleNameList(0)))
      End If

      Return changeInfoList
    End Function

    Private Function ApplyRule(ByVal oc As IOC.IOrderCode, ByVal OCChangeInfo As OC.OrdercodeChangeInfo, ByVal ruleName As String) As List(Of OC.OrdercodeChangeInfo)
      Dim ocService As Service.OCService = CType(CommonServiceLocator.ServiceLocator.Current.GetInstance(GetType(Service.IOCService)), Service.OCService)
      Return ocService.GetSubRuleByName(ruleName, oc.OrdercodeID, oc.RuleSetName).Apply(oc)
    End Function
  End Class
End Namespace
