' Evaluate tests an order code, IsRelevant checks part or option keys, and ExpressionValue exposes
' the expression.
Imports CYSADEX.Core.Model.IOC
Public Interface ITestEvaluator
    Function IsRelevant(ByVal partKey As String, ByVal optionKey As String) As Boolean
    Function IsRelevant(ByVal partKey As String) As Boolean
    Function Evaluate(ByVal oc As IOrderCode) As Boolean

    ReadOnly Property ExpressionValue() As String
End Interface
