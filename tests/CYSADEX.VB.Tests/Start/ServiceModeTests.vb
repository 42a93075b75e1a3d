Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application
Imports CYSADEX.Application.Forms
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports Xunit

Namespace Start

    ''' <summary>
    ''' The program started with "service": Sub Main creates the service form, which opens its host
    ''' on the pipe of its extension; the host hands each call of the service contract to the form.
    ''' Mono opens the pipe but carries no call over it, so the test calls the contract on the form.
    ''' A selection shows the main window as a dialog, which the product page's export button closes.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ServiceModeTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Service." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            ' Each series opens on its default variant, not on one another test left in the providers' cache.
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
            Dim service = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
            service.IsRunningAsService = True
            service.ServicePipeExtension = Guid.NewGuid().ToString("N")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dim service = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
            service.IsRunningAsService = False
            service.ServicePipeExtension = String.Empty
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        <Fact>
        Public Sub TheServiceForm_GivesItsClientTheProductChosenInTheMainWindow_AndShutsDown()
            Using form = CreateServiceForm(), exporter As New Timer With {.Interval = 200}
                AddHandler exporter.Tick, Sub()
                                              For Each main In System.Windows.Forms.Application.OpenForms.OfType(Of MainForm)().Where(Function(f) f.Modal).ToList()
                                                  Dim button = main.Controls.Find("ExportToClientButton", True).OfType(Of DevExpress.XtraEditors.SimpleButton)().FirstOrDefault(Function(b) b.Visible)
                                                  button?.PerformClick()
                                              Next
                                          End Sub
                form.Show()
                Dim client = DirectCast(form, Service.v1.ICysadexService)
                Assert.Contains("AGS-2014", client.GetSupportedProducts().Entries.Select(Function(e) e.InternalSeries))
                exporter.Start()

                Dim result = client.SelectProduct(IntPtr.Zero, "AGS-2014")

                Assert.Equal("AGS/400x200", result.DisplayOrdercode)
                Assert.Equal("AGS-2014", result.InternalSeries)
                ' The air grille has no VDI geometry: the result says so.
                Assert.Equal(ServiceResultState.VDI_GEO_ERROR, result.State)
                Assert.Equal(ServiceResultState.UnknownEnumeration, client.SelectProduct(IntPtr.Zero, "NO-SUCH-SERIES").State)

                ' Shutdown closes the host and the service form after its reply has gone.
                client.Shutdown()
                Dim until = DateTime.Now.AddSeconds(20)
                Do While Not form.IsDisposed AndAlso DateTime.Now < until
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop
                Assert.True(form.IsDisposed)
            End Using
        End Sub

        ' TVR 160, its default size: the casing of 158 mm over the spigots, 310 mm long; CS050/200x1000: the casing of 300 mm over its 50 mm lining, 1000 mm long;
        ' AT 600x300: the grille 600 wide, 60 deep, 300 high; DUK 160: the nozzle of 256 mm, 320 mm long; FK-EU 400x300x500: the casing 500 long, 400 wide, 300 high;
        ' TJN 250: the nozzle of 125 mm, 400 mm long; WD-Q-0-0/600x500: the front plate 600 x 500 mm; WG 1000x1000: the grille 1000 wide, 1000 high;
        ' JZ-LL/600x540: the casing 600 wide, 255 deep, 540 high;
        ' UCA-1SPF-0/1220x610x600/R: the casing 600 deep over two filter cells side by side, 1325 wide, 710 high;
        ' DLQL-1-Q-V/1200x98: the plenum 1200 long, 98 wide, 250 high;
        ' QL-WF-E 600x1000x250-200x150: the body 600 wide, 250 deep, 1000 high; QL-WR-RO 500x1200-1x250: the body of 500 mm, 1200 high.
        <Theory, InlineData("TVR-Vari", "970;1;ZYLI;GEHAEUSE;0;0;0;0;79;310;"), InlineData("CS", "970;1;ZYLI;GEHAEUSE;0;0;0;0;150;1000;"), InlineData("MSA", "970;1;QUAD;GEHAEUSE;0;0;0;1500;1200;600;"),
            InlineData("AT", "970;1;QUAD;GITTER;0;0;0;600;60;300;"), InlineData("DUK", "970;2;ZYLI;DUESE;0;0;0;0;128;320;"), InlineData("FK-EU", "970;1;QUAD;GEHAEUSE;0;0;0;500;400;300;"),
            InlineData("TJN", "970;2;ZYLI;DUESE;0;0;0;0;62.5;400;"), InlineData("WD", "970;1;QUAD;FRONTPLATTE;0;0;0;600;500;3;"),
            InlineData("WG", "970;1;QUAD;GITTER;0;0;0;1000;100;1000;"), InlineData("JZ-luftdicht", "970;1;QUAD;GEHAEUSE;0;0;0;600;255;540;"),
            InlineData("UCA", "970;1;QUAD;GEHAEUSE;0;0;0;600;1325;710;"),
            InlineData("DLQL", "970;1;QUAD;KASTEN;0;0;0;1200;98;250;"),
            InlineData("QL-WF-E", "970;1;QUAD;GEHAEUSE;0;0;0;600;250;1000;"), InlineData("QL-WR-RO", "970;1;ZYLI;GEHAEUSE;0;0;0;0;250;1200;")>
        Public Sub TheServiceForm_GivesItsClientTheVdiGeometryOfTheProduct(product As String, casing As String)
            Using form = CreateServiceForm(), exporter As New Timer With {.Interval = 200}
                ' The page asks whether the opened position is to be kept: the client's user discards it.
                AddHandler exporter.Tick, Sub()
                                              For Each request In System.Windows.Forms.Application.OpenForms.OfType(Of UserRequest)().ToList()
                                                  request.Controls.Find("btnMiddle", True).OfType(Of DevExpress.XtraEditors.SimpleButton)().Single().PerformClick()
                                              Next
                                              For Each main In System.Windows.Forms.Application.OpenForms.OfType(Of MainForm)().Where(Function(f) f.Modal).ToList()
                                                  Dim button = main.Controls.Find("ExportToClientButton", True).OfType(Of DevExpress.XtraEditors.SimpleButton)().FirstOrDefault(Function(b) b.Visible)
                                                  If button IsNot Nothing Then main.BeginInvoke(New Action(AddressOf button.PerformClick))
                                              Next
                                          End Sub
                form.Show()
                exporter.Start()

                Dim result = DirectCast(form, Service.v1.ICysadexService).SelectProduct(IntPtr.Zero, product)

                Assert.Equal(ServiceResultState.Success, result.State)
                Assert.Contains(casing, result.VDIGeoData)
            End Using
        End Sub

        ''' <summary>The service form as Sub Main creates it, with the main window's creator.</summary>
        Private Shared Function CreateServiceForm() As Form
            Dim formType = GetType(MainForm).Assembly.GetType("CYSADEX.Application.Forms.CysadexServiceForm")
            Dim creator = [Delegate].CreateDelegate(formType.GetNestedType("CreateMainForm", BindingFlags.NonPublic), GetType(ServiceModeTests).GetMethod(NameOf(NewMainForm), BindingFlags.Static Or BindingFlags.NonPublic))
            Return DirectCast(Activator.CreateInstance(formType, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {creator, False}, Nothing), Form)
        End Function

        Private Shared Function NewMainForm() As MainForm
            Return New MainForm()
        End Function

    End Class

End Namespace
