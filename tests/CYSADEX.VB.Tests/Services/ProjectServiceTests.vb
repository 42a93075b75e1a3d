' Runs ProjectService against a test service locator, with the settings service over in-memory
' storage. One test builds a project holding one free product position, saves it to a temporary
' file, and loads it into a fresh service to compare title, id, quantity and data. Other tests
' replace a position's data under its id, and check that a plain text file or an archive holding
' the wrong type is refused. The locator hands out whatever `_service` holds when it is asked, so
' each test sets that field before using it.
Imports System.IO
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.VB.Tests.Core
Imports Xunit

Namespace Services

    ''' <summary>
    ''' A project made, given a product position, saved to a project file and opened again through
    ''' ProjectService, with the settings service over the in-memory settings storage.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProjectServiceTests
        Implements IDisposable

        ''' <summary>
        ''' A new GUID name in the temp folder keeps runs apart; no file exists until a test writes
        ''' one.
        ''' </summary>
        Private ReadOnly _file As New FileInfo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".cysadex"))
        ''' <summary>
        ''' Reassigned within a test; the registered lambda reads the field at resolve time, not at
        ''' registration.
        ''' </summary>
        Private _service As ProjectService

        Public Sub New()
            Dim notifications As New Impl.NotificationService()
            ' Install gives a fresh locator, and each registration returns the same locator so the
            ' calls chain.
            Dim locator = TestServiceLocator.Install() _
                .Register(Of ILaendercodesRepository)(Function() New LaendercodesRepository()) _
                .Register(Of IProjectService)(Function() _service) _
                .Register(Of IErpAgentService)(Function() New NoErpAgent()) _
                .Register(Of INotificationService)(Function() notifications)
            ' Memory storage keeps settings off disk; the array lists the units, prices and global
            ' controllers the service works with.
            Dim settings As New SettingsService(New MemoryStorageController(), New ISettingsController() {New SettingsUnitsController(), New SettingsPricesController(), New SettingsGlobalController()})
            locator.Register(Of ISettingsService)(Function() settings)
            ' Runs after every service is registered in the locator.
            ContainerKnownTypes.Install()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The refusal tests write the file themselves, and a test that stops before saving
            ' leaves none, hence the check.
            If _file.Exists Then _file.Delete()
        End Sub

        <Fact>
        Public Sub AProductPosition_IsSavedToTheProjectFile_AndLoadedBack()
            _service = New ProjectService()
            Dim project = _service.CreateProjectItem("Office building")
            Dim data As New FreeProductData("FreePosition") With {.OrderCode = "TRS-R/300x100/A", .Description = "Grille"}
            ' Nothing means the position has no parent position; 3 is the quantity checked after
            ' loading.
            Dim item = _service.CreateProductItem(project.Id, Nothing, 3, data)
            _service.SaveProject(_file)

            ' A second instance, so the assertions see only what came back from the file.
            _service = New ProjectService()
            ' A new FileInfo, so no file state cached by `_file` is reused.
            Dim loaded = _service.LoadProject(New FileInfo(_file.FullName))

            Assert.Equal("Office building", loaded.Title)
            ' Single also asserts that exactly one item came back; IsAssignableFrom returns it
            ' typed as a ProductItem.
            Dim position = Assert.IsAssignableFrom(Of Model.Projects.ProductItem)(loaded.Items.Single())
            Assert.Equal(item.Id, position.Id)
            Assert.Equal(item.Title, position.Title)
            ' The product data is kept apart from the item and fetched by the position's id.
            Dim loadedData = _service.GetDataById(Of FreeProductData)(position.Id)
            Assert.Equal("TRS-R/300x100/A", loadedData.OrderCode)
            Assert.Equal("Grille", loadedData.Description)
            Assert.Equal(3, position.Quantity)
        End Sub

        ''' <summary>A converter hands the converted data of a position in under the position's id.</summary>
        <Fact>
        Public Sub DataStoredUnderAPositionsId_IsThatPositionsData()
            _service = New ProjectService()
            Dim project = _service.CreateProjectItem("Office building")
            Dim item = _service.CreateProductItem(project.Id, Nothing, 3, New FreeProductData("FreePosition") With {.OrderCode = "TRS-R/300x100/A"})

            ' Same id, different order code: the stored data is replaced, not added beside the
            ' old.
            _service.AddOrUpdateProductdata(item.Id, New FreeProductData("FreePosition") With {.OrderCode = "TRS-R/300x100"})

            Assert.Equal("TRS-R/300x100", _service.GetDataById(Of FreeProductData)(item.Id).OrderCode)
        End Sub

        <Fact>
        Public Sub AFileThatIsNoProject_IsRefused()
            ' Plain text is not a project archive, so loading fails with FileLoadException.
            File.WriteAllText(_file.FullName, "no project")
            _service = New ProjectService()

            Assert.Throws(Of FileLoadException)(Sub() _service.LoadProject(New FileInfo(_file.FullName)))
        End Sub

        ''' <summary>
        ''' A project file whose structure is of a type that no project holds, here a version
        ''' number, is refused by the serializer before anything of that type is built.
        ''' </summary>
        <Fact>
        Public Sub AProjectFileOfATypeNoProjectHolds_IsRefusedUnbuilt()
            Using projectFile As New Ionic.Zip.ZipFile(), stored As New MemoryStream()
                ' Writes a Version, a type no project contains, as the serialized structure.
                Call New System.Runtime.Serialization.NetDataContractSerializer().WriteObject(stored, New Version(1, 2))
                ' Stored under the entry name that the loader reads the structure from.
                projectFile.AddEntry("Structure", stored.ToArray())
                projectFile.Save(_file.FullName)
            End Using
            _service = New ProjectService()

            Dim refused = Assert.Throws(Of FileLoadException)(Sub() _service.LoadProject(New FileInfo(_file.FullName)))
            ' The FileLoadException wraps the serializer's own error.
            Assert.IsType(Of System.Runtime.Serialization.SerializationException)(refused.InnerException)
        End Sub

        ''' <summary>No ERP agent is attached; the project group's agent service is not part of this test.</summary>
        Private Class NoErpAgent
            Implements IErpAgentService
            Public ReadOnly Property IsActivated As Boolean Implements IErpAgentService.IsActivated
                Get
                    ' Always inactive, so no ERP agent is involved.
                    Return False
                End Get
            End Property
        End Class

    End Class

End Namespace
