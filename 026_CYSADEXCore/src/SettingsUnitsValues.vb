' Supplies shared application defaults and lookup tables for settings: separators, systems of
' units, countries and languages, plus fixed default values. Countries are loaded once from the
' ILaendercodesRepository resolved through the common service locator. They are cached in a
' dictionary keyed by lowercase ISO two-letter code. DefaultCountry and the three country query
' functions all read from that cache, so whichever runs first triggers the load. Systems of units
' and languages are also built on first access and kept in shared fields, while DefaultCountry and
' DefaultLanguage derive their value from the current thread culture once and then return the
' cached result.
Imports System.Threading
Imports CYSADEX.Core.CYSADEXGlobalization
Imports System.Linq
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class SettingsUnitsValues
    ''' <summary>
    ''' Used only around the one-time build and return of the Countries dictionary.
    ''' </summary>
    Private Shared lockObject As New Object

    Public Shared ReadOnly Property Separators() As String()
        Get
            ' A new array is built on every call, so a caller that changes its copy does not alter
            ' later results.
            Return {" ", ".", ",", ";"}
        End Get
    End Property

    Public Shared ReadOnly Property SystemsOfUnits() As SystemOfUnits()
        Get
            ' Built on first access and then reused; the three entries cover both SI flow-rate
            ' variants and Imperial.
            If _SystemsOfUnits Is Nothing Then
                _SystemsOfUnits = {
                    New SystemOfUnits With {
                        .CYSADEXSystemOfUnits = CYSADEXGlobalization.CYSADEXSystemOfUnits.SI_with_Meter3PerHour
                    },
                    New SystemOfUnits With {
                        .CYSADEXSystemOfUnits = CYSADEXGlobalization.CYSADEXSystemOfUnits.SI_with_LiterPerSeconds
                    },
                    New SystemOfUnits With {
                        .CYSADEXSystemOfUnits = CYSADEXGlobalization.CYSADEXSystemOfUnits.Imperial
                    }
                }
            End If
            Return _SystemsOfUnits
        End Get
    End Property
    Private Shared _SystemsOfUnits As SystemOfUnits()

    Public Shared ReadOnly Property Countries As Dictionary(Of String, Country)
        Get

            SyncLock lockObject
                If _Countries Is Nothing Then
                    ' The repository is queried only while this field is Nothing, so its data is
                    ' read once per process and later repository changes are not picked up.
                    _Countries = New Dictionary(Of String, Country)()

                    'get all available countries
                    Dim tempCountries As IEnumerable(Of LaendercodesLegacy) = 
                    CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ILaendercodesRepository)().GetAll()


                    For Each country As LaendercodesLegacy In tempCountries
                        ' Keys are lowercased, so every lookup in this class lowercases its input
                        ' too; Dictionary.Add throws if two records share a code that differs only
                        ' in case. Presentation copies the already-set CountryName, and
                        ' IsInEuroZone is true only when the currency symbol is EUR in any casing.
                        _Countries.Add(country.ISO_3166_2letter_code.ToLowerInvariant(),
                                       New Country With {
                                           .CountryName = country.Country,
                                           .Iso2LetterCode = country.ISO_3166_2letter_code,
                                           .Marketarea4Country = country.Marketarea4Country,
                               .Presentation = .CountryName,
                        .IsInEuroZone = country.ISO_4217_currency_symbol.Equals("EUR", StringComparison.InvariantCultureIgnoreCase),
                        .WebMarketAreaId = country.WebMarketAreaId
                                           })

                    Next
                End If
                Return _Countries
            End SyncLock
           
        End Get
    End Property
    Private Shared _Countries As Dictionary(Of String, Country)

    Public Shared ReadOnly Property Languages() As Language()
        Get
            If _Languages Is Nothing Then
                ' Creates one Language per eLanguage member name, in the order Enum.GetNames
                ' returns them, with only Presentation set here.
                Dim tempLanguages As [String]() = [Enum].GetNames(GetType(eLanguage))

            _Languages = (From lang In tempLanguages
                          Select New Language() With {
                              .Presentation = lang
                         }).ToArray()
        End If
        Return _Languages
    End Get
    End Property
    Private Shared _Languages () As Language

    Public Shared ReadOnly Property DefaultSeparator() As String
        Get
            ' Index 1 of Separators, which is the period.
            Return SettingsUnitsValues.Separators (1)
        End Get
    End Property

    Public Shared ReadOnly Property DefaultStartValue() As String
        Get
            Return "Position"
        End Get
    End Property

    Public Shared ReadOnly Property DefaultIncrement() As Integer
        Get
            Return 1
        End Get
    End Property

    Public Shared ReadOnly Property DefaultDigits() As Integer
        Get
            Return 2
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSystemOfUnits() As [String]
        Get
            ' Returns the string form of a freshly built SystemOfUnits for SI with cubic metres
            ' per hour, the same unit system as the first entry of SystemsOfUnits.
            Return (New SystemOfUnits() With {
                .CYSADEXSystemOfUnits = CYSADEXGlobalization.CYSADEXSystemOfUnits.SI_with_Meter3PerHour
            }).ToString()
        End Get
    End Property

    Public Shared ReadOnly Property DefaultLimitProjectPositions() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property DefaultMaxProjectPositions() As Integer
        Get
            Dim defaultMaxProjectPos As Integer 
            ' IntPtr.Size is 4 in a 32-bit process, giving a limit of 400 project positions; any
            ' other pointer size gives 800.
            If IntPtr.Size = 4 Then

                '32bit 
                    defaultMaxProjectPos = 400
            Else

                '64bit
                Return 800

            End If
            Return defaultMaxProjectPos
        End Get
    End Property

    Public Shared ReadOnly Property DefaultMaxWarningProjectPositions() As Integer
        Get

            Dim defaultMaxWarningProjectPos As Integer
            ' Uses the same split as DefaultMaxProjectPositions: 350 for a 32-bit process and 750
            ' otherwise, each 50 below the matching maximum.
            If IntPtr.Size = 4 Then

                '32bit 
                defaultMaxWarningProjectPos = 350
            Else

                '64bit
                Return 750

            End If
            Return defaultMaxWarningProjectPos
        End Get
    End Property

    Public Shared ReadOnly Property DefaultCountry() As String
        Get
            ' The Static local keeps the result for the life of the process once it holds a
            ' non-blank value, so a later culture change does not alter it.
            Static defaultCountryFallBack As String
            If [String].IsNullOrWhiteSpace(defaultCountryFallBack) Then
                ' For a culture name such as de-CH the parts are de and CH, so ch is looked up; a
                ' neutral culture such as fr yields a single part and an empty key, which misses
                ' and falls through to de.
                Dim cultureParts As String() = Thread.CurrentThread.CurrentCulture.Name.Split("-"c, "/"c)
                Dim countryTemp As String = If(cultureParts.Length > 1, cultureParts(1), String.Empty)

                Dim country As Country = Nothing
                If Not Countries.TryGetValue(countryTemp.ToLowerInvariant(), country) Then
                    'if country is null (in case Thread.CurrentThread.CurrentCulture.Name could not be used) then fallback to "Germany"
                    Countries.TryGetValue("DE".ToLowerInvariant(), country)
                End If

                defaultCountryFallBack = country.Presentation
            End If

            Return defaultCountryFallBack
            
        End Get
    End Property

    Public Shared ReadOnly Property DefaultLanguage() As String
        Get
            Static defaultLangaugeFallBack As String
            If [String].IsNullOrWhiteSpace(defaultLangaugeFallBack) Then
                ' Takes the language part of the culture name, e.g. fr from fr-CH, or the whole
                ' name for a neutral culture.
                Dim language As String = Thread.CurrentThread.CurrentCulture.Name.Split("-"c, "/"c)(0)

                Dim selectedLanguage As Language = Nothing

                Try
                    ' SingleOrDefault throws when more than one language matches; the empty catch
                    ' turns that into no match, so the English fallback below is used.
                    selectedLanguage = Languages.SingleOrDefault(Function(l) [String].Compare(l.ISO2Letter, language, True) = 0)
                Catch ex As Exception

                End Try

                ' The If operator evaluates the English lookup only when no language matched the
                ' culture.
                Dim defaultLang As Language = If(selectedLanguage, Languages.Single(Function(l) [String].Compare(l.ISO2Letter, "EN", True) = 0))

                defaultLangaugeFallBack = defaultLang.Presentation
            End If

            Return defaultLangaugeFallBack
            
        End Get
    End Property

    Public Shared Function GetSupportedCountries(internal As Boolean) As List(Of Country)
        ' Copying into a new list lets the caller change the result without touching the cached
        ' dictionary.
        Dim tempCountries As New List(Of Country)(Countries.Values)
        ' Non-internal callers get the list without the entry whose code is TX; only the first
        ' such entry is removed.
        If Not internal AndAlso tempCountries.Any(Function(c) c.Iso2LetterCode.Equals("TX", StringComparison.InvariantCultureIgnoreCase)) Then
            tempCountries.Remove(tempCountries.First(Function(c) c.Iso2LetterCode.Equals("TX", StringComparison.InvariantCultureIgnoreCase)))
        End If

        Return tempCountries
    End Function

    Public Shared Function GetMarketAreaForCountry(iso2LetterCode As String) As String
        ' The code is lowercased to match the dictionary keys; an unknown code makes the indexer
        ' throw KeyNotFoundException.
        Return Countries(iso2LetterCode.ToLowerInvariant()).Marketarea4Country
    End Function

    Public Shared Function GetCountriesInMarketarea(marketarea As String) As IEnumerable(Of Country)
        ' The comparison ignores case, and ToArray returns a snapshot that is empty when no
        ' country has that market area.
        Return (From c In Countries.Values
            Where c.Marketarea4Country.Equals(marketarea, StringComparison.InvariantCultureIgnoreCase)).ToArray()
    End Function
End Class
