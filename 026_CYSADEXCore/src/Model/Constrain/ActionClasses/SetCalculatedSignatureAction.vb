' Sets one option's current value to a number computed from the action's parameter formula.
' Execute obtains the number from the base GetActionParam and passes it to SetCalculatedSignature.
' That method writes the number to the option named by Part and Opt and records the old and new
' values in the caller's OCChangeInfo.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Constrain.BaseClasses
Imports CYSADEX.Core.Model.Constrain.ActionClasses.StuckedClasses
Namespace Model.Constrain.ActionClasses

    Public Class SetCalculatedSignatureAction : Inherits ActionBase


        Public Overrides Function Execute(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo) As List(Of OrdercodeChangeInfo)

            Dim param As Double = GetActionParam(Me, oc)
            Return SetCalculatedSignature(oc, OCChangeInfo, param)
        End Function

        Private Function SetCalculatedSignature(ByVal oc As IOrderCode, OCChangeInfo As OrdercodeChangeInfo, ByVal newValue As Double) As List(Of OrdercodeChangeInfo)
            Dim ocList As New List(Of OrdercodeChangeInfo) From {OCChangeInfo}

            ' A blank Part or Opt, or an option that cannot be found, returns the change info
            ' untouched in the list instead of failing.
            If String.IsNullOrWhiteSpace(Me.Part) OrElse String.IsNullOrWhiteSpace(Me.Opt) Then
                Return ocList
            End If

            If oc.GetOptionByReference(Me.Part, Me.Opt) Is Nothing Then
                Return ocList
            End If

            Dim ocOption As OrderCodeOption = CType(oc.GetOptionByReference(Me.Part, Me.Opt), OrderCodeOption)
            ' OldValue is captured before the write so that the change record holds both the old
            ' and the new value.
            OCChangeInfo.OldValue = ocOption.CurrentSignature
            ocOption.SetCurrentSignatureValue(newValue, False)
            OCChangeInfo.InfoText = String.Empty
            OCChangeInfo.NewValue = ocOption.CurrentSignature
            OCChangeInfo.ChangedSegmentViews.Add(ocOption)
            Return ocList
        End Function

        ''' <summary>
        ''' Exactly one matching action element is required. Its variables are replaced by
        ''' order-code values and the resulting expression is evaluated to a Double.
        ''' </summary>
        Protected Overrides Function GetActionValueFromFormula(action As ActionBase, ordercode As IOrderCode, name As String) As Double

            Dim AktionString As String = GetActionElements(action, name, False).Single
            Dim RuleParser As RuleParser = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of RuleParser)()
            Dim actionExpression As RuleExpression = RuleParser.Parse(AktionString, action.Part, action.Opt)
            Dim actionValueExpression As String = RuleParser.ReplaceVariablesByValue(ordercode, actionExpression.Expression, actionExpression.Variables)
            Return RuleParser.Evaluate(actionValueExpression).Value

        End Function

    End Class
End Namespace
