Imports System.IO
Imports System.Reflection
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Services
Imports Xunit

Namespace GenericAdapter

    ''' <summary>
    ''' The generic adapter as the container registers it: the converter that opens positions of
    ''' older projects.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class GenericAdapterTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.GenericAdapter." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>The target series the converter's helpers give for a saved order code.</summary>
        Private Shared Function TargetSerie(orderCode As String) As String
            Dim converter = ServiceLocator.Current.GetInstance(Of IProjectItemConverter)("GenericToGenericConverter")
            Dim helpers = DirectCast(converter.GetType().GetProperty("ConverterHelpers", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(converter), IEnumerable(Of IConverterHelper))
            Dim serie As String = Nothing
            Assert.True(helpers.First().TryGetSerieNameBySerie(orderCode, serie))
            Return serie
        End Function

        <Fact>
        Public Sub SavedDgAndDgwPositions_TakeTheirOwnSeries()
            Assert.Equal("DG2-2014", TargetSerie("DG-1/600"))
            Assert.Equal("DGW-2014", TargetSerie("DGW-1/600"))
        End Sub

    End Class

End Namespace
