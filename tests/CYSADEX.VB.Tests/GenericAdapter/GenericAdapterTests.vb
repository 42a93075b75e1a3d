Imports System.IO
Imports System.Reflection
Imports CommonServiceLocator
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports Xunit

Namespace GenericAdapter

    ''' <summary>
    ''' The generic adapter as the container registers it: the converter that opens positions of
    ''' older projects.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class GenericAdapterTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.GenericAdapter." & Guid.NewGuid().ToString("N"))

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

        ''' <summary>The target series the converter's helpers give for a saved order code.</summary>
        Private Shared Function TargetSerie(orderCode As String) As String
            Dim converter = ServiceLocator.Current.GetInstance(Of IProjectItemConverter)("GenericToGenericConverter")
            Dim helpers = DirectCast(converter.GetType().GetProperty("ConverterHelpers", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(converter), IEnumerable(Of IConverterHelper))
            Dim serie As String = Nothing
            Assert.True(helpers.First().TryGetSerieNameBySerie(orderCode, serie))
            Return serie
        End Function

        <Fact>
        Public Sub SavedDgAndDgwPositions_TakeTheirOwnSeries()
            Assert.Equal("DG2-2014", TargetSerie("DG-1/600"))
            Assert.Equal("DGW-2014", TargetSerie("DGW-1/600"))
        End Sub

        ''' <summary>
        ''' An option of a saved position whose signature maps to a selectable signature of the
        ''' new order code takes that signature there.
        ''' </summary>
        <Fact>
        Public Sub AMappedSignatureThatIsSelectable_IsSetOnTheNewOrderCode()
            Dim converter = ServiceLocator.Current.GetInstance(Of IProjectItemConverter)("AirGrillesToGenericConverter")
            Dim saved = OCService.GetInstance().GetOrdercode("AGS-2014", True)
            saved.GetPart("02").SetGenConvRelevant(True)
            saved.GetPart("02").GetOption("01").SetGenConvRelevant(True)
            saved.GetPart("02").GetOption("01").SetCurrent("600x500")
            ' The saved front size maps to "600x500", as a signature's GenConvPresentation row gives it.
            Dim signature = saved.GetPart("02").GetOption("01").CurrentSignature
            signature.GetType().GetField("_GenConvPresentation", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(signature, "600x500")
            converter.GetType().GetField("_origOrderCode", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(converter, saved)

            Dim target = OCService.GetInstance().GetOrdercode("AGS-2014", True)
            converter.GetType().GetMethod("UpdateTargetOrdercode", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(converter, {Nothing, Nothing, target, Nothing})

            Assert.Equal("600x500", target.GetPart("02").GetOption("01").CurrentPresentation)
        End Sub

        ''' <summary>
        ''' The PCD page draws its air-jet diagram from the points its product gives, with no
        ''' calculator behind the control: the six curves are drawn and the chart gives its image.
        ''' </summary>
        <Fact>
        Public Sub PcdAirJetDiagram_IsDrawnFromTheProductsPoints()
            Dim data As New CYSADEX.Core.Forms.Controls.AirjetDiagram.AirjetDiagramGenericDataAdapter With {
                .X_sym = 0, .Y_sym_top = 3, .Y_sym_bottom = 0, .X_gnd_l = -1.2, .X_gnd_r = 1.2, .Y_gnd = 0,
                .X_jet1_l = -0.3, .X_jet1_r = 0.3, .Y_jet1 = 3, .X_jet2_l = -1, .X_jet2_r = 1, .Y_jet2 = 2.8,
                .X_jet3_l = -1.5, .X_jet3_r = 1.5, .Y_jet3 = 2.2, .X_jet4_l = -1.4, .X_jet4_r = 1.4, .Y_jet4 = 1.2,
                .X_jet5_l = -1.2, .X_jet5_r = 1.2, .Y_jet5 = 0, .X_atd_l = -0.3, .X_atd_r = 0.3, .Y_atd = 3,
                .X_vmx_l = -0.9, .X_vmx_r = 0.9, .Y_vmx = 1.8, .WallDistance = 0.8, .FrontPlate = "R", .Size = "625"}
            Using diagram As New CYSADEX.Core.Forms.Controls.AirjetDiagram.AirjetDiagramControl()
                diagram.InitializeGeneric(data)
                Assert.Equal(6, diagram.Controls.OfType(Of DevExpress.XtraCharts.ChartControl)().Single().Series.Count)
                Using image = diagram.GetChartImage(System.Drawing.Imaging.ImageFormat.Png)
                    Assert.True(image.Width > 0)
                End Using
            End Using
        End Sub

    End Class

End Namespace
