Imports System.IO
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports Xunit

Namespace AirDiffusers

    ''' <summary>
    ''' The air grille X-GRILLE (plug-in "X-GRILLE") and the swirl diffuser WD (plug-in
    ''' "AirDiffuserExt") opened from the product tree, as the program's container registers them.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class AirDiffuserExtTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.AirDiffuserExt." & Guid.NewGuid().ToString("N"))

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

        Private Shared Function OpenSeries(form As MainForm, nodeName As String) As Object
            form.Show()
            form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(nodeName)
            Return form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single().DataObject
        End Function

        ''' <summary>
        ''' The X-GRILLE's sound power and pressure drop rise with the volume flow, and the
        ''' aluminium grille with cover, with its smaller free area and own coefficients, is louder
        ''' than the steel one at the same flow.
        ''' </summary>
        <Fact>
        Public Sub XGrille_SoundPowerRisesWithTheVolumeFlow_TheCoverGrilleIsLouder()
            Using form As New MainForm()
                Dim steel = Assert.IsType(Of XGrilleData)(OpenSeries(form, "X-GRILLE"))
                Assert.Equal("X-GRILLE-AG/625x125", steel.OrderCode.CurrentPresentation)
                ' The page shows the outlet velocity in its read-only result field.
                Dim velocity = form.Controls.Find("resultVelocityInputControl", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                Assert.Equal(steel.ResultVelocityGeometrisch.Value.ToString("0.00"), velocity.TextInput.Text)
                Dim cover = Assert.IsType(Of XGrilleData)(OpenSeries(form, "X-GRILLE-Cover"))

                Assert.True(cover.SoundPowerLevelSupplyAir100Percent.Value > steel.SoundPowerLevelSupplyAir100Percent.Value)
                Dim lwa = steel.SoundPowerLevelSupplyAir100Percent.Value
                Dim dp = steel.AirPressureDropSupplyAir100Percent.Value
                steel.AirVolumeflow.Value *= 1.2
                Dim refresher As New XGrilleDataRefresher()
                refresher.RefreshData(steel)
                Assert.True(steel.SoundPowerLevelSupplyAir100Percent.Value > lwa)
                ' Pressure drop goes with the square of the velocity.
                Assert.Equal(dp * 1.44, steel.AirPressureDropSupplyAir100Percent.Value, 6)
            End Using
        End Sub

        ''' <summary>
        ''' With the ceiling effect checked, the X-GRILLE's grille spacing B stays read-only when
        ''' the single grille arrangement is unchecked.
        ''' </summary>
        <Fact>
        Public Sub XGrille_CeilingEffectKeepsTheSpacingReadOnly()
            Using form As New MainForm()
                OpenSeries(form, "X-GRILLE")
                Dim arrangement = form.Controls.Find("arrangementCheckBox", True).OfType(Of DevExpress.XtraEditors.CheckEdit)().Single()
                arrangement.Checked = True
                form.Controls.Find("withCeilingEffectCheckBox", True).OfType(Of DevExpress.XtraEditors.CheckEdit)().Single().Checked = True
                arrangement.Checked = False
                Assert.True(form.Controls.Find("widhtInputControl", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single().IsReadOnly)
            End Using
        End Sub

        ''' <summary>
        ''' The X-GRILLE's results that are lengths read in metres: the jet deflection Y, shown
        ''' without the ceiling effect, and the spread b0,2, shown with it.
        ''' </summary>
        <Fact>
        Public Sub XGrille_DeflectionAndSpreadReadInMetres()
            Using form As New MainForm()
                Dim data = Assert.IsType(Of XGrilleData)(OpenSeries(form, "X-GRILLE"))
                Dim deflection = form.Controls.Find("ResultStrahlAblenkungInputControl", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single()
                Assert.Equal("m", deflection.UnitString)
                Assert.Equal(data.resultStrahlablenkung.ToString("0.00"), deflection.TextInput.Text)
                form.Controls.Find("withCeilingEffectCheckBox", True).OfType(Of DevExpress.XtraEditors.CheckEdit)().Single().Checked = True
                Assert.Equal("m", form.Controls.Find("resultB02InputControl", True).OfType(Of CYSADEX.Core.Forms.InputControl)().Single().UnitString)
            End Using
        End Sub

        ''' <summary>
        ''' The WD's calculator, built from its aerodynamic data row, gives pressure drop and sound
        ''' power that rise with the volume flow.
        ''' </summary>
        <Fact>
        Public Sub WaveDrall_PressureDropAndSoundPowerRiseWithTheVolumeFlow()
            Using form As New MainForm()
                Dim data = Assert.IsType(Of AirDiffuserExtData)(OpenSeries(form, "WD"))
                Assert.Equal(140.0, data.VolumeFlow.Value)
                Dim dp = data.CalcDP
                Dim lwa = data.CalcLWA
                data.VolumeFlow.Value = 250
                Assert.True(data.CalcDP > dp)
                Assert.True(data.CalcLWA > lwa)
            End Using
        End Sub

    End Class

End Namespace
