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
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports Xunit

Namespace AirDiffusers

    ''' <summary>
    ''' The data sheets of a DLQL and a jet nozzle position, printed as File > Print prints the
    ''' project: the report is
    ''' built by LLReportFactory up to the hidden licence placeholder, and prints from there through
    ''' the List &amp; Label stand-in to its export file.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirDiffusersDataSheetTests
        Implements IDisposable

        Private Const LicensingInfo As String = "<LL-LICENSING-INFO>"
        Private ReadOnly _settingsHome As String = PrintingSettings.Home
        Private ReadOnly _started As Date = Date.Now.AddSeconds(-1)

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

        ''' <summary>The position's page: its inputs, results, sound power and chosen options.</summary>
        <Fact>
        Public Sub TheDataSheet_PrintsTheDiffusersResults()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("DLQL")
                Dim data = Assert.IsAssignableFrom(Of AirDiffusersData)(form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject)
                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Office building")
                projectService.CreateProductItem(project.Id, "Open-plan office", 4, data)
                Dim datas = projectService.GetData().OfType(Of IProductData)().Cast(Of IData)().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)

                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, projectService.GetProjectInfo(project), datas, False))
                Reports.Positions.StartPrinting(PrintOptions.Standard, IntPtr.Zero)

                Dim text = PrintedText().Replace(vbCrLf, vbLf)
                Assert.Contains("PositionName =  Open-plan office", text)
                Assert.Contains("  Project.Text = DLQL-1-Q-V/1200x98/0/0/RAL 9010", text)
                ' The inputs, the throw results and the sound power the page calculated.
                Assert.Contains("InputDataTable.Parameter = Volume flow V:" & vbLf & "  InputDataTable.Value = 432 m³/h" & vbLf, text)
                Assert.Contains("InputDataTable.Parameter = Air velocity v{H1}:" & vbLf & "  InputDataTable.Value = 0.28 m/s", text)
                Assert.Contains("InputDataTable.Parameter = Temperature difference Δt{L}:" & vbLf & "  InputDataTable.Value = -2.0 K", text)
                Assert.Contains("layoutValues.Text = a = 3000 mm, x = 1000 mm, L = 2000 mm", text)
                Assert.Contains("  ResultTable.par1 = 40", text)
                Assert.Contains("  OCOptionsTable.Text = Square front", text)
            End Using
        End Sub

        ''' <summary>
        ''' A jet nozzle's data sheet: its inputs, the cooling and the heating case side by side and
        ''' its sound on the spigot for both.
        ''' </summary>
        <Fact>
        Public Sub TheJetNozzleDataSheet_PrintsTheCoolingAndTheHeatingCase()
            Using form As New MainForm()
                ' The series' default code, as the product tree opens it.
                Dim data As New JetNozzlesData("DUK-V-A/160/0/P0/0/RAL 9010") With {.CoolHeatOperationID = CoolHeatOperation.CoolingHeating}
                data.CalculateNozzles()
                Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim project = projectService.CreateProjectItem("Sports hall")
                projectService.CreateProductItem(project.Id, "Hall", 6, data)
                Dim datas = projectService.GetData().OfType(Of IProductData)().Cast(Of IData)().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)

                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, projectService.GetProjectInfo(project), datas, False))
                Reports.Positions.StartPrinting(PrintOptions.Standard, IntPtr.Zero)

                Dim text = PrintedText().Replace(vbCrLf, vbLf)
                Assert.Contains("  Project.Text = DUK-V-A/160/0/P0/0/RAL 9010", text)
                Assert.Contains("InputDataTable.Parameter = Discharging:" & vbLf & "  InputDataTable.Value = towards each other", text)
                ' The discharge angles and the throw the nozzle functions found for both cases.
                Assert.Contains("DataTable.Parameter = Discharge angle α:" & vbLf & "  DataTable.Value1 = 7 °" & vbLf & "  DataTable.Value2 = 21 °", text)
                Assert.Contains("DataTable.Parameter = Air velocity v{H1}:" & vbLf & "  DataTable.Value1 = 0.15 m/s", text)
                Assert.Contains("DataTable.Parameter = Distance L:" & vbLf & "  DataTable.Value1 = " & vbLf & "  DataTable.Value2 = 8491 mm", text)
                Assert.Contains("ResultTable.Name = L{WA}" & vbLf & "  ResultTable.par1 = 20" & vbLf & "  ResultTable.par2 = 21", text)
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
