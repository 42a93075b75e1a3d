Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports DevExpress.XtraEditors
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' The project settings screens of the main window's project panel, with the services as the
    ''' bootstrapper registers them; the settings go to a folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProjectSettingsTests
        Implements IDisposable

        Private ReadOnly _projectFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".cysadex")
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.MainWindow." & Guid.NewGuid().ToString("N"))

        Public Sub New()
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

        ''' <summary>
        ''' A material chosen for the fume cupboards in the default settings screen and accepted
        ''' is kept in the project and saved with it.
        ''' </summary>
        <Fact>
        Public Sub ADefaultSettingChangedInTheDefaultSettingsScreen_IsKeptInTheProject()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim project = projectService.CreateProjectItem("Laboratory")
                Dim panel = form.Controls.Find("pnlGlobalSettings", True).OfType(Of ProjectPanel)().Single()

                panel.ShowProjectSettings(project, True)

                Dim fumeCupboard = DirectCast(project.Settings("FumeCupboard"), ProjectSetting)
                Assert.Equal(MaterialOptions.NotSet, fumeCupboard.Material)
                Dim screen = panel.Controls.OfType(Of ProjectSettingsDefaultSettingsControl)().Single()
                Dim material = screen.Controls.Find("ProjectSettingsEditControlFumeCupboard", True).Single().Controls.Find("RadioGroupMaterial", True).OfType(Of RadioGroup)().Single()
                material.EditValue = MaterialOptions.Steel
                Assert.True(screen.ModifiedDefaultSettings)
                screen.SaveDefaultSettings()
                Assert.Equal(MaterialOptions.Steel, fumeCupboard.Material)
            End Using
            projectService.SaveProject(New FileInfo(_projectFile))

            Dim reopened = projectService.LoadProject(New FileInfo(_projectFile))
            Assert.Equal(MaterialOptions.Steel, DirectCast(reopened.Settings("FumeCupboard"), ProjectSetting).Material)
        End Sub

        ''' <summary>
        ''' Reverting the default settings screen keeps the light switch box locked where the
        ''' restored supply is RS232.
        ''' </summary>
        <Fact>
        Public Sub RevertingTheDefaultSettings_KeepsTheLockOfTheRestoredSupply()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim panel = form.Controls.Find("pnlGlobalSettings", True).OfType(Of ProjectPanel)().Single()
                panel.ShowProjectSettings(projectService.CreateProjectItem("Laboratory"), True)
                Dim screen = panel.Controls.OfType(Of ProjectSettingsDefaultSettingsControl)().Single()
                Dim fumeCupboard = screen.Controls.Find("ProjectSettingsEditControlFumeCupboard", True).Single()
                Dim supply = fumeCupboard.Controls.Find("RadioGroupPowerSupply", True).OfType(Of RadioGroup)().Single()
                Dim lightSwitch = fumeCupboard.Controls.Find("chkLightSwitch", True).Single()
                supply.EditValue = PowerSupplyOptions.RS232
                screen.SaveDefaultSettings()
                supply.EditValue = PowerSupplyOptions.V24
                Assert.True(lightSwitch.Enabled)

                screen.RevertDefaultSettings()

                Assert.Equal(PowerSupplyOptions.RS232, CType(supply.EditValue, PowerSupplyOptions))
                Assert.False(lightSwitch.Enabled)
            End Using
        End Sub

        ''' <summary>
        ''' The project overview screen opens on a new project that holds no positions yet.
        ''' </summary>
        <Fact>
        Public Sub TheProjectOverviewOfAProjectWithoutPositions_Opens()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim project = projectService.CreateProjectItem("Laboratory")
                Dim panel = form.Controls.Find("pnlGlobalSettings", True).OfType(Of ProjectPanel)().Single()

                panel.ShowProjectSettings(project, False)

                Dim screen = panel.Controls.OfType(Of ProjectSettingsOverviewUserControl)().Single()
                Assert.Empty(screen.Controls.Find("flowLayoutPanelRooms", True).Single().Controls)
                Assert.False(screen.ModifiedCurrentValues)
            End Using
        End Sub

    End Class

End Namespace
