Imports System.Text.RegularExpressions
Imports System.Runtime.CompilerServices

''' <summary>
''' Provides extension methods for Regex objects.
''' </summary>
<HideModuleName>
Public Module RegexExtensions

    ''' <summary>
    ''' Replaces the value of a named capture group in a regular expression match with a given replacement string.
    ''' </summary>
    ''' <param name="rx">The Regex object to use for matching.</param>
    ''' <param name="input">The input string to search for matches.</param>
    ''' <param name="groupName">The name of the capture group whose value should be replaced.</param>
    ''' <param name="replacement">The string to use as the replacement for the value of the capture group.</param>
    ''' <returns>A new string with the value of the named capture group replaced by the given replacement string.</returns>
    <Extension()>
    Public Function ReplaceGroupValue(rx As Regex, input As String, groupName As String, replacement As String) As String
        ' Every occurrence of the group's text inside the whole match is replaced, not just
        ' the group's position. Example: (?<n>a)ba on "aba" with X gives "XbX". A group that
        ' did not take part has an empty value, and String.Replace throws on an empty search
        ' string.
        Return rx.Replace(input, Function(m)
                                     Dim matchedGroupText = m.Groups(groupName).Value
                                     Return m.Value.Replace(matchedGroupText, replacement)
                                 End Function)
    End Function

    ''' <summary>
    ''' Replaces the value of an indexed capture group in a regular expression match with a given replacement string.
    ''' </summary>
    ''' <param name="rx">The Regex object to use for matching.</param>
    ''' <param name="input">The input string to search for matches.</param>
    ''' <param name="groupId">The index of the capture group whose value should be replaced.</param>
    ''' <param name="replacement">The string to use as the replacement for the value of the capture group.</param>
    ''' <returns>A new string with the value of the indexed capture group replaced by the given replacement string.</returns>
    Public Function ReplaceGroupValue(rx As Regex, input As String, groupId As Integer, replacement As String) As String
        ' Same rule as the named overload. Index 0 is the whole match, so the whole match is
        ' replaced.
        Return rx.Replace(input, Function(m)
                                     Dim matchedGroupText = m.Groups(groupId).Value
                                     Return m.Value.Replace(matchedGroupText, replacement)
                                 End Function)
    End Function

End Module
