' Generic key lookup: first, last, sole or all values for a key, plus a presence test and a match
' count. IOrderCode keeps these by name.
Namespace Model.IOC.Strategy
Public Interface ISearchStrategy(Of TKey, TValue)

    Function FindFirst(ByVal key As TKey) As TValue

    Function FindLast(ByVal key As TKey) As TValue

    Function FindOnly(ByVal key As TKey) As TValue

    Function FindAll(ByVal key As TKey) As List(Of TValue)

    Function Contains(ByVal key As TKey) As Boolean

    Function Count(ByVal key As TKey) As Integer

End Interface
End Namespace
