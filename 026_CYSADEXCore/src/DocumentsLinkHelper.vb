Imports CYSADEX.Core.Extensions.VBLang

''' <summary>
''' Helper class for creating documents url dependings on language and series identifier
''' </summary>
Public NotInheritable Class DocumentsLinkHelper
#Region "Supported lines"
    ''' <summary>
    ''' Series that do have a particular document page on www.fentario.de
    ''' </summary>
    ''' <remarks>This list consists of values from the backoffice series-id as integer value</remarks>
    Private Shared ReadOnly SupportedSeries As New SortedSet(Of Integer) _
        From {935, 936, 937, 940, 941, 942, 943, 945, 946, 947, 948, 950, 952, 954, 957, 959, 960, 961, 962, 963, 965, 967,
              968, 969, 971, 973, 977, 979, 1046, 1048, 1088, 1112, 1118, 1126, 1127, 1128, 1129, 1130, 1131, 1137, 1139, 1141, 1144, 1145,
              1146, 1152, 1153, 1155, 1156, 1177, 1179, 1187, 1195, 1208, 1217, 1218, 1221, 1222, 1223, 1224, 1225, 1227, 1231, 1232, 1233,
              1234, 1235, 1236, 1237, 1239, 1240, 1241, 1242, 1243, 1244, 1245, 1246, 1249, 1250, 1253, 1254, 1255, 1256, 1257, 1263, 1264,
              1269, 1276, 1282, 1283, 1284, 1286, 1287, 1299, 1300, 1312, 1321, 1325, 1326, 1327, 1328, 1329, 1330, 1331, 1332, 1333, 1351,
              1365, 1366, 1387, 1393, 1400, 1720, 1726, 1727, 1728, 1625, 1634, 1626, 1734, 1735, 1770, 1767, 1817}
    ''' <summary>
    ''' Keyed by series id, then by two-letter language. Lookups are case-sensitive. A series
    ''' without an entry for a language (e.g. 1653 only has "de") yields no URL for that language.
    ''' </summary>
    Private Shared ReadOnly DocumentLinks As New Dictionary(Of Integer, Dictionary(Of String, String)) From
        {
            {1565, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/xgrillemodular"}, {"de", "https://www.fentario.de/xgrillemodular"}}},
            {1602, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/fire-dampers/type-ku-k30-3f6f443b80edfea1"}, {"de", "https://www.fentario.de/brandschutzklappen/serie-ku-k30-85f73409bce88d36"}}},
            {1302, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ceiling-swirl-diffusers/tid-20824b2960194b05"}, {"de", "https://www.fentario.de/deckendralldurchlaesse/tid-ada17219d5a8b218"}}},
            {1653, New Dictionary(Of String, String) From {{"de", "https://www.fentario.de/schalldaempferkulissen/mk-0e45de91379cfe9f"}}},
            {1697, New Dictionary(Of String, String) From {{"de", "https://www.fentario.de/schalldaempferkulissen/xk-4c4ee0c13c9e4f90"}}},
            {1698, New Dictionary(Of String, String) From {{"de", "https://www.fentario.de/schalldaempferkulissen/rk-3804b53030e3bc4c"}}}
        }

    ''' <summary>
    ''' Same shape as DocumentLinks. Several series share one teaser page.
    ''' </summary>
    Private Shared ReadOnly TeaserLinks As New Dictionary(Of Integer, Dictionary(Of String, String)) From
        {
           {969, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {971, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1201, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1205, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1689, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1690, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1691, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1684, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1685, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}},
           {1686, New Dictionary(Of String, String) From {{"en", "https://www.fentario.de/en/ventilation-grilles/tr2-teaser"}, {"de", "https://www.fentario.de/lueftungsgitter/tr2-teaser"}}}
       }
#End Region

    ''' <summary>
    ''' Creates dynamic documents url based on language and series id.
    ''' </summary>
    ''' <param name="iso2LetterLanguage">iso 2 letter language</param>
    ''' <param name="seriesId">series id</param>
    ''' <param name="documentsUrl">generated url</param>
    ''' <param name="country">country filter</param>
    ''' <returns>True if url could be generated</returns>
    Public Shared Function TryCreateDocumentsUrl(iso2LetterLanguage As String, seriesId As Integer, ByRef documentsUrl As String,
                                                 Optional country As String = "") As Boolean
        ' Only Nothing throws. An empty language simply finds no match below.
        If iso2LetterLanguage Is Nothing Then
            Throw New ArgumentNullException(NameOf(iso2LetterLanguage))
        End If

        'Set the url with the country code depends on p2country homeurl in db
        Dim p2homeurl As String = "https://www.fentario." & CStr(IIf(country = "germany" Or country = "switzerland" Or country = "", "de", "at"))

        documentsUrl = Nothing

        'Backward compatibility. new pages are still using the old way of creating documents url, until we remove this we need this block
        'for backward compatibility and also rollback reasons in case of something breaks.
        '*******************************************************************
        If OldHrefFormat(iso2LetterLanguage, seriesId, documentsUrl, p2homeurl) Then
            Return True
        End If
        '*******************************************************************
        p2homeurl = Nothing

        ' p2homeurl was cleared just before this, so NewHrefFormat performs a table lookup rather
        ' than returning the home URL as if it had been provided.
        If NewHrefFormat(iso2LetterLanguage, seriesId, p2homeurl) Then

            ' En does not have #downloads parameter in the documents url
            If iso2LetterLanguage = "de" Then
                documentsUrl = $"{p2homeurl}#downloads"
            Else
                ' For a language other than "de" the product page url is returned without the anchor.
                documentsUrl = p2homeurl
            End If

            Return True
        Else
            documentsUrl = Nothing
            Return False
        End If
    End Function

    ''' <summary>
    ''' A non-Nothing productPageUrl passed in is returned unchanged with True. Only otherwise is
    ''' DocumentLinks consulted.
    ''' </summary>
    Public Shared Function TryCreateProductUrl(iso2LetterLanguage As String, seriesId As Integer, ByRef productPageUrl As String) As Boolean
        If iso2LetterLanguage Is Nothing Then
            Throw New ArgumentNullException(NameOf(iso2LetterLanguage))
        End If

        If NewHrefFormat(iso2LetterLanguage, seriesId, productPageUrl) Then
            Return True
        End If

        Return False
    End Function
    Public Shared Function TryCreateTeaserUrl(iso2LetterLanguage As String, seriesId As Integer, ByRef documentsUrl As String,
                                              Optional country As String = "") As Boolean
        If iso2LetterLanguage Is Nothing Then
            Throw New ArgumentNullException(NameOf(iso2LetterLanguage))
        End If
        documentsUrl = String.Empty
        'Set the url with the country code depends on p2country homeurl in db
        Dim p2homeurl As String = "https://www.fentario." & CStr(IIf(country = "germany" Or country = "switzerland" Or country = "", "de", "at"))

        ' An empty country always fails. Any language other than "de" is mapped to "en", the only
        ' other key in TeaserLinks, e.g. "fr" for series 969 gives the English teaser page plus
        ' "#downloads". The host comes from the table, not from the country.
        If Not String.IsNullOrEmpty(country) Then
            p2homeurl = Nothing
            Select Case iso2LetterLanguage
                Case "de"
                    iso2LetterLanguage = "de"
                Case Else
                    iso2LetterLanguage = "en"
            End Select
        Else
            documentsUrl = Nothing
            Return False
        End If

        If NewHrefTeaserFormat(iso2LetterLanguage, seriesId, p2homeurl) Then            'generate teaser url for all languages as the teaser page got generated for all languages
            documentsUrl = $"{p2homeurl}#downloads"
            Return True
        Else
            documentsUrl = Nothing
            Return False
        End If

    End Function

    ''' <summary>
    ''' A non-Nothing documentsUrl counts as already provided and returns True untouched. Otherwise
    ''' it only succeeds for "de" (case-insensitive) and a series in SupportedSeries. productPageUrl
    ''' is used here as the base host, not as a page.
    ''' </summary>
    Private Shared Function OldHrefFormat(iso2LetterLanguage As String, seriesId As Integer, ByRef documentsUrl As String, ByRef productPageUrl As String) As Boolean
        'if the product page url is provided, we don't want to override it. Keep in mind if the provided url is wrong the function
        'won't help, Maybe we can produce a warning telling we have problem with your provided url then we can let the user fatal error.
        If Not documentsUrl Is Nothing Then
            Return True
        Else
            If Not iso2LetterLanguage.Equals("de", StringComparison.InvariantCultureIgnoreCase) Then
                Return False
            Else
                If Not DocumentsLinkHelper.SupportedSeries.Contains(seriesId) Then
                    Return False
                Else
                    documentsUrl = $"{productPageUrl}/{iso2LetterLanguage}/series-page/{seriesId}"
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' A non-Nothing productPageUrl is kept as given. Otherwise series and language must both be in
    ''' DocumentLinks, with the language matched case-sensitively.
    ''' </summary>
    Private Shared Function NewHrefFormat(iso2LetterLanguage As String, seriesId As Integer, ByRef productPageUrl As String) As Boolean
        'if the product page url is provided, we don't want to override it. Keep in mind if the provided url is wrong the function
        'won't help, Maybe we can produce a warning telling we have problem with your provided url then we can let the user fatal error.
        If Not productPageUrl Is Nothing Then
            Return True
        Else

            Dim languageLinks As Dictionary(Of String, String) = Nothing
            If Not DocumentLinks.TryGetValue(seriesId, languageLinks) Then
                'Serie is not defined
                Return False
            ElseIf Not languageLinks.TryGetValue(iso2LetterLanguage, productPageUrl) Then
                'language for selected serie not defined
                Return False
            Else
                Return True
            End If
            End If
    End Function

    ''' <summary>
    ''' Same rules as NewHrefFormat, but looked up in TeaserLinks.
    ''' </summary>
    Private Shared Function NewHrefTeaserFormat(iso2LetterLanguage As String, seriesId As Integer, ByRef teaserPageUrl As String) As Boolean
        'if the teaser page url is provided, we don't want to override it. Keep in mind if the provided url is wrong the function
        'won't help, Maybe we can produce a warning telling we have problem with your provided url then we can let the user fatal error.
        If Not teaserPageUrl Is Nothing Then
            Return True
        Else

            Dim languageLinks As Dictionary(Of String, String) = Nothing
            If Not TeaserLinks.TryGetValue(seriesId, languageLinks) Then
                'Serie is not defined
                Return False
            ElseIf Not languageLinks.TryGetValue(iso2LetterLanguage, teaserPageUrl) Then
                'language for selected serie not defined
                Return False
            Else
                Return True
            End If
            End If
    End Function
End Class
