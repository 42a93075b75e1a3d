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
                Dim box = ValueBox(input)
                Assert.False(box.RectangleToScreen(box.ClientRectangle).IntersectsWith(icon.RectangleToScreen(icon.ClientRectangle)))
                Assert.Equal(placed, labels.Select(Function(l) l.Bounds))
            End Using
        End Sub

        ''' <summary>
        ''' PFC's volume flow, whose range starts at 0, left empty is refused on the field, and the
        ''' flow keeps its value instead of taking 0.
        ''' </summary>
        <Fact>
        Public Sub AVolumeFlowLeftEmpty_IsRefused_AndTheFlowIsKept()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("PFC")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim input = Descendants(panel).OfType(Of InputControl)().First(Function(c) c.Name = "airVolumeflowInputControl")
                Dim flow = input.InternalValue

                input.TextInput.Text = ""
                Dim leaving As New CancelEventArgs()
                GetType(Control).GetMethod("OnValidating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(input.TextInput, {leaving})

                Assert.True(leaving.Cancel)
                Assert.True(input.HasErrors)
                Assert.Equal(flow, input.InternalValue)
            End Using
        End Sub

        ''' <summary>
        ''' EK-EU's volume flow typed from the keyboard: 200000 left with Tab is refused; 3600 typed
        ''' over it and left with Tab reads whole once the icon is gone, shown from its first digit;
        ''' 200 typed and refused reads whole beside its icon.
        ''' </summary>
        <Fact>
        Public Sub ARefusedValue_ReadsWholeBesideItsIcon_AndOnceItIsGone()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode("EK-EU")
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                Dim input = Descendants(panel).OfType(Of InputControl)().First(Function(c) c.Name = "iptVolumeflow")
                Dim combo = input.TextInput.Controls.OfType(Of ComboBox)().Single()
                Dim box = ValueBox(input)
                Dim document = GetType(TextBoxBase).GetField("document", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)
                Dim shownFrom = Function() CInt(document.GetType().GetField("viewport_x", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(document))
                Dim readsWhole = Function() TextRenderer.MeasureText(box.Text, box.Font, System.Drawing.Size.Empty, TextFormatFlags.NoPadding).Width <= box.ClientSize.Width AndAlso shownFrom() = 0
                For Each typed In {"200000", "3600", "200"}
                    Assert.True(combo.Focus())
                    combo.SelectAll()
                    For Each key In typed
                        For Each sent In {Message.Create(box.Handle, &H100, New IntPtr(Keys.D0 + AscW(key) - AscW("0"c)), IntPtr.Zero), Message.Create(box.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero)}
                            If Not box.PreProcessMessage(sent) Then box.WindowTarget.OnMessage(sent)
                        Next
                    Next
                    GetType(Control).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(combo, {Keys.Tab})
                    System.Windows.Forms.Application.DoEvents()
                    If typed = "3600" Then Assert.True(Not input.HasErrors AndAlso box.Text = "3600" AndAlso readsWhole(), box.Text & " from " & shownFrom())
                Next
                Assert.True(input.HasErrors AndAlso box.Text = "200" AndAlso readsWhole(), box.Text & " from " & shownFrom())
            End Using
        End Sub

        ''' <summary>The text box inside the field's editor that shows the value (Mono's combo box keeps one).</summary>
        Private Shared Function ValueBox(input As InputControl) As TextBoxBase
            Dim combo = input.TextInput.Controls.OfType(Of ComboBox)().Single()
            Return DirectCast(GetType(ComboBox).GetField("textbox_ctrl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(combo), TextBoxBase)
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
