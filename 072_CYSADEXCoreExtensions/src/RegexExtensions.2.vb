' Rewrites, in each regex match, only the text captured by one group, chosen by name or by number.
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

<HideModuleName>
Public Module RegexExtensions

    <Extension>
    Public Function ReplaceGroupValue(rx As Regex, input As String, groupName As String, replacement As String) As String
        Return rx.Replace(input, Function(m)
                                     Dim value As String
                                     value = m.Groups(groupName).Value
                                     ' The group's text is replaced everywhere it occurs in the
                                     ' match, not only at the group's position: match "aba" with
                                     ' group text "a" and replacement "x" becomes "xbx". A group
                                     ' that captured nothing gives an empty search string, which
                                     ' String.Replace rejects with ArgumentException.
                                     value = m.Value.Replace(value, replacement)
                                     Return value
                                 End Function)
    End Function

    <Extension>
    Public Function ReplaceGroupValue(rx As Regex, input As String, groupId As Integer, replacement As String) As String
        Return rx.Replace(input, Function(m)
                                     Dim value As String
                                     value = m.Groups(groupId).Value
                                     value = m.Value.Replace(value, replacement)
                                     Return value
                                 End Function)
    End Function

End Module
