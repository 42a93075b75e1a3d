' Reads RAL colour rows and their names through Zalnero, with the data layer's RAL repositories in
' a fresh global locator. The country handler reads the mutable market area field at each request,
' so a test can change the market area between calls. Dispose unhooks it from the shared event.
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Tools
Imports Xunit

Namespace Core

    ''' <summary>
    ''' The Zalnero readers over the RAL colour rows of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ZalneroTests
        Implements IDisposable

        ''' <summary>
        ''' Nothing until a test sets it.
        ''' </summary>
        Private _marketArea As String

        Public Sub New()
            TestServiceLocator.Install() _
                .Register(Of IRALRepository)(Function() New RALRepository()) _
                .Register(Of IRALNameRepository)(Function() New RALNameRepository())
            AddHandler SettingsTransporter.CountryRequested, AddressOf OnCountryRequested
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveHandler SettingsTransporter.CountryRequested, AddressOf OnCountryRequested
        End Sub

        Private Sub OnCountryRequested(sender As Object, e As EventArgs)
            SettingsTransporter.ProvideCountry(New Country With {.Marketarea4Country = _marketArea})
        End Sub

        <Fact>
        Public Sub GetLegacy_RAL_ReadsTheColourOfTheMarketAreaOrOfINT()
            _marketArea = "UK"
            Assert.Equal(239, Zalnero.GetLegacy_RAL("RAL 9010").sRGB_B)
            ' RAL 9006 has no row for UK, so the lookup returns Nothing; under DE the same key is
            ' found.
            Assert.Null(Zalnero.GetLegacy_RAL("RAL 9006"))

            _marketArea = "DE"
            Assert.Equal(30.0, Zalnero.GetLegacy_RAL("RAL 9006").GlossLevel)
        End Sub

        <Fact>
        Public Sub GetLegacy_RALName_ReadsTheNameInTheLanguageAsked()
            ' The second argument is the language name as stored, such as "English".
            Assert.Equal("Pure white", Zalnero.GetLegacy_RALName("RAL 9010", "English").Name)
            Assert.Equal("Verkehrsweiß", Zalnero.GetLegacy_RALName("RAL 9016", "German").Name)
            ' No name row for French gives Nothing rather than an error.
            Assert.Null(Zalnero.GetLegacy_RALName("RAL 9010", "French"))
        End Sub

    End Class

End Namespace
