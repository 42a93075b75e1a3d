Imports System.Runtime.CompilerServices

''' <summary>
''' Items are inserted as they are, with no HTML encoding, so any markup inside an item passes
''' through.
''' </summary>
<HideModuleName>
Public Module ListOfStringExtensions

    ''' <summary>
    ''' Exibição de Itens Vertical - Tabulados como uma Lista Numérica
    ''' </summary>
    <Extension>
    Public Function ToHtmlListNumericSingle(self As List(Of String)) As String

        ' One <li> per item. An empty list still yields the <ol> wrapper with no items.
        Dim s As New System.Text.StringBuilder
        For Each item In self
            s.AppendLine(String.Format("<li> {0} </li>", item))
        Next
        Return String.Format("<ol> {0} </ol>", s.ToString)
    End Function

    ''' <summary>
    ''' Exibição de Itens Vertical - Tabulados como uma Lista Alfabética
    ''' </summary>
    <Extension>
    Public Function ToHtmlListAlphabeticSingle(self As List(Of String)) As String

        Dim s As New System.Text.StringBuilder
        For Each item In self
            s.AppendLine(String.Format("<li> {0} </li>", item))
        Next
        Return String.Format("<ul style=""list-style-type: lower-alpha""> {0} </ul>", s.ToString)
    End Function

    ''' <summary>
    ''' Exibição de Itens Horizontal - Tabulados como uma Lista Numérica
    ''' </summary>
    <Extension>
    Public Function ToHtmlListNumericCumulated(self As List(Of String)) As String

        ' All items go into a single <li>, separated by <br>.
        Dim s As New System.Text.StringBuilder
        For Each item In self
            s.AppendLine(String.Format("{0} <br>", item))
        Next
        Return String.Format("<ol> <li> {0} </li> </ol>", s.ToString)
    End Function

    ''' <summary>
    ''' Exibição de Itens Horizontal - Tabulados como uma Lista Alfabética
    ''' </summary>
    <Extension>
    Public Function ToHtmlListAlphabeticCumulated(self As List(Of String)) As String

        Dim s As New System.Text.StringBuilder
        For Each item In self
            s.AppendLine(String.Format("{0} <br>", item))
        Next
        Return String.Format("<ul style=""list-style-type: lower-alpha""> <li> {0} </li> </ul>", s.ToString)
    End Function

    ''' <summary>
    ''' Exibição de Itens Horizontal - Tabulados como um Parágrafo
    ''' </summary>
    <Extension>
    Public Function ToHtmlTextParagraph(self As List(Of String)) As String

        Dim s As New System.Text.StringBuilder
        For Each item In self
            s.AppendLine(String.Format("{0} <br>", item))
        Next
        Return String.Format("<p> {0} </p>", s.ToString)
    End Function

    ''' <summary>
    ''' Exibição de Itens Vertical - Prefixo antes de cada Item individualizado
    ''' </summary>
    <Extension>
    Public Function ToStringEachLineStartingWith(self As List(Of String), preText As String) As String

        Dim s As New System.Text.StringBuilder
        For Each item In self
            s.AppendLine(String.Format("{0}{1}", preText, item))
        Next
        ' An empty list returns an empty string. Otherwise the newline after the last item is
        ' cut off: {"a","b"} with "- " gives "- a", a newline, then "- b".
        If s.Length = 0 Then Return String.Empty
        Return s.ToString.Substring(0, s.ToString.Length - Environment.NewLine.Length)
    End Function

    ''' <summary>
    ''' Exibição de Itens Horizontal - Prefixo antes da Lista como um Todo
    ''' </summary>
    <Extension>
    Public Function ToStringStartingWith(self As List(Of String), preText As String) As String

        ' The prefix appears only once, before the first item. An empty list yields just
        ' preText.
        Return String.Format("{0}{1}", preText, String.Join(Environment.NewLine, self))
    End Function

End Module
