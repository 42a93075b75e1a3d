Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Constrain
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Services.UI
Imports Xunit

Namespace Start

    ''' <summary>
    ''' The program's start as Sub Main runs it: the bootstrapper builds the container and runs the
    ''' start-up tasks against the shipped database; the settings go to a folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProgramStartTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Start." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            ' Mono places the application-data folders, where the settings are written, under these.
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

        <Fact>
        Public Sub Bootstrapper_BuildsTheContainerWithTheServicesOfTheMainWindow()
            Dim locator = ServiceLocator.Current
            Assert.NotNull(locator.GetInstance(Of IProjectService)().CreateProjectItem("Project 1"))
            Assert.NotNull(locator.GetInstance(Of ISettingsService)())
            Assert.NotNull(locator.GetInstance(Of ITranslatingService)())
            Assert.NotNull(locator.GetInstance(Of IStatusService)())
            Assert.NotNull(locator.GetInstance(Of IPrintingService)())
            Assert.NotNull(locator.GetInstance(Of IDataService)())
            ' The localisation task has set the market area of the default country.
            Assert.False(String.IsNullOrEmpty(locator.GetInstance(Of RuleParser)().GetMarketArea()))
        End Sub

    End Class

End Namespace
