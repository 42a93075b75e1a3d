' Turns a formula string into tagged text: each "{...}" segment, with an optional one-character
' prefix, is wrapped in the start and end tags registered for that prefix, and the text between
' segments is wrapped in the tags for the empty prefix. Symbol strings such as "°", "\d" and "\D"
' are replaced with their registered tags before any wrapping. A subclass must call setFormat and
' setSymbol, normally in its constructor, before format runs, because applyFormat looks up tags
' only in the dictionaries those calls fill.
Imports System.Text
Imports System.Text.RegularExpressions
Public MustInherit Class AbstractFormulaFormatter
    Implements IFormatter(Of String, String)

    ''' <summary>
    ''' Matches at most one prefix character from "-_^~s." followed by braces, and the text may not
    ''' contain "}"; with no prefix, the FormatSymbol group matches empty at the "{".
    ''' </summary>
    Private Const FORMULAR_PATTERN As String = "(?<FormatSymbol>[-_^~s\.]{0,1})\{(?<Text>[^\}]*)\}"
    Private Const FORMAT_SYMBOLS As String = "FormatSymbol"
    Private Const TEXTS As String = "Text"
    ''' <summary>
    ''' Dictionary.Add throws on a repeated key, so registering the same format twice raises an
    ''' ArgumentException.
    ''' </summary>
    Private _Formats As New Dictionary(Of String, String())
    Private _Symbols As New Dictionary(Of String, String)

    Protected Enum Symbols
        DEGREES

        DIAMETER_SMALL

        DIAMETER_LARGE

    End Enum

    Protected Enum Formats
        SUB_SCRIPT

        SUPER_SCRIPT

        SYMBOL_FONT

        PLAIN_SCRIPT

        DOTTED

    End Enum

    Public Overridable Function format(formula As String) As String Implements IFormatter(Of String, String).format

        Dim bob As New StringBuilder
        Dim rgx As New Regex(FORMULAR_PATTERN, RegexOptions.IgnorePatternWhitespace)
        Dim matches As MatchCollection = rgx.Matches(formula)
        Dim preStr As String = String.Empty
        Dim prevIndex As Integer = 0

        For Each match As Match In matches 'handle pre of each part

            'apply all pieces matching this formula
            Dim formulaIndex As Integer = match.Groups(FORMAT_SYMBOLS).Index
            Dim formatSymbol As String = match.Groups(FORMAT_SYMBOLS).Value
            Dim subText As String = match.Groups(TEXTS).Value
            ' For "H_{2}O" the only match has its symbol group at index 1, so preStr is "H",
            ' prevIndex becomes 1+1+1+2=5, and the trailing "O" is handled after the loop.
            preStr = If(formulaIndex > prevIndex, formula.Substring(prevIndex, formulaIndex - prevIndex), Nothing)
            prevIndex = formulaIndex + formatSymbol.Length + subText.Length + 2 'format symbol, "{", and "}" are skipped
            applyAllAndAppend(preStr, "", bob)
            applyAllAndAppend(subText, formatSymbol, bob)
        Next

        'apply ending bit 
        preStr = If(formula.Length > prevIndex, formula.Substring(prevIndex, formula.Length - prevIndex), Nothing)
        applyAllAndAppend(preStr, "", bob)

        Return bob.ToString()
    End Function


    Public Overridable Function parse(rtf As String) As String Implements IFormatter(Of String, String).parse
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' One format can own several prefix strings, and each of them gets the same tag pair.
    ''' </summary>
    Protected Sub setFormat(format As Formats, startTag As String, endTag As String)
        For Each frs As String In getFormatCharacters(format)
            _Formats.Add(frs, {startTag, endTag})
        Next

    End Sub

    Protected Sub setSymbol(symbol As Symbols, tag As String)
        For Each frs As String In getSymbolCharacters(symbol)
            _Symbols.Add(frs, tag)
        Next
    End Sub

    Private Function getFormatCharacters(format As Formats) As String()
        Select Case format
            Case Formats.SUB_SCRIPT
                Return {"_"}

            Case Formats.SUPER_SCRIPT
                Return {"^"}

            Case Formats.PLAIN_SCRIPT
                Return {"", "-", "~"}

            Case Formats.SYMBOL_FONT
                Return {"s"}

            Case Formats.DOTTED
                Return {"."}

            Case Else
                Return {}
        End Select
    End Function

    Private Function getSymbolCharacters(symbol As Symbols) As String()

        Select Case symbol
            Case Symbols.DEGREES
                Return {"°"}

            Case Symbols.DIAMETER_SMALL
                Return {"\d"}

            Case Symbols.DIAMETER_LARGE
                Return {"\D"}

            Case Else
                Return {}
        End Select

    End Function

    Private Sub applyAllAndAppend(str As String, formatSymbol As String, bob As StringBuilder)
        ' Nothing marks an empty gap between matches, so no tags are emitted for it.
        If str Is Nothing Then Return

        'put the pieces together. applyFormat makes an output string containing a beginning tag, text, and end tag.
        'applySymbols replaces symbols (like ° or \d) with an xml style start-end tag.

        str = applySymbols(str)
        ' Symbols are replaced first, so the wrapping tags are never altered by a symbol
        ' replacement.
        str = applyFormat(str, formatSymbol)
        bob.Append(str)
    End Sub


    Private Function applyFormat(str As String, formatSymbol As String) As String
        Dim sb As New StringBuilder()

        ' Item throws KeyNotFoundException when no tags were registered for this prefix, including
        ' "" for plain text.
        Dim tags() As String = _Formats.Item(formatSymbol)
        sb.Append(tags(0)).Append(str).Append(tags(1))

        Return sb.ToString()
    End Function

    Private Function applySymbols(s As String) As String

        ' Each replacement works on the result of the previous one, so a tag that contains another
        ' symbol key is replaced again.
        For Each entry As KeyValuePair(Of String, String) In _Symbols
            s = s.Replace(entry.Key, entry.Value)
        Next
        Return s
    End Function
End Class
