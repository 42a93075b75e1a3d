' Wraps one rule expression, which may be tied to an order-code part and option, for testing order
' codes. The constructor resolves a RuleParser from the service locator and pre-parses the
' expression once into a list of keys. The IsRelevant overloads then only look keys up in that
' list. Evaluate hands the stored expression, part and option back to the same parser for each
' order code.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Constrain

Public Class DefaultTestEvaluator
  Implements ITestEvaluator

  Private _RelevantList As New List(Of String)
  Private _ExpressionValue As String
  Private _OCPart As String
  Private _OCOption As String
  
  Private ruleParser As RuleParser

  Public Sub New(ByVal expressionValue As String, ByVal ocPart As String, ByVal ocOption As String)
    _ExpressionValue = expressionValue
    _OCPart = ocPart
    _OCOption = ocOption

    ruleParser = ServiceLocator.Current.GetInstance(Of RuleParser)()

    ' An empty part string is passed to PreParse as Nothing, so empty and null parts are treated
    ' alike.
    If String.IsNullOrEmpty(_OCPart) Then
      _RelevantList = ruleParser.PreParse(_ExpressionValue, Nothing)
    Else
      _RelevantList = ruleParser.PreParse(_ExpressionValue, _OCPart)
    End If
  End Sub

  Public ReadOnly Property ExpressionValue As String Implements ITestEvaluator.ExpressionValue
    Get
      Return _ExpressionValue
    End Get
  End Property


  Public Function IsRelevant(ByVal partKey As String, ByVal optionKey As String) As Boolean Implements ITestEvaluator.IsRelevant
    Return _RelevantList.Contains(ruleParser.CreateKey(partKey, optionKey))
  End Function

  Public Function IsRelevant(ByVal partKey As String) As Boolean Implements ITestEvaluator.IsRelevant
    Return _RelevantList.Contains(partKey)
  End Function

  Public Function Evaluate(oc As IOrderCode) As Boolean Implements ITestEvaluator.Evaluate
    Return ruleParser.Evaluate(oc, _ExpressionValue, _OCPart, _OCOption)
  End Function

End Class
