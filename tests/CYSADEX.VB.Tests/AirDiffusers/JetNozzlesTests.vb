Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports Xunit

Namespace AirDiffusers

    ''' <summary>
    ''' The jet nozzle DUK of the "JetNozzles" plug-in, opened from the product tree as the
    ''' program's container registers it, over the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class JetNozzlesTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirDiffusers." & Guid.NewGuid().ToString("N"))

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

        ''' <summary>
        ''' The nozzle opens in its cooling case: the discharge angle is the one at which the jet
        ''' reaches the occupied zone with the project's maximum air velocity, and the nozzle's
        ''' pressure drop and sound power at that angle rise with the volume flow. The operation
        ''' chosen on the page adds the heating case; a position of the nozzle is saved with its
        ''' project and read back with its operation and results.
        ''' </summary>
        <Fact>
        Public Sub Nozzle_IsCalculatedForItsOperation_AndSavedWithTheProject()
            Dim projectFile = Path.Combine(_settingsHome, "nozzles.txpx")
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("DUK")
                Dim data = Assert.IsType(Of JetNozzlesData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Assert.Equal("DUK-V-A/160/0/P0/0/RAL 9010", data.OrderCodePresentation)
                Assert.Equal(56.0, data.Volumeflow.Value)
                Assert.Equal(0.15, data.VH1, 2)
                Assert.InRange(data.Alpha_Cool, 0.0, 75.0)
                Assert.True(Double.IsNaN(data.DistanceL_Heat))
                Dim drop = data.Dp(0)
                Dim sound = data.LWA(0)

                ' As the operation is picked from the page's list.
                Dim operation = form.Controls.Find("cmbCoolHeatOperation", True).Single().Controls.OfType(Of ComboBox)().Single()
                operation.SelectedIndex = CoolHeatOperation.CoolingHeating
                Assert.Equal(CoolHeatOperation.CoolingHeating, data.CoolHeatOperationID)
                Assert.True(data.DistanceL_Heat > 0)
                Assert.False(Double.IsNaN(data.LWA(1)))

                data.Volumeflow.Value = 80
                ServiceLocator.Current.GetInstance(Of IModuleProvider)(data.PlugInName).GetModulByData(data)
                Assert.True(data.Dp(0) > drop)
                Assert.True(data.LWA(0) > sound)

                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Sports hall")
                Dim item = projectService.CreateProductItem(project.Id, Nothing, 6, data)
                projectService.SaveProject(New FileInfo(projectFile))
                projectService.LoadProject(New FileInfo(projectFile))
                Dim loaded = projectService.GetDataById(Of JetNozzlesData)(item.Id)
                Assert.Equal("DUK-V-A/160/0/P0/0/RAL 9010", loaded.OrderCodePresentation)
                Assert.Equal(CoolHeatOperation.CoolingHeating, loaded.CoolHeatOperationID)
                Assert.Equal(80.0, loaded.Volumeflow.Value)
                Assert.Equal(data.DistanceL_Heat, loaded.DistanceL_Heat, 6)
                Assert.Equal(data.LWA(1), loaded.LWA(1), 6)
                Assert.Equal(6, loaded.Quantity)
            End Using
        End Sub

        ''' <summary>
        ''' With more volume flow the warm jet of the heating case, aimed down into the occupied zone,
        ''' carries further at a flatter angle, while the cooling jet is aimed higher so that it still
        ''' reaches the zone with the project's maximum air velocity.
        ''' </summary>
        <Fact>
        Public Sub HeatingJet_ThrowsFurtherAtAFlatterAngle_WithMoreVolumeFlow()
            Dim data As New JetNozzlesData("DUK-V-A/160/0/P0/0/RAL 9010") With {.CoolHeatOperationID = CoolHeatOperation.CoolingHeating}
            data.Volumeflow.Value = 40
            data.CalculateNozzles()
            Dim throwHeating = data.DistanceL_Heat
            Dim angleHeating = data.Alpha_Heat
            Dim angleCooling = data.Alpha_Cool
            Assert.Equal(0.15, data.VH1, 2)

            data.Volumeflow.Value = 80
            data.CalculateNozzles()
            Assert.True(data.DistanceL_Heat > throwHeating)
            Assert.True(data.Alpha_Heat < angleHeating)
            Assert.True(data.Alpha_Cool > angleCooling)
            Assert.Equal(0.15, data.VH1, 2)
        End Sub

    End Class

End Namespace
