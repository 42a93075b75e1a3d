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
        ''' with the message the field gives; its error icon stands inside the field's right edge,
        ''' beside the box that shows the value, and the field's unit and range labels keep their
        ''' place beside it.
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
                Dim labels = {"LabelUnit", "LabelRange"}.Select(Function(n) input.Controls.Find(n, True).Single()).ToList()
                Dim placed = labels.Select(Function(l) l.Bounds).ToList()

                input.TextInput.Text = typed
                Dim leaving As New CancelEventArgs()
                GetType(Control).GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(input.TextInput, {leaving})

                Dim errors = DirectCast(GetType(InputControl).GetField("_errorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(input), DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider)
                Assert.Equal("Value out of Range", errors.GetError(input.TextInput))
                Assert.True(input.HasErrors)
                Assert.True(leaving.Cancel)
                Dim icon = Descendants(input).Single(Function(c) c.GetType().Name = "ErrorWindow" AndAlso c.Visible)
                Dim edge = input.TextInput.RectangleToScreen(New System.Drawing.Rectangle(input.TextInput.Width - 24, 0, 24, input.TextInput.Height))
                Assert.True(edge.Contains(icon.RectangleToScreen(icon.ClientRectangle)), icon.Bounds.ToString())
                Dim box = input.TextInput.Controls.Cast(Of Control)().Single(Function(c) c.Dock = DockStyle.Fill)
                Assert.False(box.RectangleToScreen(box.ClientRectangle).IntersectsWith(icon.RectangleToScreen(icon.ClientRectangle)))
                Assert.Equal(placed, labels.Select(Function(l) l.Bounds))
            End Using
        End Sub

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
