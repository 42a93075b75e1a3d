Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Printing
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' File > Print of a project with two positions, behind the licence: the reports are built as
    ''' the printing service builds them, through LLReportFactory, which stops at the hidden List
    ''' &amp; Label licence placeholder; from there they print through the List &amp; Label stand-in
    ''' to its export file.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class PrintingTests
        Implements IDisposable

        ''' <summary>The hidden licence placeholder that PrintingService hands to the reports.</summary>
        Private Const LicensingInfo As String = "<LL-LICENSING-INFO>"
        Private ReadOnly _settingsHome As String = PrintingSettings.Home
        Private ReadOnly _started As Date = Date.Now.AddSeconds(-1)
        Private _projectInfo As DataTable
        Private _datas As Dictionary(Of Integer, IData)

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            Bootstrapper.Run()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim project = projectService.CreateProjectItem("Office building")
            Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
            projectService.CreateProductItem(project.Id, "Entrance", 2, New GenericProductData(factory.GetProduct(5)))
            projectService.CreateProductItem(project.Id, "Hall", 5, New GenericProductData(factory.GetProduct(5)))
            ' As the project tree hands the project to the printing service.
            _projectInfo = projectService.GetProjectInfo(project)
            _datas = projectService.GetData().OfType(Of IProductData)().Cast(Of IData)().Distinct().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>File > Print > Print: the title page with the project tree, then a page per position.</summary>
        <Fact>
        Public Sub ThePositionsReport_PrintsTheProjectAndItsPositions()
            Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, _projectInfo, _datas, False))
            Reports.Positions.StartPrinting(PrintOptions.Standard, IntPtr.Zero)

            Dim text = PrintedText().Replace(vbCrLf, vbLf)
            Assert.Contains("LLPositionsReport.lst", text)
            Assert.Contains("  Project.Title = Office building", text)
            Assert.Contains("PositionName =  Entrance", text)
            Assert.Contains("PositionName =  Hall", text)
            Assert.Contains("  Project.Title = Hall", text)
            Assert.Contains("  Project.Text = AGS/400x200", text)
            Assert.Contains("SpecificationText = DESCRIPTION" & vbLf & "Air grille for supply and extract air", text)
        End Sub

        ''' <summary>File > Print > Specification Texts: the title page, then each position's text.</summary>
        <Fact>
        Public Sub TheSpecificationTexts_ArePrintedForEachPosition()
            Assert.Throws(Of FormatException)(Function() LLReportFactory.GetSpecificationTextReport(LicensingInfo, _projectInfo, _datas))
            Reports.SpecificationTexts.StartPrinting(PrintOptions.SpecificationTextList, IntPtr.Zero)

            Dim folder = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().CurrentLocalSettingsPath.FullName
            Dim text = File.ReadAllText(Path.Combine(folder, "LLSpecificationTextReport.prn.txt")).Replace(vbCrLf, vbLf)
            Assert.Contains("PositionsName = Entrance", text)
            Assert.Contains("PositionsName = Hall", text)
            Assert.Contains("SpecificationText = DESCRIPTION" & vbLf & "Air grille for supply and extract air, for walls and duct faces, with adjustable horizontal blades." & vbLf & vbLf & "MATERIAL" & vbLf & "Front frame and blades of extruded aluminium, powder coated.", text)
        End Sub

        ''' <summary>
        ''' The positions report adds a position's control component text after its material; the
        ''' grille's text rule has none, so its material is not given in its place.
        ''' </summary>
        <Fact>
        Public Sub TheControlComponentText_OfAPositionWithoutOne_IsEmpty()
            Dim service = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)("GENERIC_ADAPTER")
            Dim position = _datas.Values.First()

            Assert.Contains("Front frame and blades", service.GetMaterialText(position))
            Assert.Equal("", service.GetControlComponentText(position))
        End Sub

        ''' <summary>The net price list (File > Print > with comments) prints the positions with their remarks.</summary>
        <Fact>
        Public Sub APriceList_PrintsThePositionsWithTheirRemarks()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            projectService.GetProjectItem().Items.OfType(Of Model.Projects.AbstractItem)().Last().Remarks = "Above the lobby door"
            Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, _projectInfo, _datas, True))
            Reports.Positions.StartPrinting(PrintOptions.NetPriceList, IntPtr.Zero)

            Dim text = PrintedText()
            Assert.Contains("  Project.Comment = Above the lobby door", text)
            Assert.Contains("  Project.Text = AGS/400x200", text)
        End Sub

        ''' <summary>The reports the factory has built up to the licence line.</summary>
        Private Class Reports
            Inherits LLReportFactory

            Public Shared ReadOnly Property Positions As LLReport
                Get
                    Return _llPositionsReport
                End Get
            End Property

            Public Shared ReadOnly Property SpecificationTexts As LLReport
                Get
                    Return _llSpecificationTextReport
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
