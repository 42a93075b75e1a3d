Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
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

        Private ReadOnly _projectFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".cysadex")
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Start." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            ' Mono places the application-data folders, where the settings are written, under these.
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If File.Exists(_projectFile) Then File.Delete(_projectFile)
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

        ''' <summary>The file a start with "load:<file>" hands to the main window is opened as its project.</summary>
        <Fact>
        Public Sub MainWindow_OpensTheProjectFileGivenAtTheStart()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            projectService.CreateProjectItem("Office building")
            projectService.SaveProject(New FileInfo(_projectFile))
            projectService.CreateProjectItem("Project 1")

            Using form As New MainForm(New FileInfo(_projectFile))
                Assert.Equal("Office building", projectService.GetProjectItem().Title)
                Assert.Contains(Path.GetFileName(_projectFile), form.Text)
            End Using
        End Sub

        ''' <summary>
        ''' A series chosen in the product tree is shown in the product panel with its default order
        ''' code, through the plug-in its node names (the generic adapter for the air grille).
        ''' </summary>
        <Fact>
        Public Sub ProductTree_ShowsTheChosenSeriesInTheProductPanel()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AGS-2014")

                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Assert.Equal("AGS/400x200", panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' Tab from the last field of the air grille's page goes on into the project tree, which
        ''' then takes the keys typed.
        ''' </summary>
        <Fact>
        Public Sub Tab_FromTheLastFieldOfThePage_GoesIntoTheProjectTree()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("AGS-2014")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim volumeFlow = panel.Controls.Find("textEditValue", True).Last(Function(c) c.Visible).Controls.OfType(Of System.Windows.Forms.TextBox)().Single()
                Assert.True(volumeFlow.Focus())

                GetType(System.Windows.Forms.Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(volumeFlow, {System.Windows.Forms.Keys.Tab})

                Dim projectTree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                Assert.True(projectTree.Controls.OfType(Of System.Windows.Forms.TreeView)().Single().Focused)
            End Using
        End Sub

    End Class

End Namespace
