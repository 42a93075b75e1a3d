''' <summary>
''' Plain search-result record; the properties do no checking, so any of them may be Nothing.
''' </summary>
Friend Class SearchItem
    Public Property Name As String
    Public Property SerieAlias As String
    Public Property Description As String
    Public Property ProductGroup As String
    Public Property Generic As Boolean
    Public Property OnlyTest As Boolean
    Public Property Origin As String
End Class
