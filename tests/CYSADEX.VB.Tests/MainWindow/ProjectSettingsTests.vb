' Drives the project panel of a real main window through its settings screens and checks what
' reaches the project data and the controls. Each test shows a MainForm, finds the ProjectPanel
' named "pnlGlobalSettings" and calls ShowProjectSettings. As used here, True opens the default
' settings screen and False opens the project overview. Editors are changed by setting
' RadioGroup.EditValue, then the screen's save, revert or update method is called. The tests share
' the global service locator and process environment variables, hence the shared xUnit collection,
' whose tests do not run in parallel.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl.Wizards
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
            ' The form is shown rather than only constructed, so its child controls exist as they
            ' would in use.
            Using form As New MainForm()
                form.Show()
                Dim project = projectService.CreateProjectItem("Laboratory")
                ' Controls.Find with True searches all nested children, and Single fails the test
                ' unless exactly one such panel exists.
                Dim panel = form.Controls.Find("pnlGlobalSettings", True).OfType(Of ProjectPanel)().Single()

                panel.ShowProjectSettings(project, True)

                ' The setting object is fetched before editing, so the later assertion shows that
                ' saving updates this same instance.
                Dim fumeCupboard = DirectCast(project.Settings("FumeCupboard"), ProjectSetting)
                ' Starting from NotSet guarantees that Steel afterwards can only come from the
                ' screen.
                Assert.Equal(MaterialOptions.NotSet, fumeCupboard.Material)
                Dim screen = panel.Controls.OfType(Of ProjectSettingsDefaultSettingsControl)().Single()
                Dim material = screen.Controls.Find("ProjectSettingsEditControlFumeCupboard", True).Single().Controls.Find("RadioGroupMaterial", True).OfType(Of RadioGroup)().Single()
                material.EditValue = MaterialOptions.Steel
                Assert.True(screen.ModifiedDefaultSettings)
                screen.SaveDefaultSettings()
                Assert.Equal(MaterialOptions.Steel, fumeCupboard.Material)
            End Using
            ' The project is saved after the form is disposed, which shows the change lives in the
            ' project service and not in the form.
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
                ' RS232 is saved as the default and V24 is then entered without saving, so the
                ' revert has a known saved value to return to.
                supply.EditValue = PowerSupplyOptions.RS232
                screen.SaveDefaultSettings()
                supply.EditValue = PowerSupplyOptions.V24
                ' Under V24 the light switch box is enabled, which gives the revert a visible
                ' change of lock state to undo.
                Assert.True(lightSwitch.Enabled)

                screen.RevertDefaultSettings()

                Assert.Equal(PowerSupplyOptions.RS232, CType(supply.EditValue, PowerSupplyOptions))
                ' The box must be locked again, so reverting has to reapply the supply's lock rule
                ' and not just restore the value.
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
                ' A new project has no wizard rooms, so the room list starts empty.
                Assert.Empty(screen.Controls.Find("flowLayoutPanelRooms", True).Single().Controls)
                ' Opening the overview alone must not mark values as modified.
                Assert.False(screen.ModifiedCurrentValues)
            End Using
        End Sub

        ''' <summary>
        ''' The actuator chosen for a room in the project overview reaches the order codes of the
        ''' room's positions when the overview is saved, and a position that has no such actuator is
        ''' named in the message shown then: SD goes into the supply controller TVR-Lab-2014, while
        ''' the outlet DID642 knows no SD.
        ''' </summary>
        <Fact>
        Public Sub TheActuatorChosenInTheOverview_ReachesTheRoomsController_AndAPositionWithoutItIsNamed()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim factory = ServiceLocator.Current.GetInstance(Of CYSADEX.Business.Product.IProductFactory)()
            Dim messages As New List(Of String)
            ' A Windows Forms timer ticks on the UI thread, including while a modal message box
            ' runs its own message loop, so it can read and close boxes that would otherwise block
            ' the test.
            Using form As New MainForm(), closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            ' ToList takes a snapshot because closing a box
                                            ' changes Application.OpenForms during the loop.
                                            For Each box In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                                ' The text is read from the box's non-public field
                                                ' msgbox_text by reflection, since the test has no
                                                ' other access to it.
                                                messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                                                ' Setting DialogResult on a modal form closes it and
                                                ' lets the code that showed it continue.
                                                box.DialogResult = DialogResult.OK
                                            Next
                                        End Sub
                closer.Start()
                form.Show()
                Dim project = projectService.CreateProjectItem("Laboratory")
                projectService.SaveProject(New FileInfo(_projectFile))
                Dim room = projectService.CreateWizardItem(project.Id, "Lab 1", New LabControlWizardData())
                ' Both positions are sub-items of the room, so a setting chosen for the room
                ' applies to both.
                Dim supply = projectService.CreateSubItem(room.Id, "Supply", 1, New GenericProductData(factory.GetProduct(63001)))
                Dim outlet = projectService.CreateSubItem(room.Id, "Outlet", 1, New GenericProductData(factory.GetProduct(24004)))
                Dim panel = form.Controls.Find("pnlGlobalSettings", True).OfType(Of ProjectPanel)().Single()
                panel.ShowProjectSettings(project, False)
                Dim screen = panel.Controls.OfType(Of ProjectSettingsOverviewUserControl)().Single()

                ' With one room the overview holds exactly one row, and SetValueAll sets the
                ' Actuator column for that whole room.
                screen.Controls.Find("flowLayoutPanelRooms", True).Single().Controls.OfType(Of ProjectSettingsOverview)().Single().SetValueAll(GlobalSettingsColumns.Actuator, Actuator.SD)
                ' The order codes and the message are produced here. The assertions rely on the
                ' timer having already recorded and closed any box before this call returns.
                panel.PerformUpdate()

                Assert.Equal("TVR-Lab/200/Elab/m3/h/IC-EC-E0/SD", supply.OrderCode)
                ' Comparing the whole list asserts exactly one message, for the outlet, and none
                ' for the supply, which does accept SD.
                Assert.Equal({"Option: 'Actuator' does not exit on item '" & outlet.OrderCode & "'"}, messages)
            End Using
        End Sub

    End Class

End Namespace
