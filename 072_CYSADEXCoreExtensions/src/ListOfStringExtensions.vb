Imports System.Runtime.CompilerServices
Imports System.Text

#Region "Extensions - List Of String"

''' <summary>
''' Provides extension methods for List(Of String).
''' </summary>
<HideModuleName()>
Public Module ListOfStringExtensions

#Region "Methods - Formatting to HTML"

    ''' <summary>
    ''' Formats a List(Of String) to an html OL where each LI displays an item from the list.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted to html.</param>
    ''' <returns>A string providing the html code that represent the OL.</returns>
    ''' <remarks>Numeric increments will be displayed.</remarks>
    <Extension()>
    Public Function ToHtmlListNumericSingle(ByVal self As List(Of String)) As String

        'Initialize a string builder object which is more efficient than string concatenation for large amount of concatenations
        Dim sbHtml As New StringBuilder()

        'Loop through the strings of the input List, and add them to the string builder along with the html tags
        For Each sItem As String In self

            ' Items are inserted verbatim with no HTML encoding, so markup inside an item
            ' stays markup. A Nothing list throws in the For Each. An empty list gives "<ol>
            ' </ol>".
            sbHtml.AppendLine($"<li> {sItem} </li>")

        Next

        'Append a final OL to the string builder and return the html code
        Return $"<ol> {sbHtml.ToString()} </ol>"

    End Function

    ''' <summary>
    ''' Formats a List(Of String) to an html UL where each LI displays an item from the list.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted as an html list.</param>
    ''' <returns>A string providing the html code that represent the UL.</returns>
    ''' <remarks>Alphabetic increments will be displayed.</remarks>
    <Extension()>
    Public Function ToHtmlListAlphabeticSingle(ByVal self As List(Of String)) As String

        'Initialize a string builder object which is more efficient than string concatenation for large amount of concatenations
        Dim sbHtml As New StringBuilder()

        'Loop through the strings of the input List, and add them to the string builder along with the html tags
        For Each sItem As String In self

            ' Same output as ToHtmlListNumericSingle except for the UL wrapper. Items are
            ' inserted verbatim and each LI ends with a line break.
            sbHtml.AppendLine($"<li> {sItem} </li>")

        Next

        'Append a final UL to the string builder and return the html code
        Return $"<ul style=""list-style-type: lower-alpha""> {sbHtml.ToString()} </ul>"

    End Function

    ''' <summary>
    ''' Formats a List(Of String) to an html OL containing a single LI, where LI displays all items of the list in a cumulative fashion.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted as an html list.</param>
    ''' <returns>A string providing the html code that represent the OL.</returns>
    ''' <remarks>Numeric increments will be displayed.</remarks>
    <Extension()>
    Public Function ToHtmlListNumericCumulated(ByVal self As List(Of String)) As String

        'Initialize a string builder object which is more efficient than string concatenation for large amount of concatenations
        Dim sbHtml As New StringBuilder()

        'Loop through the strings of the input List, and add them to the string builder along with the html tags
        For Each sItem As String In self

            ' All items share one LI, so the list shows a single marker. Items are split by
            ' <br>, and the last item also gets one.
            sbHtml.AppendLine($"{sItem} <br>")

        Next

        'Append a final OL containing a single LI to the string builder and return the html code
        Return $"<ol> <li> {sbHtml.ToString()} </li> </ol>"

    End Function

    ''' <summary>
    ''' Formats a List(Of String) to an html UL containing a single LI, where LI displays all items of the list in a cumulative fashion.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted as an html list.</param>
    ''' <returns>A string providing the html code that represent the UL.</returns>
    ''' <remarks>Alphabetic increments will be displayed.</remarks>
    <Extension()>
    Public Function ToHtmlListAlphabeticCumulated(ByVal self As List(Of String)) As String

        'Initialize a string builder object which is more efficient than string concatenation for large amount of concatenations
        Dim sbHtml As New StringBuilder()

        'Loop through the strings of the input List, and add them to the string builder along with the html tags
        For Each sItem As String In self

            ' Same as ToHtmlListNumericCumulated, but inside a UL. The last item also gets a
            ' trailing <br>.
            sbHtml.AppendLine($"{sItem} <br>")

        Next

        'Append a final UL containing a single LI to the string builder and return the html code
        Return $"<ul style=""list-style-type: lower-alpha""> <li> {sbHtml.ToString()} </li> </ul>"

    End Function

    ''' <summary>
    ''' Formats a List(Of String) to an html P, where all items of the list are separated by line breaks.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted as an html paragraph.</param>
    ''' <returns>A string providing the html code that represent the P.</returns>
    <Extension()>
    Public Function ToHtmlTextParagraph(ByVal self As List(Of String)) As String

        'Initialize a string builder object which is more efficient than string concatenation for large amount of concatenations
        Dim sbHtml As New StringBuilder()

        'Loop through the strings of the input List, and add them to the string builder along with the html tags
        For Each sItem As String In self

            ' Every item, including the last, is followed by <br>. An empty list gives "<p>
            ' </p>".
            sbHtml.AppendLine($"{sItem} <br>")

        Next

        'Append a final P to the string builder and then return the html code
        Return $"<p> {sbHtml.ToString()} </p>"

    End Function

#End Region

#Region "Methods - Formatting to String"

    ''' <summary>
    ''' Formats a List(Of String) to prepend a value at the beginning of each item.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted as a List(Of String) with the prepending text at the beginning of each item.</param>
    ''' <param name="preText">The text that will be added at the beginning of each item.</param>
    ''' <returns>A string value of the List(Of String) with the prepending text at the beginning of each item.</returns>
    <Extension()>
    Public Function ToStringEachLineStartingWith(ByVal self As List(Of String), ByVal preText As String) As String

        'Initialize a string builder object which is more efficient than string concatenation for large amount of concatenations
        Dim sbOutput As New StringBuilder()

        'Loop through the strings of the input List, and add them to the string builder along with the preText
        For Each sItem As String In self

            ' AppendLine adds Environment.NewLine after every item, and only the last one is
            ' removed below. Example: preText "- " with items a and b gives "- a", a newline,
            ' then "- b". A Nothing item gives just preText.
            sbOutput.AppendLine($"{preText}{sItem}")

        Next

        'An empty list produces an empty string
        If sbOutput.Length = 0 Then Return String.Empty

        'Return the string without the extra NewLine first taking off the NewLine character at the end
        Return sbOutput.ToString.Substring(0, sbOutput.ToString.Length - System.Environment.NewLine.Length)

    End Function

    ''' <summary>
    ''' Formats a List(Of String) to prepend a value at the beginning of the joined list.
    ''' </summary>
    ''' <param name="self">The input List(Of String) to be formatted as a List(Of String) with the preText at the beginning of the joined List(Of String).</param>
    ''' <param name="preText">The text that will be added at the beginning of the joined List(Of String).</param>
    ''' <returns>A string value of the List(Of String) with the preText at the beginning of the joined List(Of String).</returns>
    <Extension()>
    Public Function ToStringStartingWith(ByVal self As List(Of String), Optional ByVal preText As String = "") As String

        ' preText appears once, before the first item only. An empty list returns preText
        ' alone, and a Nothing list throws.
        Return $"{preText}{String.Join(Environment.NewLine, self)}"

    End Function

#End Region

End Module

#End Region
