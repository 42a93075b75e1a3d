' Drives the real application end to end. The constructor points the config and data folders at a
' temporary settings home and runs the bootstrapper. Each test opens the main window, adds a
' position from a product tree node, saves and reloads the project, then prints the data sheet to
' an export file under My Documents and looks for expected lines in it. GetPositionsReport throws
' FormatException on the licence string given, but the positions report it has already built stays
' in the factory's shared field, which the nested Reports class reads. Dispose deletes the
' settings home together with the saved project.
Imports System.IO
Imports System.Reflection
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Printing
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.NozzleTube.Data
Imports Xunit

Namespace DataSheets

    ''' <summary>
    ''' A position of each product group, added on its product page in the main window, is saved
    ''' with the project and opened again; its data sheet is printed as File > Print prints it: the
    ''' report is built by LLReportFactory up to the hidden licence placeholder and prints from
    ''' there through the List &amp; Label stand-in to its export file.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class DataSheetTests
        Implements IDisposable

        ''' <summary>
        ''' GetPositionsReport rejects this licence string with FormatException, as each test
        ''' asserts.
        ''' </summary>
        Private Const LicensingInfo As String = "<LL-LICENSING-INFO>"
        Private ReadOnly _settingsHome As String = PrintingSettings.Home
        ''' <summary>
        ''' One second before the test starts, so every export file this test writes passes the time
        ''' filter in PrintedText even with coarse file times.
        ''' </summary>
        Private ReadOnly _started As Date = Date.Now.AddSeconds(-1)

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            ' Both variables point at the settings home, so settings the bootstrapper reads or
            ' writes stay under it.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            ' Runs before any MainForm is built.
            Bootstrapper.Run()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' Each case gives a product tree node key and one line the export must hold; the PFC line
        ''' has a tab between value and unit.
        ''' </summary>
        <Theory>
        <InlineData("FK-EU", "ResultTable.par1 = 7 Pa")>
        <InlineData("EK-EU", "ResultTable.par1 = 667 m³/h")>
        <InlineData("PFC", "DataTable.Value1 = 93" & vbTab & " Pa")>
        <InlineData("UCA", "DataTable.Value1 = 8500 m³/h")>
        <InlineData("WG", "ResultTable.par1 = 3944 m³/h")>
        <InlineData("JZ-luftdicht", "ResultTable.par1 = 1393 m³/h")>
        <InlineData("TFP", "DataTable.Value1 = 558 m³/h")>
        <InlineData("TVR-Vari", "InputDataTable.Value = 162-828 m³/h")>
        <InlineData("XCUBE", "DataTableXCube4.Value1 = R14G_2810KR")>
        Public Sub APosition_IsOpenedAgainFromTheSavedProject_AndItsDataSheetPrints(node As String, sheetLine As String)
            Using form As New MainForm()
                Dim data = AddPosition(form, node)
                Dim loaded = SaveAndOpenAgain(Of IProductData)()
                Assert.IsType(data.GetType(), loaded)
                Assert.Equal(data.OrderCodePresentation, loaded.OrderCodePresentation)

                ' The exception is expected; the call still leaves the positions report built for
                ' StartPrinting.
                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, ProjectInfo(), Datas(), False))
                Reports.Positions.StartPrinting(PrintOptions.Standard, IntPtr.Zero)

                Dim text = PrintedText()
                ' Export lines are indented by two spaces.
                Assert.Contains("  Project.Text = " & data.OrderCodePresentation, text)
                Assert.Contains("  " & sheetLine, text)
            End Using
        End Sub

        ''' <summary>
        ''' The nozzle tube diffuser keeps its room and tubes; its own page is not a position page of
        ''' the report, so its data sheet (GetLLPrintObject) prints on the report's engine as a
        ''' position's page does.
        ''' </summary>
        <Fact>
        Public Sub TheNozzleTubeDiffuser_IsOpenedAgainFromTheSavedProject_AndItsDataSheetPrints()
            Using form As New MainForm()
                Dim data = DirectCast(AddPosition(form, "DR"), NozzleTubeDiffuserData)
                Dim loaded = SaveAndOpenAgain(Of NozzleTubeDiffuserData)()
                Assert.Equal(data.OrderCodeLeftNozzleTube.CurrentPresentation, loaded.OrderCodeLeftNozzleTube.CurrentPresentation)
                Assert.Equal(data.RoomSide1.Value, loaded.RoomSide1.Value)

                Assert.Throws(Of FormatException)(Function() LLReportFactory.GetPositionsReport(LicensingInfo, ProjectInfo(), Datas(), False))
                ' The report's private engine field, read by reflection, so that the nozzle tube
                ' sheet prints on the same engine.
                Dim ll = DirectCast(GetType(LLReport).GetField("_LL", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Reports.Positions), evrilix.ListLabel23.ListLabel)
                ll.Core.LlPrintWithBoxStart(evrilix.ListLabel23.LlProject.List, "LLPositionsReport.lst", evrilix.ListLabel23.LlPrintMode.Export, evrilix.ListLabel23.LlBoxType.NormalWait, IntPtr.Zero, "Printing report...")
                ' A random name in My Documents, where PrintedText looks for the newest export.
                ll.Core.LlSetOptionString(evrilix.ListLabel23.LlOptionString.SaveAsPath, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Path.GetRandomFileName()))
                ' The data sheet defines its fields on the open job before the page is printed and
                ' the job is ended.
                loaded.GetLLPrintObject().LLDefineDataForPrint(ll, False)
                ll.Core.LlPrint()
                ll.Core.LlPrintEnd(0)

                Dim text = PrintedText()
                Assert.Contains("OrderCode = DR-0-01-2-2/315x3000x100/0/0/0", text)
                Assert.Contains("DataTable4.Header = Aerodynamic data", text)
                Assert.Contains("Picture_2Titel.Text = Two rows of nozzles", text)
            End Using
        End Sub

        ''' <summary>The series' page from the product tree, and its action button's new position.</summary>
        Private Shared Function AddPosition(form As MainForm, node As String) As IProductData
            form.Show()
            ' Activating the node opens the series' page in productPanel.
            form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(node)
            Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
            ' The click adds a position, whose data the panel then holds as DataObject.
            DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), DevExpress.XtraEditors.SimpleButton).PerformClick()
            Return panel.DataObject
        End Function

        Private Function SaveAndOpenAgain(Of T As IData)() As T
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            ' Single requires exactly one product item in the project.
            Dim item = projects.GetProjectItem().Items.OfType(Of ProductItem)().Single()
            Dim file = New FileInfo(Path.Combine(_settingsHome, "positions.txpx"))
            projects.SaveProject(file)
            projects.LoadProject(file)
            Return projects.GetDataById(Of T)(item.Id)
        End Function

        Private Shared Function ProjectInfo() As DataTable
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Return projects.GetProjectInfo(projects.GetProjectItem())
        End Function

        Private Shared Function Datas() As Dictionary(Of Integer, IData)
            ' Keyed by hash code; Distinct keeps the same object from producing a duplicate key.
            Return ServiceLocator.Current.GetInstance(Of IProjectService)().GetData().OfType(Of IProductData)().Cast(Of IData)().Distinct().ToDictionary(Function(d) d.GetHashCode(), Function(d) d)
        End Function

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
            ' The newest file written since the test began whose text starts with the export
            ' header; First throws if there is none.
            Dim printed = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).GetFiles().Where(Function(f) f.LastWriteTime >= _started).OrderByDescending(Function(f) f.LastWriteTime).
                First(Function(f) File.ReadAllText(f.FullName).StartsWith("List & Label stand-in output"))
            Dim text = File.ReadAllText(printed.FullName)
            ' Deleted so that a later test does not pick it up.
            printed.Delete()
            ' CRLF is turned into LF so that the Contains checks match either line ending.
            Return text.Replace(vbCrLf, vbLf)
        End Function

    End Class

End Namespace
