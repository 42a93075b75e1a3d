Imports System.IO
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Productgroup.JetNozzleExt.Data
Imports Xunit

Namespace JetNozzleExt

    ''' <summary>
    ''' The extended jet nozzles as the program joins them: the container built by the
    ''' bootstrapper, the shipped database and a settings folder of the test's own.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class JetNozzleExtTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.TJN." & Guid.NewGuid().ToString("N"))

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
        ''' The series chosen in the product tree opens its page, which computes the throws of
        ''' the default nozzle: in cooling the inclined throw to the distance a, in heating the
        ''' throw at which the warm jet, rising less than it bends down, reaches the floor. Each
        ''' input field shows its label whole, in the column before the field that its LabelWidth
        ''' sets (100 px).
        ''' </summary>
        <Fact>
        Public Sub ProductTree_OpensTheJetNozzlePage_WithItsLabelsWhole_AndTheThrowsForCoolingAndHeating()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TJN")

                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim labels = Descendants(panel).OfType(Of CYSADEX.Core.Forms.InputControl)().Select(Function(i) (Width:=i.LabelWidth, Label:=i.Controls.Find("LabelForTextInput", True).Single())).Where(Function(l) l.Label.Visible).ToList()
                Assert.Contains(labels, Function(l) l.Width = 100)
                Assert.All(labels, Sub(l) Assert.Equal(New System.Drawing.Rectangle(0, l.Label.Top, CInt(l.Width), l.Label.Height), l.Label.Bounds))
                Dim data = Assert.IsType(Of JetNozzleExtData)(panel.DataObject)
                Assert.Equal("TJN/250", data.OrderCodePresentation)
                ' Cooling: a = 10 m at 30° gives 10 / cos 30° = 11.55 m; the cold jet drops 0.61 m on it.
                Assert.Equal(11.547, data.DistanceLCool, 3)
                Assert.Equal(-0.613, data.DistanceYCool, 3)
                ' Heating (Δt 4 K, 15°, h 2.2 m): the warm jet rises and comes down after 9.07 m.
                Assert.Equal(9.07, data.DistanceLHeat, 2)
                Assert.Equal(18.04, data.DistanceLMax, 2)
            End Using
        End Sub

        ''' <summary>
        ''' The data sheet of the opened nozzle, built as 104's Report.PrintPage builds it behind
        ''' the licence line, printed to a text export through the List &amp; Label stand-in.
        ''' </summary>
        <Fact>
        Public Sub DataSheet_PrintsTheThrowsOfTheNozzle()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TJN")
                Dim data = DirectCast(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject, JetNozzleExtData)
                Dim report = DirectCast(data.GetPrintObject(), CYSADEX.Core.ProductData.ProductDataDetailReportBase)

                Using ll As New evrilix.ListLabel23.ListLabel()
                    report.PreDefineLLVariables(ll)
                    report.LLDefineDataForPrint(ll, False)
                    ll.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, "TJN.lst", evrilix.ListLabel23.LlPrintMode.Export, evrilix.ListLabel23.LlBoxType.None, IntPtr.Zero, "")
                    ll.Core.LlPrintSetOptionString(evrilix.ListLabel23.LlPrintOptionString.Export, "TXT")
                    ll.Core.LlXSetParameter(evrilix.ListLabel23.LlExtensionType.Export, "TXT", "Export.Path", _settingsHome)
                    ll.Core.LlXSetParameter(evrilix.ListLabel23.LlExtensionType.Export, "TXT", "Export.File", "TJN.txt")
                    report.LLDeclareDiagramTables(ll, True)
                    ll.Core.LlPrint()
                    report.LLPrintDiagramTables(ll, True)
                    report.LLPrintTables(ll, True)
                    ll.Core.LlPrintEnd(0)
                End Using

                Dim sheet = File.ReadAllText(Path.Combine(_settingsHome, "TJN.txt"))
                ' Cooling: the drop height H1 and the jet velocity there; heating: the velocity at L.
                Assert.Contains("DataTable.Value1 = 7.36 m" & vbLf, sheet)
                Assert.Contains("DataTable.Value1 = 0.72 m/s", sheet)
                Assert.Contains("DataTable.Value2 = 1.47 m/s", sheet)
            End Using
        End Sub

        ''' <summary>
        ''' The size chosen in the nozzle's option dialog (250 to 315) keeps the axial and branch
        ''' acoustic tables filled with the pressure drop and sound power of the new size.
        ''' </summary>
        <Fact>
        Public Sub ASizeChosenInItsDialog_KeepsTheAcousticTablesFilled()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TJN")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim chooser As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of CYSADEX.Core.Forms.frmOptionStandard)().FirstOrDefault()
                                             If dialog Is Nothing Then Return
                                             chooser.Stop()
                                             Dim radios = Descendants(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().First(Function(r) Keys(r).Contains("315"))
                                             radios.SelectedIndex = Keys(radios).IndexOf("315")
                                             DirectCast(Descendants(dialog).Single(Function(c) c.Name = "pbtOK"), System.Windows.Forms.Button).PerformClick()
                                         End Sub
                chooser.Start()
                Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text = "250").PerformClick()
                chooser.Dispose()

                Assert.Equal("TJN/315", panel.DataObject.OrderCodePresentation)
                For Each grid In Descendants(panel).OfType(Of DevExpress.XtraGrid.GridControl)().Where(Function(g) g.Name.StartsWith("GridAcousticResult"))
                    Dim view = DirectCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                    Assert.Equal(2, view.RowCount)
                    Assert.Equal("LWA", view.GetRowCellValue(1, view.Columns(0)))
                Next
            End Using
        End Sub

        Private Shared Function Keys(radios As DevExpress.XtraEditors.RadioGroup) As List(Of String)
            Return radios.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Select(Function(i) TryCast(i.Value, CYSADEX.Core.Model.IOC.ISignature)?.SignaturKey).ToList()
        End Function

        Private Shared Function Descendants(parent As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
            Return parent.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function
    End Class

End Namespace
