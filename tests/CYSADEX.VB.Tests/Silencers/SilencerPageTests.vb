Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Wizards
Imports DevExpress.XtraEditors
Imports Xunit

Namespace Silencers

    ''' <summary>
    ''' The page of the splitter silencer MSA, opened from the product tree.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class SilencerPageTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.SilencerPage." & Guid.NewGuid().ToString("N"))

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
        ''' 5000 m³/h typed and Recalculate: the sizes that fit are listed, their count painted in
        ''' the caption of the filters, and the first is taken; a row clicked in the list becomes the
        ''' page's order code with its results, and is the position added. The list keeps the focus, and
        ''' its group stays where it stood, the filters line above the list in view: the list is in view
        ''' there, and the results that follow the row take no focus.
        ''' </summary>
        <Fact>
        Public Sub ARowClickedInTheRecalculateList_BecomesTheOrderCode_AndThePositionAdded()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("MSA")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = DirectCast(panel.DataObject, SilencersData)
                Dim volumeFlow = panel.Controls.Find("InputVolumeflow", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single().TextInput.Controls.OfType(Of ComboBox)().Single()
                Assert.True(volumeFlow.Focus())
                volumeFlow.Text = "5000"
                GetType(Control).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(volumeFlow, {Keys.Tab})
                Dim grid = Descendants(panel).OfType(Of ResultGridPanel)().Single()
                Dim painted As String = Nothing
                For Each groups In Descendants(grid).OfType(Of DevExpress.XtraLayout.LayoutControl)()
                    AddHandler groups.Invalidated, Sub() painted = grid.lcgFilter.Text
                Next
                Assert.True(grid.cmdCalculateNew.Focus())
                Dim group = DirectCast(grid.gcSilencer.Parent, DevExpress.XtraLayout.LayoutControl)
                Dim scrolled = group.AutoScrollPosition
                grid.cmdCalculateNew.PerformClick()
                Assert.Equal("Filters" & vbTab & "5 of 12 results displayed.", painted)

                Dim rows = grid.ResultsTable.Rows.Cast(Of DataRow)().ToList()
                Assert.Equal(5, rows.Count)
                Assert.StartsWith("MSA200-90-2-PF/580x800x", CStr(rows(0)("Ordercode")))
                Assert.Equal(CStr(rows(0)("Ordercode")), data.OrderCode.ToString())
                Dim cells = grid.gcSilencer.Controls.OfType(Of DataGridView)().Single()
                Assert.True(cells.Focus())
                cells.CurrentCell = cells.Rows(2).Cells(0) ' where a click on the third row puts it
                Assert.True(cells.Focused)
                Assert.Equal(scrolled, group.AutoScrollPosition)
                Dim picked = rows(2)
                Assert.Equal(CStr(picked("Ordercode")), data.OrderCode.ToString())
                Assert.Equal(CDbl(picked("PressureDrop")), data.AirPressureDrop, 0)

                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), SimpleButton).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Assert.Equal(CStr(picked("Ordercode")), projects.GetDataByIds(projects.GetIds()).OfType(Of SilencersData)().Single().OrderCode.ToString())
            End Using
        End Sub

        ''' <summary>
        ''' A page made read-only, as a silencer below another position opens, disables the volume
        ''' flow and the choice of all octaves, which follow the enabled state of their panels.
        ''' </summary>
        <Fact>
        Public Sub AReadOnlyPage_DisablesTheInputsOfItsPanels()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("MSA")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim volumeFlow = panel.Controls.Find("InputVolumeflow", True).Single()
                Dim allOctaves = panel.Controls.Find("AllOctaven", True).Single()
                Assert.True(volumeFlow.Enabled AndAlso allOctaves.Enabled)

                Descendants(panel).OfType(Of CYSADEX.Productgroup.Silencers.SilencerLayout)().Single().SetReadOnly()

                Assert.False(volumeFlow.Enabled)
                Assert.False(allOctaves.Enabled)
            End Using
        End Sub

        ''' <summary>
        ''' Shift+Tab on the page goes back to the field that Tab left.
        ''' </summary>
        <Fact>
        Public Sub ShiftTab_GoesBackToTheFieldThatTabLeft()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("MSA")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim volumeFlow = panel.Controls.Find("InputVolumeflow", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                Assert.True(volumeFlow.TextInput.Controls.OfType(Of ComboBox)().Single().Focus())
                PressTab(form, False)
                Assert.False(volumeFlow.ContainsFocus)

                PressTab(form, True)

                Assert.True(volumeFlow.TextInput.Controls.OfType(Of ComboBox)().Single().Focused)
            End Using
        End Sub

        ''' <summary>
        ''' Tab pressed on the control that holds the focus; Mono's forms read Shift from the state
        ''' of the keyboard, where it stands while the key is held.
        ''' </summary>
        Private Shared Sub PressTab(form As Form, shift As Boolean)
            Dim keyboard = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
            Dim keys = DirectCast(keyboard.GetType().GetField("key_state_table", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(keyboard), Byte())
            keys(Windows.Forms.Keys.ShiftKey) = If(shift, CByte(&H80), CByte(0))
            Try
                Dim focused = Descendants(form).Single(Function(c) c.Focused)
                GetType(Control).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(focused, {Windows.Forms.Keys.Tab Or Control.ModifierKeys})
            Finally
                keys(Windows.Forms.Keys.ShiftKey) = 0
            End Try
        End Sub

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
