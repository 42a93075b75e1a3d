Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports Tools.Interchange
Imports Xunit

Namespace DisplacementFlowDiffuser

    ''' <summary>
    ''' The displacement flow diffusers as the program joins them: the container built by the
    ''' bootstrapper, the shipped database and a settings folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class DisplacementFlowDiffuserTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.QL." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            ' Each series opens on its default variant, not on one another test left in the providers' cache.
            CYSADEX.Core.Caching.CacheFactory.GetCacheManager("cacheManager")?.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>The series chosen in the product tree opens its page with its default order code.</summary>
        <Fact>
        Public Sub ProductTree_OpensTheDisplacementFlowDiffuserPage()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("QL-WF-E")

                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of DisplacementFlowDiffuserData)(panel.DataObject)
                Assert.Equal("QL-WF-EU-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0", data.OrderCode.ToString())
                Assert.True(data.l02.Value > 0)
            End Using
        End Sub

        ''' <summary>
        ''' The near zone (non comfort zone) grows in step with the discharge velocity, that is with
        ''' the diffuser's volume flow; the temperatures stay as they are.
        ''' </summary>
        <Fact>
        Public Sub NearZoneLength_GrowsWithTheVolumeFlow()
            Dim data As New DisplacementFlowDiffuserData("QL-WF-EU-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0")
            Dim bo As New DisplacementFlowDiffuserBO With {.PositionData = data}

            bo.Volumeflow.Value = 100
            bo.Calculate()
            Dim nearZoneAt100 = bo.l02.Value
            Dim deltaTAt100 = bo.DeltaT.Value
            bo.Volumeflow.Value = 140
            bo.Calculate()

            Assert.Equal(1.4, nearZoneAt100, 6)
            Assert.Equal(2.0, bo.l02.Value, 6)
            Assert.Equal(deltaTAt100, bo.DeltaT.Value, 6)
            Assert.Equal(2.0, data.l02.Value, 6)
        End Sub

        ''' <summary>
        ''' The detail report of a position, built as 104's Report.PrintPage builds it behind the
        ''' licence line, printed to a text export through the List &amp; Label stand-in.
        ''' </summary>
        <Fact>
        Public Sub DetailReport_PrintsTheResultsOfThePosition()
            Dim data As New DisplacementFlowDiffuserData("QL-WF-EU-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0")
            Dim bo As New DisplacementFlowDiffuserBO With {.PositionData = data}
            Dim report = DirectCast(data.GetLLPrintObject(), CYSADEX.Core.ProductData.ProductDataDetailReportBase)

            Using ll As New evrilix.ListLabel23.ListLabel()
                report.PreDefineLLVariables(ll)
                report.LLDefineDataForPrint(ll, False)
                ll.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, "QL.lst", evrilix.ListLabel23.LlPrintMode.Export, evrilix.ListLabel23.LlBoxType.None, IntPtr.Zero, "")
                ll.Core.LlPrintSetOptionString(evrilix.ListLabel23.LlPrintOptionString.Export, "TXT")
                ll.Core.LlXSetParameter(evrilix.ListLabel23.LlExtensionType.Export, "TXT", "Export.Path", _settingsHome)
                ll.Core.LlXSetParameter(evrilix.ListLabel23.LlExtensionType.Export, "TXT", "Export.File", "QL.txt")
                report.LLDeclareDiagramTables(ll, True)
                ll.Core.LlPrint()
                report.LLPrintDiagramTables(ll, True)
                report.LLPrintTables(ll, True)
                ll.Core.LlPrintEnd(0)
            End Using

            Dim sheet = File.ReadAllText(Path.Combine(_settingsHome, "QL.txt"))
            Assert.Contains("Non comfort zone", sheet)
            Assert.Contains("DataTable.Value1 = ≈1.40 m", sheet)
        End Sub

        ''' <summary>
        ''' Strategy 2 for a room of 5 x 4 m taking 600 l/s (108 m³/(h·m²), above the iteration's
        ''' limit of 100): the specific power is the room's power per m² of its floor.
        ''' </summary>
        <Fact>
        Public Sub Strategy2_AboveTheFlowLimit_GivesThePowerPerSquareMetre()
            Dim data As New DisplacementFlowDiffuserData("QL-WF-EU-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0")
            Dim bo As New DisplacementFlowDiffuserBO With {.PositionData = data, .Strategy = CalculationStrategy.Strategy2}
            bo.RoomSide1.Value = 5
            bo.RoomSide2.Value = 4
            bo.RoomHeight.Value = 3
            bo.VolumeflowRoom.Value = 600
            bo.tRtB.Value = 2
            bo.Calculate()

            Assert.True(bo.DeltaT.Value > 0)
            Assert.Equal(600 * bo.Rho * bo.DeltaT.Value / 20, bo.SpecificPower.Value, 6)
        End Sub

        ''' <summary>The calculation pages write QL-WF-E's spigot field as EO; the order code itself stays.</summary>
        <Fact>
        Public Sub PrettyString_LeavesTheOrderCodeAsItIs()
            Dim orderCode As New DisplacementFlowDiffuserOrderCode("QL-WF-E-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0")

            Assert.StartsWith("QL-WF-EO-0 / 600 x 1000 x 250 - 200 x 150 / ", orderCode.PrettyString)
            Assert.Equal("QL-WF-E-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0", orderCode.ToString())
        End Sub

        Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
            For Each child As Control In parent.Controls
                Yield child
                For Each grandChild In AllControls(child)
                    Yield grandChild
                Next
            Next
        End Function

        ''' <summary>The option dialog of the series part writes the chosen spigot position and cover.</summary>
        <Fact>
        Public Sub OptionDialog_WritesTheChosenOptionsIntoTheSeriesPart()
            Dim orderCode As New DisplacementFlowDiffuserOrderCode("QL-WF-EU-0/600x1000x250-200x150/0/0/0/RAL 9010/0/0")
            Using dialog As New frmDisplacementFlowDiffuserOrderCode(eOrderCodePart.Serie)
                dialog.Ordercode = orderCode
                dialog.dtOptions = Tools.Zalnero.GetOrdercodeOptions(orderCode.Serie, eOrderCodePart.Serie).ToArray()
                dialog.Show()
                Dim groups = AllControls(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().ToList()
                Dim position = groups.Single(Function(g) g.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Any(Function(i) "EO".Equals(i.Value)))
                Dim cover = groups.Single(Function(g) g.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Any(Function(i) "K".Equals(i.Value)))
                Assert.Equal("EU", position.EditValue)
                position.EditValue = "EO"
                cover.EditValue = "K"
            End Using

            Assert.Equal("QL-WF-EO-K/600x1000x250-200x150/0/0/0/RAL 9010/0/0", orderCode.ToString())
            Assert.Equal("QL-WF-E", orderCode.Serie)
        End Sub

        ''' <summary>
        ''' QL-WR's size button opens its option dialog, whose combo boxes have their drop-down
        ''' button to show or hide; OK keeps the size.
        ''' </summary>
        <Fact>
        Public Sub SizeButton_OpensTheSizeDialogOfTheCircularDiffuser()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("QL-WR-RO")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim heights As String() = Nothing
                Dim chooser As New Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of frmDisplacementFlowDiffuserOrderCode)().FirstOrDefault()
                                             If dialog Is Nothing Then Return
                                             chooser.Stop()
                                             heights = AllControls(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().Select(Function(c) c.Text).ToArray()
                                             DirectCast(AllControls(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                         End Sub
                chooser.Start()
                AllControls(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text.Contains("x1200-1x")).PerformClick()
                chooser.Dispose()

                Assert.Contains("1200", heights)
                Assert.Equal("QL-WR-RO-0/500x1200-1x250/0/0/0/RAL 9010/0/0", panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A standard size chosen in QL-WR's size dialog reaches the page: its open Drawing tab hands
        ''' the viewer the geometry of the new size (630x1600-2x250: the body of 630 mm, 1600 high).
        ''' </summary>
        <Fact>
        Public Sub SizeDialog_RedrawsTheOpenDrawingTab()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("QL-WR-RO")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim tabs = panel.Controls.Find("tabControl", True).OfType(Of DevExpress.XtraTab.XtraTabControl)().Single()
                tabs.SelectedTab = tabs.TabPages.Cast(Of TabPage)().Single(Function(p) p.Name = "vdiTabPage")
                Dim chooser As New Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of frmDisplacementFlowDiffuserOrderCode)().FirstOrDefault()
                                             If dialog Is Nothing Then Return
                                             chooser.Stop()
                                             Dim standardSize = AllControls(dialog).OfType(Of DevExpress.XtraEditors.ComboBoxEdit)().First(Function(c) c.Properties.Items.Contains("630x1600-2x250"))
                                             standardSize.SelectedIndex = standardSize.Properties.Items.IndexOf("630x1600-2x250")
                                             DirectCast(AllControls(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                         End Sub
                chooser.Start()
                AllControls(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text.Contains("x1200-1x")).PerformClick()
                chooser.Dispose()

                Assert.Equal("QL-WR-RO-0/630x1600-2x250/0/0/0/RAL 9010/0/0", panel.DataObject.OrderCodePresentation)
                Assert.Contains("970;1;ZYLI;GEHAEUSE;0;0;0;0;315;1600;", File.ReadAllText(Global.VDI.VdiGenerator.GetVdiFileName(panel.vdiControl.ProductName)))
            End Using
        End Sub

    End Class

End Namespace
