Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Runtime.CompilerServices

''' <summary>
''' Provides a set of static methods for performing string array extensions.
''' </summary>
<HideModuleName>
Public Module StringArrayExtensions

    ''' <summary>
    ''' Converts an array of strings into a StringCollection.
    ''' </summary>
    ''' <param name="self">The array of strings to be converted.</param>
    ''' <returns>The converted StringCollection.</returns>
    <Extension()>
    Public Function ToCollection(self As String()) As StringCollection
        ' Order, duplicates and Nothing items are kept as they are.
        Dim result = New StringCollection()
        result.AddRange(self)
        Return result
    End Function

    ''' <summary>
    ''' Converts an array of strings into a single string, using the current culture's ListSeparator.
    ''' </summary>
    ''' <param name="self">The array of strings to be converted.</param>
    ''' <returns>A single string representation of the array.</returns>
    <Extension()>
    Public Function ToDisplayString(self As String()) As String
        ' The result depends on the current culture, for example ", " in en-US and "; " in
        ' many European cultures.
        Dim separator As String = CultureInfo.CurrentCulture.TextInfo.ListSeparator & " "
        Return self.ToDisplayString(separator)
    End Function

    ''' <summary>
    ''' Converts an array of strings into a single string, using the specified separator.
    ''' </summary>
    ''' <param name="self">The array of strings to be converted.</param>
    ''' <param name="separator">The separator to use between the strings.</param>
    ''' <returns>A single string representation of the array.</returns>
    <Extension()>
    Public Function ToDisplayString(self As String(), separator As String) As String
        ' Nothing or empty input returns Nothing, not an empty string.
        If self Is Nothing OrElse self.Count = 0 Then Return Nothing
        Return String.Join(separator, self)
    End Function

    ''' <summary>
    ''' Converts an array of strings into a filter clause for a SQL query.
    ''' </summary>
    ''' <param name="self">The array of strings to be converted.</param>
    ''' <param name="fieldName">The name of the field to be filtered.</param>
    ''' <returns>A string representing the filter clause for the SQL query.</returns>
    <Extension()>
    Public Function ToFilterClause(self As String(), fieldName As String) As String
        If self Is Nothing OrElse self.Count = 0 Then
            Return Nothing
        ElseIf self.Count = 1 Then
            ' Single quotes are doubled, so O'Brien becomes 'O''Brien'. A lone Nothing item
            ' gives fieldName = ''. The fieldName is inserted unchanged.
            Return $"{fieldName} = '{self(0)?.Replace("'", "''")}'"
        Else


            ' Example: {"a", "b'c"} with Name gives Name in ('a', 'b''c'). In this branch a
            ' Nothing item gives ''.
            Dim items = String.Join(", ", Array.ConvertAll(self, Function(i) $"'{i?.Replace("'", "''")}'"))
            Return $"{fieldName} in ({items})"
        End If
    End Function

End Module
