' Contract for passing string parameters to a strategy, one per call.
Namespace Model.IOC.Strategy
Public Interface IParameterizedSearchStrategy

    Sub AddParam(ByVal value As String)

End Interface
End Namespace
