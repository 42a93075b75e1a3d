Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports Xunit

Namespace OrderCodes

    ''' <summary>
    ''' The input fields of the filter, weather grille and multi-leaf damper pages in the main window
    ''' check the value typed against their range.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class InputMistakeTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Inputs." & Guid.NewGuid().ToString("N"))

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
        ''' A volume flow typed outside the range of the page's input field is refused on the field
        ''' with the message the field gives.
        ''' </summary>
        <Theory>
        <InlineData("PFC", "airVolumeflowInputControl", "-5")>
        <InlineData("UCA", "airVolumeflowInputControl", "-5")>
        <InlineData("TFP", "airVolumeflowInputControl", "-5")>
        <InlineData("WG", "airVolumeflowInputControl", "-5")>
        <InlineData("JZ-luftdicht", "airVolumeflowInputControl", "-5")>
        <InlineData("XCUBE", "supplyAirVolumeflowInputControl", "-5")>
        Public Sub AVolumeFlowOutOfRange_IsRefusedWithItsMessage(node As String, field As String, typed As String)
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(node)
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim input = Descendants(panel).OfType(Of InputControl)().First(Function(c) c.Name = field)

                input.TextInput.Text = typed
                Dim leaving As New CancelEventArgs()
                GetType(Control).GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(input.TextInput, {leaving})

                Dim errors = DirectCast(GetType(InputControl).GetField("_errorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(input), DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider)
                Assert.Equal("Value out of Range", errors.GetError(input.TextInput))
                Assert.True(input.HasErrors)
                Assert.True(leaving.Cancel)
            End Using
        End Sub

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
