' A snapshot of an order code's identity (series, market area, rule set and parent) plus leaf
' states added one at a time, and a Version. SerieId is a String here.
Namespace Model.IState
Public Interface IOrdercodeState

    ReadOnly Property SerieId() As String

    ReadOnly Property Serie() As String

    ReadOnly Property MarketArea() As Integer

    ReadOnly Property RuleSetName() As String

    ReadOnly Property ParentSeries() As String

    ReadOnly Property ParentOrdercode() As String

    Sub AddState(ByVal leafState As IOrdercodeStateLeaf)

    Function GetStates() As List(Of IOrdercodeStateLeaf)

    Function GetVersion() As Version

End Interface
End Namespace
