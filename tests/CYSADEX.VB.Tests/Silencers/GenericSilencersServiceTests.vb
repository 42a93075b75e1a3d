Imports System.IO
Imports CYSADEX.Application.API.GenericSilencers
Imports CYSADEX.Application.API.Silencers
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' The silencer calculation API over the generic products (046), as another program calls it:
    ''' Init on the folder of the program's files, then a calculation on the generic splitter
    ''' silencer MS-2014 of the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class GenericSilencersServiceTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.GenericSilencerApi." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _currentDirectory As String = Directory.GetCurrentDirectory()
        Private ReadOnly _service As ISilencersService = New GenericSilencersService()

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            _service.Init(AppDomain.CurrentDomain.BaseDirectory)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Directory.SetCurrentDirectory(_currentDirectory)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' The series is found by its name, plug-in, product type and product definition together
        ''' (the other generic products also have a definition), and gives the eight octave bands of
        ''' its 200 mm splitters over 1750 mm.
        ''' </summary>
        <Fact>
        Public Sub InsertionLoss_OfTheGenericSplitterSilencer_PerOctave()
            Dim loss = _service.CalulateInsertionLoss("MS-2014", 200, 200, 1750)

            Assert.Equal({10.5, 19.2, 35.0, 50.0, 50.0, 50.0, 38.5, 28.0}, loss)
        End Sub

    End Class

End Namespace
