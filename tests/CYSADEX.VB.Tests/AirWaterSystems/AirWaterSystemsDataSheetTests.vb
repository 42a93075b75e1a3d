Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Printing
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports Xunit

Namespace AirWaterSystems

    ''' <summary>
    ''' The data sheet of a DID300B position, printed as File > Print prints the project: the report is
    ''' built by LLReportFactory up to the hidden licence placeholder, and prints from there through
    ''' the List &amp; Label stand-in to its export file.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirWaterSystemsDataSheetTests
        Implements IDisposable

        Private Const LicensingInfo As String = "<LL-LICENSING-INFO>"
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirWaterSystems." & Guid.NewGuid().ToString("N"))
        Private ReadOnly _started As Date = Date.Now.AddSeconds(-1)

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' LLReport keeps the settings folder of the first report in a Static local, as the
            ' program, whose folder never changes, may; it is let go so that the reports of a later
            ' test take that test's folder.
            For Each field In GetType(LLReport).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Where(Function(f) f.Name.Contains("$LocalApplicationDataFolder$"))
                field.SetValue(Nothing, If(field.FieldType Is GetType(String), Nothing, Activator.CreateInstance(field.FieldType)))
            Next
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>The position's inputs and cooling results.</summary>
        <Fact>
        Public Sub TheDataSheet_PrintsTheInductionUnitsResults()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("DID300B")
                Dim data = Assert.IsType(Of AirWaterSystemsData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Office building")
                projectService.CreateProductItem(project.Id, "Meeting room", 6, data)
                Dim datas = projectService.GetData().OfType(Of IProductData)().Cast(Of IData)().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)

                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, projectService.GetProjectInfo(project), datas, False))
                Reports.Positions.StartPrinting(PrintOptions.Standard, IntPtr.Zero)

                Dim text = PrintedText().Replace(vbCrLf, vbLf)
                Assert.Contains("PositionName =  Meeting room", text)
                Assert.Contains("  Project.Text = DID300B-2-G-B-0H00/1500x1200/0/RAL 9010/0/0", text)
                ' The air side and the cooling side the page calculated.
                Assert.Contains("InputDataTable.Parameter = Volume flow (V{Pr})" & vbLf & "  InputDataTable.Value = 60 m³/h", text)
                Assert.Contains("DataTable.Parameter = Total thermal capacity (Q{ges.})" & vbLf & "  DataTable.Value1 = " & data.TotalCapacity_Cool.ToString("0") & " W", text)
                Assert.Contains("DataTable.Parameter = Water volume flow (V{W})" & vbLf & "  DataTable.Value1 = " & data.WaterVolumeFlow_Cool.Value.ToString("0") & " l/h", text)
                ' A temperature prints in °C, a temperature difference in K.
                Assert.Contains("DataTable.Parameter = Primary air temperature (t{Pr})" & vbLf & "  DataTable.Value1 = 16.0 °C", text)
                Assert.Matches("Temperature difference at L \(Δt\{L\}\)\n  \w+\.Value = -?[0-9.]+ K", text)
            End Using
        End Sub

        ''' <summary>The reports the factory has built up to the licence line.</summary>
        Private Class Reports
            Inherits LLReportFactory

            Public Shared ReadOnly Property Positions As LLReport
                Get
                    Return _llPositionsReport
                End Get
            End Property
        End Class

        ''' <summary>The export file the stand-in wrote for this test's job.</summary>
        Private Function PrintedText() As String
            Dim printed = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).GetFiles().Where(Function(f) f.LastWriteTime >= _started).OrderByDescending(Function(f) f.LastWriteTime).
                First(Function(f) File.ReadAllText(f.FullName).StartsWith("List & Label stand-in output"))
            Dim text = File.ReadAllText(printed.FullName)
            printed.Delete()
            Return text
        End Function

    End Class

End Namespace
