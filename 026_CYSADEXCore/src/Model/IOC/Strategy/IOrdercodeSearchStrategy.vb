' Contract for handing an order code to a search strategy.
Namespace Model.IOC.Strategy
Public Interface IOrdercodeSearchStrategy

    Sub SetOrdercode(ByVal ordercode As IOrderCode)

End Interface
End Namespace
