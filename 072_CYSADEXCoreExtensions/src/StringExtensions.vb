Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Drawing

''' <summary>
''' Defines extension methods for <see cref="String"/>
''' </summary>
<HideModuleName()>
Public Module StringExtensions

    ''' <summary>
    ''' Repeats the specified character a number of times.
    ''' </summary>
    ''' <param name="self">The character to repeat.</param>
    ''' <param name="count">The number of times to repeat the character.</param>
    ''' <returns>System.String.</returns>
    ''' <exception cref="System.ArgumentException">count</exception>
    <Extension>
    Public Function Repeat(ByVal self As Char, ByVal count As Integer) As String
        ' A negative count throws, and zero returns an empty string before the String
        ' constructor is reached.
        If count < 0 Then Throw New ArgumentException("count < 0", NameOf(count))
        If count = 0 Then Return String.Empty

        Return New String(self, count)
    End Function

    ''' <summary>
    ''' Repeats the specified string a number of times.
    ''' </summary>
    ''' <param name="self">The string to repeat.</param>
    ''' <param name="count">The number of times to repeat the string.</param>
    ''' <returns>System.String.</returns>
    ''' <exception cref="System.ArgumentException">IsNullOrEmpty;self</exception>
    <Extension>
    Public Function Repeat(ByVal self As String, ByVal count As Integer) As String
        ' Unlike the Char overload, an empty string is rejected here even when the count is
        ' zero.
        If String.IsNullOrEmpty(self) Then Throw New ArgumentException("IsNullOrEmpty", NameOf(self))
        If count < 0 Then Throw New ArgumentException("count < 0", NameOf(count))
        If count = 0 Then Return String.Empty

        ' The capacity is set to the final length so the builder never has to grow; for
        ' example, "ab" repeated 3 times reserves 6 characters.
        Dim builder As New System.Text.StringBuilder(capacity:=count * self.Length)

        For i As Integer = 0 To count - 1
            builder.Append(self)
        Next

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Forces the first character of the specified string to be uppercase.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <returns>System.String.</returns>
    <Extension>
    Public Function UpperFirst(ByVal self As String) As String
        ' The null or whitespace test has to run first, because it guards the read of index 0
        ' in Char.IsUpper against an empty string.
        If String.IsNullOrWhiteSpace(self) OrElse Char.IsUpper(self, 0) Then
            Return self
        End If

        Dim chars() As Char = self.ToArray()
        ' The invariant culture keeps the result the same whatever the current culture is.
        chars(0) = Char.ToUpperInvariant(chars(0))

        Return $"{New String(chars)}"
    End Function

    ''' <summary>
    ''' Forces the first character of the specified string to be lowercase.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <returns>System.String.</returns>
    <Extension>
    Public Function LowerFirst(ByVal self As String) As String
        ' The null or whitespace test guards the read of index 0, as in UpperFirst.
        If String.IsNullOrWhiteSpace(self) OrElse Char.IsLower(self, 0) Then
            Return self
        End If

        Dim chars() As Char = self.ToArray()
        chars(0) = Char.ToLowerInvariant(chars(0))

        Return $"{New String(chars)}"
    End Function

    ''' <summary>
    ''' Trims spaces from the start of the specified string.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="count">The count of whitespaces trimmed.</param>
    ''' <returns>System.String.</returns>
    <Extension>
    Public Function TrimSpacesStart(ByVal self As String, ByRef count As Integer) As String
        ' Any leading whitespace is removed and counted, not just spaces; for example, "  ab"
        ' gives "ab" with a count of 2.
        If Not String.IsNullOrWhiteSpace(self) Then
            Dim trimmed$ = self.TrimStart()

            count = self.Count() - trimmed.Count()

            Return trimmed
        End If

        ' Null or whitespace-only input comes back unchanged with a count of 0, so
        ' UnTrimSpaces adds nothing back.
        count = 0
        Return self
    End Function

    ''' <summary>
    ''' Trims spaces from the end of the specified string.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="count">The count of whitespaces trimmed.</param>
    ''' <returns>System.String.</returns>
    <Extension>
    Public Function TrimSpacesEnd(ByVal self As String, ByRef count As Integer) As String
        ' Any trailing whitespace is removed and counted; for example, "ab \t" gives "ab" with
        ' a count of 2.
        If Not String.IsNullOrWhiteSpace(self) Then
            Dim trimmed$ = self.TrimEnd()

            count = self.Count() - trimmed.Count()

            Return trimmed
        End If

        count = 0
        Return self
    End Function

    ''' <summary>
    ''' Trims spaces from the start and the end of the specified string.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="countStart">The count of whitespaces trimmed at the start.</param>
    ''' <param name="countEnd">The count of whitespaces trimmed at the end.</param>
    ''' <returns>System.String.</returns>
    <Extension>
    Public Function TrimSpaces(ByVal self As String, ByRef countStart As Integer, ByRef countEnd As Integer) As String
        ' The start is trimmed before the end, and both counts are kept for UnTrimSpaces; for
        ' example, " ab  " gives "ab" with 1 and 2.
        If Not String.IsNullOrWhiteSpace(self) Then
            Return self.TrimSpacesStart(countStart).TrimSpacesEnd(countEnd)
        End If

        countStart = 0
        countEnd = 0
        Return self
    End Function

    ''' <summary>
    ''' Revediert <see cref="TrimSpaces"/>
    ''' </summary>
    <Extension>
    Public Function UnTrimSpaces(ByVal self As String, countStart As Integer, countEnd As Integer) As String
        ' Negative counts throw, even for input that would otherwise come back unchanged.
        If countStart < 0 Then Throw New ArgumentException()
        If countEnd < 0 Then Throw New ArgumentException()

        ' Null or whitespace-only input is returned without padding, matching TrimSpaces,
        ' which reports 0 for such input.
        If Not String.IsNullOrWhiteSpace(self) Then
            ' The padding is always spaces, so tabs trimmed by TrimSpaces come back as spaces.
            Return New String(" ", countStart) & self & New String(" ", countEnd)
        End If

        Return self
    End Function

    ''' <summary>
    ''' Takes a passed string, and splits all capitalized words with a space and returns the new string
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <returns>System.String.</returns>
    <Extension()>
    Public Function SplitText(self As String) As String
        ' A space is put before every uppercase character, and the final Trim drops the one
        ' before a leading capital; "SplitTextNow" becomes "Split Text Now" and "ABC" becomes
        ' "A B C".
        Dim Chars = New List(Of Char)()

        'for each Letter in the string
        For Each l In self

            'if l is an uppercase letter then
            If Char.IsUpper(l) Then
                'Place space in character array
                Chars.Add(CType(" ", Char))
            End If

            'Place original character in character array
            Chars.Add(l)
        Next

        Return New String(Chars.ToArray()).Trim()
    End Function

    ''' <summary>
    ''' Indicates whether the entire string is numeric without raising a conversion exception. Does not handle scientific notation well
    ''' </summary>
    ''' <param name="o">The string being extended.</param>
    ''' <returns>System.Boolean.</returns>
    <Extension()>
    Public Function IsNumericSafe(ByVal o As String) As Boolean
        ' Static means the compiled regex is built once and reused by every call. The pattern
        ' allows an optional sign, commas between digit groups and an optional fraction, and
        ' allows an exponent only with an explicit sign: "1,234.5" and "1e+3" match, but "1e3"
        ' does not.
        Static regex As RegularExpressions.Regex = New RegularExpressions.Regex("(^[-+]?\d+(,?\d*)*\.?\d*([Ee][-+]\d*)?$)|(^[-+]?\d?(,?\d*)*\.\d+([Ee][-+]\d*)?$)", RegularExpressions.RegexOptions.Compiled Or RegularExpressions.RegexOptions.IgnoreCase Or RegularExpressions.RegexOptions.IgnorePatternWhitespace)

        Return If(regex.Match(o).Success, True, False)
    End Function

    ''' <summary>
    ''' Coalesces the specified first void or empty String.
    ''' </summary>
    ''' <param name="first">The specified first.</param>
    ''' <param name="others">The others.</param>
    ''' <returns>System.String.</returns>
    <Extension>
    Public Function Coalesce(ByVal first As String, ByVal ParamArray others() As String) As String
        ' Returns the first of first and others that is not null or empty, in order.
        ' Whitespace counts as content, and if every value is null or empty the result is
        ' String.Empty, never Nothing.
        If (Not String.IsNullOrEmpty(first)) Then Return first
        For Each value As String In (From other As String In others Where Not String.IsNullOrEmpty(other))
            Return value
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Cut or fills up a string to a certain length.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="length">The length.</param>
    ''' <param name="align">If new chars filled the old string from left or from right</param>
    ''' <param name="fillChar">Fillchar.</param>
    ''' <returns>System.String.</returns>
    <Extension()>
    Public Function Fit(self As String, length As Integer, align As StringAlignment, fillChar As Char) As String
        Dim res As String

        ' Longer input is cut to exactly length characters before padding, so the result
        ' always has length characters. Near pads on the right and any other alignment pads on
        ' the left: Fit("abcdef", 4) gives "abcd", and Fit("ab", 4, Far, "0"c) gives "00ab".
        If self.Length > length Then
            res = self.Substring(0, length)
        Else
            res = self
        End If

        If align = StringAlignment.Near Then
            Return res.PadRight(length, fillChar)
        Else
            Return res.PadLeft(length, fillChar)
        End If
    End Function

    ''' <summary>
    ''' Cut or fills up a string to a certain length.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="length">The length.</param>
    ''' <param name="fillChar">The filling character.</param>
    ''' <returns>System.String.</returns>
    ''' <remarks>Space is filled at the end</remarks>
    <Extension()>
    Public Function Fit(self As String, length As Integer, fillChar As Char) As String
        Return self.Fit(length, StringAlignment.Near, fillChar)
    End Function

    ''' <summary>
    ''' Cut or fills up a string to a certain length.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="length">The length.</param>
    ''' <param name="align">>If new chars filled the old string from left or from right</param>
    ''' <returns>System.String.</returns>
    ''' <remarks>Space is filled at the end</remarks>
    <Extension()>
    Public Function Fit(self As String, length As Integer, align As StringAlignment) As String
        Return self.Fit(length, align, " "c)
    End Function

    ''' <summary>
    ''' Cut or fills up a string to a certain length.
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <param name="length">The length.</param>
    ''' <returns>System.String.</returns>
    ''' <remarks>Space is filled at the end</remarks>
    <Extension()>
    Public Function Fit(self As String, length As Integer) As String
        Return self.Fit(length, StringAlignment.Near, " "c)
    End Function

    <Extension()>
    Public Function Unescape(self As String) As String
        'Convert \n -> "Environment.NewLine"
        Dim res As String = self.Replace("\n", Environment.NewLine)

        'Convert \u0000 -> UniCode strings
        Return RegularExpressions.Regex.Replace(res, "\\u([0-9A-Fa-f]{4})", Function(m) Convert.ToChar(CInt("&H" & m.Groups(1).ToString)))
    End Function

    ''' <summary>
    ''' To Character / РџРѕР»СѓС‡Р°РµС‚ РїРµСЂРІС‹Р№ СЃРёРјРІРѕР».
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <returns>Char.</returns>
    <Extension()>
    Public Function ToChar(self As String) As Char
        ' Null or empty input gives the character with code 0 instead of throwing.
        Return If(String.IsNullOrEmpty(self), Chr(0), self.Chars(0))
    End Function

    ''' <summary>
    ''' Converts to double, using <see cref="System.Convert.ToDouble(String, IFormatProvider)"/> 
    ''' with <see cref="System.Globalization.CultureInfo.InvariantCulture"/>. 
    ''' Strings which are null or empty return a value <see cref="System.Double.NaN"/>
    ''' </summary>
    ''' <param name="self">The string being extended.</param>
    ''' <returns>Double.</returns>
    <Extension()>
    Public Function ToDouble(self As String) As Double
        Return If(String.IsNullOrEmpty(self), Double.NaN, Convert.ToDouble(self, Globalization.CultureInfo.InvariantCulture))
    End Function


    ''' <summary>
    ''' Wraps text (word wrap) in the specified line length
    ''' </summary>
    ''' <param name="text">The string being extended.</param>
    ''' <param name="maxLineLength">Maximum width a line can have</param>
    ''' <returns>List(Of String) of lines</returns>
    <Extension()>
    Public Function Wrap(text As String, maxLineLength As Integer, Optional doNotTrimm As Boolean = False) As List(Of String)
        Dim res = New List(Of String)()

        ' Paragraphs are split only on Environment.NewLine. Empty lines become empty entries,
        ' so blank lines are kept in the output.
        For Each para As String In text.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            res.AddRange(WrapParagraph(para, maxLineLength, doNotTrimm))
        Next

        Return res
    End Function

    Private Function WrapParagraph(text As String, maxLineLength As Integer, doNotTrimm As Boolean) As IEnumerable(Of String)
        Dim list = New List(Of String)()

        Dim wrtext = If(doNotTrimm, text, text.Trim())
        ' A line breaks at the space found exactly at maxLineLength, or else at the last space
        ' before it; the space at the break is dropped (skip = 1). With no space at all the
        ' text is hard-cut at maxLineLength and no character is skipped. For example, "hello
        ' world" with a maximum of 7 gives "hello" and "world".
        Do While wrtext.Length > maxLineLength
            Dim len As Integer = If(CStr(wrtext.Chars(maxLineLength)) = " ", maxLineLength, Math.Min(maxLineLength, wrtext.Substring(0, maxLineLength).LastIndexOf(" "c)))
            Dim skip As Integer = 1
            If len = -1 Then
                len = maxLineLength
                If len > 0 Then skip = 0
            End If
            ' The pieces are always trimmed, so doNotTrimm only affects the paragraph as a
            ' whole, not the splits inside it.
            list.Add(wrtext.Substring(0, len).Trim())
            wrtext = wrtext.Substring(len + skip).Trim()
        Loop
        ' The remainder is always added, so an empty paragraph produces one empty line.
        list.Add(wrtext) 'add remaining part
        Return list
    End Function

    ''' <summary>
    ''' Converts the string to enumeration.
    ''' </summary>
    ''' <typeparam name="T">The type of the output enumeration</typeparam>
    ''' <param name="self">The string being extended.</param>
    ''' <returns>Enumeration value represented by the string</returns>
    <Extension()>
    Public Function ToEnum(Of T As Structure)(self As String) As T
        ' The match is case-sensitive, and numeric strings are accepted as well as names; an
        ' unknown name throws ArgumentException.
        Return CType([Enum].Parse(GetType(T), self), T)
    End Function

    ''' <summary>
    ''' Strips bad characters from a String
    ''' </summary>
    ''' <param name="InString">the string being extnded</param>
    ''' <remarks>Used to strip unwanted characters</remarks>
    <System.Runtime.CompilerServices.Extension()>
    Public Function StripBad(ByVal InString As String) As String
        Dim sb As New StringBuilder
        ' Only codes 0 to 31 are removed, including tab, CR and LF; code 127 and everything
        ' above it are kept.
        For Each c As Char In (From c2 In InString Where AscW(c2) > 31)
            sb.Append(c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Determines if the string contains any substring from the list
    ''' </summary>
    ''' <param name="self">the string being extnded</param>
    ''' <param name="values">Substring to check for inclusion</param>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ContainsAny(ByVal self As String, ByVal ParamArray values() As String) As Boolean
        For Each s In values
            ' The match is ordinal and case-sensitive. An empty string in values always
            ' matches, and an empty values list gives False.
            If self.Contains(s) Then Return True
        Next
        Return False
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function TruncateWithEllipsis(ByVal self As String, ByVal maxLength As Integer) As String
        ' The " ..." suffix is added after the cut, so the result can be up to maxLength + 4
        ' characters long; "abcdef" with 3 gives "abc ...".
        If self.Length > maxLength Then
            Return self.Substring(0, maxLength) & " ..."
        Else
            Return self
        End If
    End Function

    ''' <summary>
    ''' Enclose word between prts "word1", or not enclose in case it already does. word1,word2 => "word1,word2" 
    ''' </summary>
    ''' <param name="self">word to escape</param>
    <System.Runtime.CompilerServices.Extension()>
    Public Function EscapeComma(ByVal self As String) As String
        ' Blank input, or input that already starts and ends with a quote, is returned as it
        ' is. Only text containing a comma gets wrapped in quotes, and quotes inside it are
        ' left as they are.
        If String.IsNullOrWhiteSpace(self) OrElse ((self.StartsWith("""")) AndAlso (self.EndsWith(""""))) Then
            Return self
        Else
            'IF contains ","
            If self.Contains(",") Then
                Return """" & self & """"
            End If

            Return self
        End If

    End Function

End Module
