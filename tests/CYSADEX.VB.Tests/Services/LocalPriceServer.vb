Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.VB.Tests.Core
Imports Xunit

Namespace Services

    ''' <summary>The tests that share the process-wide service locator run one after another.</summary>
    <CollectionDefinition("ServiceLocator", DisableParallelization:=True)>
    Public Class ServiceLocatorCollection
        Implements ICollectionFixture(Of LocalPriceServer)
    End Class

    ''' <summary>
    ''' The local price service of stubs/, started once for the test process. The web communication
    ''' reads the service's address once per process, so it is pointed at this server before any
    ''' test starts the program's services.
    ''' </summary>
    Public Class LocalPriceServer
        Implements IDisposable

        Public ReadOnly Property Data As PriceServer.PriceData = PriceServer.PriceData.Load(Path.Combine(Path.GetDirectoryName(GetType(LocalPriceServer).Assembly.Location), "prices.xml"))
        Public ReadOnly Property Server As PriceServer.SoapPriceServer
        Public ReadOnly Property Url As String

        Public Sub New()
            Server = New PriceServer.SoapPriceServer(Data)
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Server.Start(port)
            Url = Server.Url & "products/service.asmx"
            Dim locator = TestServiceLocator.Install().Register(Of ILaendercodesRepository)(Function() New LaendercodesRepository())
            Dim settings As New LocalPriceSettings(Url)
            Dim environment As New EnvironmentService()
            locator.Register(Of ISettingsService)(Function() settings).Register(Of IEnvironmentService)(Function() environment)
            Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(WebCommunicationService).TypeHandle)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Server.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' The settings service with the address of the local price service, which the program's
    ''' configuration file gives; the test process has no such file.
    ''' </summary>
    Public Class LocalPriceSettings
        Inherits SettingsService
        Implements ISettingsService

        Private ReadOnly _url As String

        Public Sub New(url As String)
            MyBase.New(New MemoryStorageController(), New ISettingsController() {New SettingsUnitsController(), New SettingsPricesController(), New SettingsGlobalController(), New SettingsApplicationController()})
            _url = url
        End Sub

        Public ReadOnly Property LocalPriceServiceUrl As String Implements ISettingsService.PriceServiceUrl
            Get
                Return _url
            End Get
        End Property
    End Class

End Namespace
