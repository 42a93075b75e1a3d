' Checks that a product position's entered values survive saving and reloading a project file. The
' constructor points the settings folders at a private directory and then runs the bootstrapper.
' The test saves a one-position project, loads the file through the same project service and looks
' the position up again by its id.
Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' Projects of the main window, with the services as the bootstrapper registers them; the
    ''' settings go to a folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProjectFileTests
        Implements IDisposable

        ''' <summary>
        ''' GUID-based names keep parallel or leftover runs from sharing a project file or settings
        ''' folder.
        ''' </summary>
        Private ReadOnly _projectFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".cysadex")
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.MainWindow." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            ' Set before Bootstrapper.Run so that settings touched during the run land in this
            ' test's folder rather than the user's.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The check covers a test that failed before saving.
            If File.Exists(_projectFile) Then File.Delete(_projectFile)
            ' Cleared so that later tests in the collection do not inherit this run's folder,
            ' which is deleted recursively next.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>The air grille AGS-2014's input is read back from the saved project file.</summary>
        <Fact>
        Public Sub AReopenedProject_KeepsThePositionsProductData()
            Dim product = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(5)
            product.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "B").Value = 600
            product.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "H").Value = 500
            product.AllTechnicalProperties.Single(Function(tp) tp.Symbol = "q").Value = 1080
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim project = projectService.CreateProjectItem("Office building")
            ' The item's id is kept because it is the only link used to find the position again
            ' after the reload.
            Dim item = projectService.CreateProductItem(project.Id, Nothing, 2, New GenericProductData(product))
            projectService.SaveProject(New FileInfo(_projectFile))

            projectService.LoadProject(New FileInfo(_projectFile))
            Dim loaded = projectService.GetDataById(Of GenericProductData)(item.Id)

            ' ToDictionary throws if two properties share a symbol, so this also asserts that
            ' symbols are unique.
            Dim values = loaded.Business.AllTechnicalProperties.ToDictionary(Function(tp) tp.Symbol, Function(tp) tp.Value)
            Assert.Equal(600.0, CDbl(values("B")))
            Assert.Equal(500.0, CDbl(values("H")))
            Assert.Equal(1080.0, CDbl(values("q")))
            ' v is never set by the test, so this checks a value the product derives from the
            ' loaded inputs, compared to six decimal places.
            Assert.Equal(1.0, CDbl(values("v")), 6)
        End Sub

    End Class

End Namespace
