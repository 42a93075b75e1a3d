' Turns string arrays into a StringCollection, a joined display string, or a quoted field filter
' clause.
Imports System.Runtime.CompilerServices

<HideModuleName>
Public Module StringArrayExtensions

    <Extension>
    Public Function ToCollection(self As String()) As Specialized.StringCollection
        Dim result As New Specialized.StringCollection

        result.AddRange(self)

        Return result
    End Function

    <Extension>
    Public Function ToDisplayString(self As String()) As String
        ' The default separator is the current culture's list separator plus a space, so under
        ' en-US {"a","b"} becomes "a, b".
        Return ToDisplayString(self, System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator & " ")
    End Function

    <Extension>
    Public Function ToDisplayString(self As String(), separator As String) As String
        ' A Nothing or empty array gives Nothing, not an empty string.
        If self Is Nothing OrElse self.Count = 0 Then Return Nothing
        Return String.Join(separator, self)
    End Function

    <Extension>
    Public Function ToFilterClause(self As String(), fieldName As String) As String
        If self Is Nothing OrElse self.Count = 0 Then Return Nothing
        ' One value gives an equality test with single quotes doubled and Nothing treated as
        ' empty: Name with {"O'Neil"} gives Name = 'O''Neil'.
        If self.Count = 1 Then Return String.Format("{0} = '{1}'", fieldName, If(self(0), "").Replace("'", "''"))

        Dim converter As Converter(Of String, String) = Function(i) (String.Format("'{0}'", If(i, "").Replace("'", "''")))

        ' Several values give an in-list: Name with {"a","b"} gives Name in ('a', 'b').
        Return String.Format("{0} in ({1})", fieldName, String.Join(", ", Array.ConvertAll(self, converter)))
    End Function

End Module
