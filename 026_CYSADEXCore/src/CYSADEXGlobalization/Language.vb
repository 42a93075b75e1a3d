Namespace CYSADEXGlobalization

    ''' <summary>
    ''' Simplified version of Language class. Because it is not easy to serialize the Language class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Module Culture
        ''' <summary>
        ''' Delegates to the enum overload; passing Nothing throws a NullReferenceException when
        ''' eLang is read.
        ''' </summary>
        Public Function GetLanguageCultureInfo(ByVal language As Language) As Globalization.CultureInfo
            Return GetLanguageCultureInfo(language.eLang)
        End Function

        ''' <summary>
        ''' Only the eight listed languages get their own culture; English and any other value fall
        ''' to neutral "en". Portuguese is the only specific culture ("pt-br"), the rest are
        ''' neutral.
        ''' </summary>
        Public Function GetLanguageCultureInfo(ByVal language As eLanguage) As Globalization.CultureInfo

            Dim liCulture As Globalization.CultureInfo = Nothing

            Select Case language
                Case eLanguage.German
                    liCulture = New Globalization.CultureInfo("de")
                Case eLanguage.French
                    liCulture = New Globalization.CultureInfo("fr")
                Case eLanguage.Italian
                    liCulture = New Globalization.CultureInfo("it")
                Case eLanguage.Dutch
                    liCulture = New Globalization.CultureInfo("nl")
                Case eLanguage.Russian
                    liCulture = New Globalization.CultureInfo("ru")
                Case eLanguage.Spanish
                    liCulture = New Globalization.CultureInfo("es")
                Case eLanguage.Polish
                    liCulture = New Globalization.CultureInfo("pl")
                Case eLanguage.Portuguese
                    liCulture = New Globalization.CultureInfo("pt-br")
                Case Else
                    liCulture = New Globalization.CultureInfo("en")
            End Select

            Return liCulture
        End Function
    End Module

    ''' <remarks>
    ''' <para>It doesn't need any DataContractAttribute or DataMemberAttribute, because its base class has.</para>
    ''' </remarks>
    Public Class Language : Inherits Support

        Private _cysaDexCategory As CYSADEX.Core.CYSADEXGlobalization.CYSADEXCategory

        ''' <summary>
        ''' ISO2Letter and GetLanguages both read this map. An eLanguage value missing here makes
        ''' ISO2Letter throw KeyNotFoundException.
        ''' </summary>
        Private Shared _ISOLetterMapping As New Dictionary(Of eLanguage, String) _
            From {{eLanguage.English, "EN"}, _
                   {eLanguage.German, "DE"}, _
                   {eLanguage.French, "FR"}, _
                   {eLanguage.Italian, "IT"}, _
                   {eLanguage.Dutch, "NL"}, _
                   {eLanguage.Russian, "RU"}, _
                   {eLanguage.Spanish, "ES"}, _
                   {eLanguage.Polish, "PL"}, _
                   {eLanguage.Portuguese, "PT"}}

        ''' <summary>
        ''' Sets Category to Language, which is kept in the data contract of Support.
        ''' </summary>
        Public Sub New()
            MyBase.New(CYSADEX.Core.CYSADEXGlobalization.CYSADEXCategory.Language)
        End Sub

        'to get a language, when we already know which enum value
        Public ReadOnly Property eLang As eLanguage
            Get
                'to get the new eLanguage, which is the one we selected in LanguageChanged
                Dim liLanguageEnum As eLanguage
                ' Presentation must hold the enum name, e.g. "German". Nothing, empty or unknown
                ' text yields English.
                If [Enum].TryParse(Me.Presentation, liLanguageEnum) = True Then
                    Return liLanguageEnum
                End If
                Return eLanguage.English

            End Get
        End Property

        Public ReadOnly Property ISO2Letter As String
            Get
                Return _ISOLetterMapping(eLang)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Presentation
        End Function

        ''' <remarks>
        ''' <para>The returned items will be not in localized language, but English (invariant culture). It is because the purpose of this method is to tell ePMG website the selected language by user.
        ''' The assumption is that ePMG knows English (or at least German).</para>
        ''' </remarks>
        Public Shared Function GetLanguages() As Dictionary(Of String, String)

            Dim liLanguages As New Dictionary(Of String, String)

            ' Example: German becomes key "de" with value "German". Two languages with the same
            ' code would make Add throw ArgumentException.
            For Each liEachLanguage As KeyValuePair(Of eLanguage, String) In _ISOLetterMapping
                liLanguages.Add(liEachLanguage.Value.ToLowerInvariant,
                                [Enum].GetName(GetType(eLanguage), liEachLanguage.Key))
            Next

            Return liLanguages
        End Function
    End Class
End Namespace
