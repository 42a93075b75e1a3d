' Sorts a StringCollection into a new collection by copying it to an array, sorting that, and
' rebuilding the collection.
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module StringCollectionExtensions

    <Extension>
    Public Function Sort(self As Specialized.StringCollection, descending As Boolean) As Specialized.StringCollection
        Dim result() As String = self.ToArray
        ' Array.Sort compares with the default comparer, which is culture-aware for strings;
        ' descending order is the ascending result reversed.
        Array.Sort(result)

        If descending Then Array.Reverse(result)

        Return result.ToCollection
    End Function

    <Extension>
    Public Function ToArray(self As Specialized.StringCollection) As String()
        ' An upper bound of Count - 1 gives an array of exactly Count items, and a zero-length
        ' array for an empty collection.
        Dim result(self.Count - 1) As String
        self.CopyTo(result, 0)
        Return result
    End Function

End Module
