' Runs TranslationService against the translations repository with the UI culture set to de-DE.
' The constructor records the thread's culture before switching it, and Dispose restores it. The
' tests cover padding around a key kept in the result, lookup in another letter case, a missing
' key returned as given or replaced by a fallback, and sizes left untranslated.
Imports System.Globalization
Imports System.Threading
Imports CYSADEX.Core
Imports CYSADEX.Core.Services.Impl
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.VB.Tests.Core
Imports Xunit

Namespace Services

    ''' <summary>
    ''' Texts translated by TranslationService from the Translations table of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class TranslationServiceTests
        Implements IDisposable

        ''' <summary>
        ''' Read in the field initializer, before the constructor body switches the culture, so it
        ''' holds the original value.
        ''' </summary>
        Private ReadOnly _culture As CultureInfo = Thread.CurrentThread.CurrentUICulture
        Private ReadOnly _service As ITranslatingService = New TranslationService()

        Public Sub New()
            TestServiceLocator.Install().Register(Of ITranslationsRepository)(Function() New TranslationsRepository())
            ' The translation is chosen by the current UI culture, so German texts are expected.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Puts the culture back so later tests on this thread are unaffected.
            Thread.CurrentThread.CurrentUICulture = _culture
        End Sub

        <Fact>
        Public Sub AText_IsTranslatedIntoTheLanguageOfTheUserInterface()
            Assert.Equal("Druckvorschau", _service.Translate("Print preview"))
            ' Padding around the key stays around the translation.
            Assert.Equal("  Speichern ", _service.Translate("  Save "))
        End Sub

        <Fact>
        Public Sub AKeyInAnotherCase_FindsItsTranslation_AndAMissingKeyComesBackAsItIs()
            ' A lower-case key still finds the entry stored as "Print preview".
            Assert.Equal("Druckvorschau", _service.Translate("print preview"))
            Assert.Equal("Not in the table", _service.Translate("Not in the table"))
            ' The second argument is returned in place of a key that is not in the table.
            Assert.Equal("fallback", _service.Translate("Not in the table", "fallback"))
            ' Sizes and numbers are not looked up.
            Assert.Equal("300x100", _service.Translate("300x100"))
        End Sub

    End Class

End Namespace
