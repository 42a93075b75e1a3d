Imports CYSADEX.Data

Namespace CYSADEXGlobalization

    ''' <summary>
    ''' Countries in CYSADEX are related / in connection with ePMG marketareas. 
    ''' Therefore a country in CYSADEX marketarea is a marketarea (and vicer versa).
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Country : Inherits Support

        ''' <summary>
        ''' No category is passed to the base class, so Category keeps the default value of
        ''' CYSADEXCategory, unlike Language.
        ''' </summary>
        Public Sub New()
            'Contraalso the marketareas in CYSADEX (eg. American continental with USA and Canada. Or German/Austrian/Swiss
        End Sub
        ''' <summary>
        ''' Returns Presentation, which stays Nothing until something sets it.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Presentation
        End Function

        ''' <summary>
        ''' eg. Austria, France, USA, drent and perenger (perenger bedeutet aber nicht andere)
        ''' </summary>
        ''' 
        Public Property CountryName As String

        ''' <summary>
        ''' ePMG: eg. AT, FR, US, DR, CH (to have the same countries of cysadex (globalizatino) and epmg.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Marketarea4Country As String

        ''' ISO 3166-1 alpha-2
        ''' http://en.wikipedia.org/wiki/ISO_3166-1_alpha-2
        ''' for datasheets
        Public Property Iso2LetterCode As String

        'ePMG Data
        Public Property IsInEuroZone As Boolean
        Public Property WebMarketAreaId As Integer

        ''' <summary>
        ''' The link depends on the region of the running process, not on CountryName or
        ''' Iso2LetterCode, so every Country instance returns the same link on the same machine.
        ''' </summary>
        Public ReadOnly Property SalesContact As Uri
            Get
                Dim SalesContactUri As String = String.Empty
                ' RegionInfo.Name is compared as a case-sensitive two-letter code, e.g. "FR".
                Select Case Globalization.RegionInfo.CurrentRegion.Name
                    Case "AT"
                        SalesContactUri = "http://www.sales-at.example"
                    Case "CH"
                        SalesContactUri = "http://www.sales-ch.example/ch/"
                    Case "DE"
                        SalesContactUri = "http://www.sales-de.example"
                    Case "BE"
                        SalesContactUri = "http://www.sales-be.example/"
                    Case "BR"
                        SalesContactUri = "http://www.sales-de.example/br/"
                    Case "CN"
                        SalesContactUri = "http://www.sales-de.example/cn/"
                    Case "CZ"
                        SalesContactUri = "http://www.sales-cz.example/"
                    Case "DK"
                        SalesContactUri = "http://www.sales-dk.example/"
                    Case "FR"
                        SalesContactUri = "http://www.sales-fr.example/"
                    Case "HU"
                        SalesContactUri = "http://www.sales-hu.example/"
                    Case "IN"
                        SalesContactUri = "http://www.sales-in.example/"
                    Case "IT"
                        SalesContactUri = "http://www.sales-it.example/"
                    Case "MY"
                        SalesContactUri = "http://www.sales-my.example/"
                    Case "NL"
                        SalesContactUri = "http://www.sales-nl.example/"
                    Case "NO"
                        SalesContactUri = "http://www.sales-no.example/"
                    Case "PL"
                        SalesContactUri = "http://www.sales-pl.example/"
                    Case "RU"
                        SalesContactUri = "http://www.sales-ru.example/"
                    Case "ZA"
                        SalesContactUri = "http://www.sales-za.example/"
                    Case "ES"
                        SalesContactUri = "http://www.sales-es.example/"
                    Case "SE"
                        SalesContactUri = "http://www.sales-se.example/"
                    Case "AE"
                        SalesContactUri = "http://www.sales-ae.example/"
                    Case "GB"
                        SalesContactUri = "http://www.sales-uk.example/"
                    Case "US"
                        SalesContactUri = "http://www.sales-us.example/"
                    ' Any region not listed gets the general link, so the result is never empty.
                    Case Else
                        SalesContactUri = "http://www.sales.example"
                End Select
                ' Every branch assigns an absolute URL, so the Uri constructor gets a parsable
                ' string.
                Return New Uri(SalesContactUri)
            End Get
        End Property

    End Class
End Namespace
