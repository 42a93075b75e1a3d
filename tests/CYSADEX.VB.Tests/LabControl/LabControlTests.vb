Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Unity.Container
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Data
Imports Xunit

Namespace LabControl

    ''' <summary>
    ''' The lab-control product group (volume-flow controllers) as the program starts it: the
    ''' container built by the bootstrapper over the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class LabControlTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.LabControl." & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_settingsHome)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome)
            CysadexContainer.CreateAndRequest()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Directory.Delete(_settingsHome, True)
        End Sub

        ''' <summary>
        ''' The TVR node opens the VARI controller with its default order code; the result list holds one
        ''' row a size, and a minimum volume flow keeps only the sizes whose range takes it.
        ''' </summary>
        <Fact>
        Public Sub ProductTree_OpensTheTvrController_AndAVolumeFlowNarrowsItsResults()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("TVR-Vari")

                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim data = Assert.IsType(Of LabControlData)(panel.DataObject)
                Assert.StartsWith("TVR/100/BC0/E0/", data.OrderCodePresentation)
                Dim grid = form.Controls.Find("gridVFCSelection", True).OfType(Of DevExpress.XtraGrid.GridControl)().Single()
                Assert.Equal(5, CType(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView).RowCount)

                Dim binding = Facade(data).LabControlModule.BindingData
                binding.VolumeFlowMin = 100 / 3.6
                Assert.Equal({"100"}, binding.ResultTable.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Size"))))
            End Using
        End Sub

        Private Shared Function Facade(data As LabControlData) As LabcontrolModulFacade
            Return CType(ServiceLocator.Current.GetInstance(Of IDataService)().GetModulByData(data, "LabControl"), LabcontrolModulFacade)
        End Function

    End Class

End Namespace
