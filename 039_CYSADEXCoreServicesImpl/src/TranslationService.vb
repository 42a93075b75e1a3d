' Implements the translating service on top of the shared database-backed provider. Every public
' path goes through GetTranslation, which returns empty input as an empty string. Text that looks
' like a number, colour code, dimension or placeholder is only unescaped. Other text is trimmed of
' surrounding spaces, translated, unescaped, and given back the same spaces. The overloads add a
' fallback value, casing, or String.Format and String.Concat over translated pieces.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services

''' <summary>
''' <see cref="ITranslatingService"/>
''' A central Translation service that introduces the use of <see cref="StringExtensions.Translate(String)"/>
''' as extensions to well known <see cref="String.Format(String, Object())"/> method.
''' </summary>
Public Class TranslationService
    Implements ITranslatingService

    Private _Provider As ITranslationProvider = DatabaseTranslationProvider.GetInstance()

    ''' <summary>
    ''' Returns the 2 Letter ISO name of the current UICulture
    ''' </summary>
    Public ReadOnly Property LanguageIso2L As String Implements ITranslatingService.LanguageIso2L
        Get
            ' Read from the stored language setting, not from the thread UI culture the provider
            ' uses for its lookups.
            Return CrossPlatform.Transporters.SettingsTransporter.GetLanguage().ISO2Letter()
        End Get
    End Property


    Private Function GetTranslation(text As String) As String

        Dim result As String = text
        If String.IsNullOrWhiteSpace(text) Then
            result = String.Empty
        ElseIf Not IsTranslatable(text) Then
            result = text.Unescape()
        Else
            Dim numberOfLeadingSpaces As Integer = 0
            Dim numberOfTailingSpaces As Integer = 0
            ' For example, "  Save " yields core "Save" with counts 2 and 1, and the translation
            ' is padded back with the same counts.
            text = text.TrimSpaces(numberOfLeadingSpaces, numberOfTailingSpaces)
            'Mapping of Result
            result = _Provider.Translate(text).Unescape()
            result = result.UnTrimSpaces(numberOfLeadingSpaces, numberOfTailingSpaces)
        End If
        Return result
    End Function

    Private Function IsTranslatable(text As String) As Boolean
        Dim result = True
        Dim trimmedText = text.Trim()
        'Single letters must not be translated. It's like BX text.
        If trimmedText.Length = 1 Then
            result = False
        ElseIf trimmedText.IsNumericSafe() Then
            result = False
        ElseIf (trimmedText.Replace("°", " ").Trim()).IsNumericSafe() Then
            result = False
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(trimmedText, "^RAL\s*\d{1,4}$") Then
            result = False
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(trimmedText, "^\d+\s?x\s?\d+$") Then
            result = False
        ElseIf trimmedText.StartsWith("%") AndAlso trimmedText.EndsWith("%") Then
            result = False
        End If

        Return result
    End Function

    Private Function Translate(text As String) As String Implements ITranslatingService.Translate
        Return GetTranslation(text)
    End Function

    Private Function Translate(text As String, defaultValue As String) As String Implements ITranslatingService.Translate
        Dim translation = GetTranslation(text)
        ' An unchanged result yields defaultValue, whether the text was not translatable or the
        ' provider found nothing. In the latter case the provider returns the trimmed id, which
        ' re-padding turns back into the input.
        If translation.Equals(text) Then
            Return defaultValue
        Else
            Return translation
        End If
    End Function

    Private Function Translate(text As String, formatAsTitle As Boolean) As String Implements ITranslatingService.Translate
        Return Translate(text, ITranslatingService.ResultFormat.AsTitle)
    End Function

    Private Function Translate(text As String, format As ITranslatingService.ResultFormat) As String Implements ITranslatingService.Translate
        Dim translation = GetTranslation(text)

        Select Case format
            Case ITranslatingService.ResultFormat.AsTitle
                ' Title casing follows the rules of the current thread's UI culture.
                translation = (Threading.Thread.CurrentThread.CurrentUICulture.TextInfo.ToTitleCase(translation))
            Case ITranslatingService.ResultFormat.FirstLarge
                If Not String.IsNullOrWhiteSpace(translation) AndAlso
               Not Char.IsUpper(translation, 0) Then

                    ' Only the first character is upper-cased, using invariant rules; text already
                    ' starting upper-case is left as is.
                    Dim a = CType(translation.ToArray(), Char())
                    a(0) = Char.ToUpperInvariant(a(0))
                    translation = String.Join(String.Empty, New String(a))
                End If
            Case Else
                ' Any other format value is rejected at run time.
                Throw New NotImplementedException($"ResultFormat {System.Enum.GetName(GetType(ITranslatingService.ResultFormat), format)} is not implemented yet.")
        End Select

        Return translation
    End Function

    Private Function TranslateFormat(format As String, translateArgs As Boolean, ParamArray args() As String) As String Implements ITranslatingService.TranslateFormat
        If args Is Nothing Then Throw New ArgumentNullException(NameOf(args))
        Dim translatedArgs As List(Of String)
        If translateArgs Then
            translatedArgs = New List(Of String)(args.Select(Function(arg) GetTranslation(arg)))
        Else
            translatedArgs = New List(Of String)(args)
        End If
        ' The format string is translated too, so its translation must keep the same placeholders
        ' as the original.
        Return String.Format(GetTranslation(format), translatedArgs.ToArray())
    End Function

    Private Function TranslateFormat(format As String, translateArgs As Boolean, ParamArray args() As Object) As String Implements ITranslatingService.TranslateFormat
        If args Is Nothing Then Throw New ArgumentNullException(NameOf(args))
        Dim translatedArgs As List(Of Object)
        If translateArgs Then
            ' Translated arguments reach String.Format as strings, so numeric format specifiers in
            ' the format string no longer apply to them.
            translatedArgs = New List(Of Object)(args.Select(Function(arg) GetTranslation(arg.ToString())))
        Else
            translatedArgs = New List(Of Object)(args)
        End If
        Return String.Format(GetTranslation(format), translatedArgs.ToArray())
    End Function

    Private Function TranslateConcat(ParamArray args() As Object) As String Implements ITranslatingService.TranslateConcat
        ' Every argument is translated through its ToString text and joined without separators.
        Dim translatedArgs As New List(Of Object)(args.Select(Function(arg) GetTranslation(arg.ToString())))
        Return String.Concat(translatedArgs.ToArray())
    End Function
End Class
