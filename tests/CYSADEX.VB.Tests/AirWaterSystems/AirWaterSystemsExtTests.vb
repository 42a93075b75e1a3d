Imports System.IO
Imports CommonServiceLocator
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports Xunit

Namespace AirWaterSystems

    ''' <summary>
    ''' The chilled beams of the "AirWaterSystemsExt" plug-in, opened from the product tree of the
    ''' program as its container registers them, over the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirWaterSystemsExtTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AWSExt." & Guid.NewGuid().ToString("N"))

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

        Private Shared Function OpenSeries(form As MainForm, nodeName As String) As ProductPanel
            form.Show()
            form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(nodeName)
            Return form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
        End Function

        ''' <summary>
        ''' The passive beam's page solves the water side for the default beam: with the water flow
        ''' held the water warms by the capacity it takes up, and the capacity is a cooling one.
        ''' </summary>
        <Fact>
        Public Sub PassiveBeam_PageComputesTheCoolingCapacityAndWaterSide()
            Using form As New MainForm()
                Dim data = Assert.IsType(Of AirWaterSystemsExtData)(OpenSeries(form, "PKV2").DataObject)

                Assert.Equal("PKV2-O-L/2400x455x100", data.OrderCodePresentation)
                Assert.InRange(data.DeltaTWater_V, 0.5, 8.0)
                Assert.Equal(data.TemperatureWater.Value + data.DeltaTWater_V, data.TWaterExit_V, 6)
                ' The capacity the water takes up at 100 l/h equals the beam's output.
                Dim waterSide = data.VWaterConst.Value / 3600 * AWSExt_PKV2_Formulas.CW(data.TemperatureWater.Value) *
                                AWSExt_PKV2_Formulas.RhoW(data.TemperatureWater.Value) * data.DeltaTWater_V
                Assert.Equal(-waterSide, data.Q_V, 0)
            End Using
        End Sub

        ''' <summary>
        ''' The passive beam's result for a constant water spread shows the water flow it finds in
        ''' l/h, the unit the beam holds it in.
        ''' </summary>
        <Fact>
        Public Sub PassiveBeam_TheWaterFlowForAConstantSpreadIsShownInLitresAnHour()
            Using form As New MainForm()
                Dim data = Assert.IsType(Of AirWaterSystemsExtData)(OpenSeries(form, "PKV2").DataObject)
                Dim shown = form.Controls.Find("resVWater", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()

                Assert.True(data.WaterVolumeFlow_DT > 0)
                Assert.Equal("l/h", shown.Controls.Find("LabelUnit", True).Single().Text)
                Assert.Equal(data.WaterVolumeFlow_DT, Double.Parse(shown.TextInput.Text), 0)
            End Using
        End Sub

        ''' <summary>
        ''' The active beam's page computes the cooling side and the air side for the default unit,
        ''' and a warmer room gives it a larger cooling capacity.
        ''' </summary>
        <Fact>
        Public Sub ActiveBeam_PageComputesCoolingAndSound_CapacityRisesWithTheRoomTemperature()
            Using form As New MainForm()
                Dim data = Assert.IsType(Of AirWaterSystemsExtActiveData)(OpenSeries(form, "AWS_DID614").DataObject)

                Assert.Equal("DID614-E-2-G/593x593-1/L/0", data.OrderCodePresentation)
                Assert.True(data.PowerTotalCooling < data.PowerWaterCooling AndAlso data.PowerWaterCooling < 0)
                Assert.InRange(data.ARatedSoundPowerLevel, 20.0, 60.0)

                Dim calculator As New AWSExt_DID614_Calculator(data)
                Dim at26 = calculator.CalcQTotal(AirWaterSystemsExtActiveData.eOperation.C)
                data.ReferenceTemperatureCooling.Value = 28
                Assert.True(calculator.CalcQTotal(AirWaterSystemsExtActiveData.eOperation.C) < at26)
            End Using
        End Sub

        ''' <summary>The passive beam's output per metre grows with the room-to-water difference.</summary>
        <Fact>
        Public Sub PassiveBeam_OutputRisesWithTheTemperatureDifference()
            Dim calculator As New AWSExt_PKV2_Calculator("PKV2", "455")

            Dim at24 = calculator.qSpez(100, 50, 0.2, 440, 100, 24, 16, 2, 0.0118, 0)
            Dim at28 = calculator.qSpez(100, 50, 0.2, 440, 100, 28, 16, 2, 0.0118, 0)

            Assert.True(at24 < 0)
            Assert.True(at28 < at24)
        End Sub

        ''' <summary>The beam width picks the water circuit; a width the beam is not made in is refused.</summary>
        <Fact>
        Public Sub PassiveBeam_PressureDropOnlyForTheWidthsMade()
            Dim calculator As New AWSExt_PKV2_Calculator("PKV2", "455")

            Assert.True(calculator.deltaP("PKV2", 575, 2400, 100, 16) > calculator.deltaP("PKV2", 455, 2400, 100, 16))
            Assert.Throws(Of Exception)(Function() calculator.deltaP("PKV2", 500, 2400, 100, 16))
        End Sub

    End Class

End Namespace
