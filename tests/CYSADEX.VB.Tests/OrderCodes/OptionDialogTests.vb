' Drives the option dialogs of the main window's product pages, one product per data row. Each
' test activates the product's node and clicks the order-code button with the given text. A timer
' then picks the given option in the frmOptionStandard dialog and presses OK. The test checks that
' a dialog opened and compares the page's order code. Keys maps a radio group's items to their
' signature keys, and Descendants walks the control tree depth first.
Imports System.IO
Imports System.Windows.Forms
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Forms
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.IOC
Imports Xunit

Namespace OrderCodes

    ''' <summary>
    ''' The order-code buttons of the fire damper, filter, weather grille and multi-leaf damper pages
    ''' in the main window: a button opens the option dialog of its part, and the option chosen there
    ''' changes the position's order code.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class OptionDialogTests
        Implements IDisposable

        ''' <summary>
        ''' A GUID for each instance gives each test its own settings folder.
        ''' </summary>
        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.OrderCodes." & Guid.NewGuid().ToString("N"))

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
        ''' For example, FK-EU's button "400x300x500" with the choice "600" gives
        ''' "FK-EU-0/600x300x500/0/00/Z01": the chosen 600 replaces the first dimension.
        ''' </summary>
        <Theory>
        <InlineData("FK-EU", "400x300x500", "600", "FK-EU-0/600x300x500/0/00/Z01")>
        <InlineData("PFC", "PFC-F7-K", "M5", "PFC-M5-K/592x592")>
        <InlineData("UCA", "1220x610x600", "610x610x600", "UCA-1SPF-0/610x610x600/R")>
        <InlineData("TFP", "TFP-P-DLQL-H", "PCD", "TFP-P-PCD-H/625x250x300")>
        <InlineData("WG", "1000x1000", "1200", "WG-0-2/1200x1000")>
        <InlineData("JZ-luftdicht", "600x540", "800", "JZ-LL/800x540/0")>
        <InlineData("XCUBE", "F7", "M6", "XCUBE-R-R/1300/1P/M6/FI")>
        Public Sub AnOrderCodeButton_OpensItsOptionDialog_AndTheChoiceChangesTheOrderCode(node As String, button As String, choice As String, orderCode As String)
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of ProductTree)().Single().ActivateNode(node)
                Dim panel = form.Controls.Find("productPanel", True).OfType(Of ProductPanel)().Single()
                ' The timer sets this only once it finds a dialog; if it stays Nothing, the
                ' NotNull check below fails.
                Dim opened As String = Nothing
                Dim chooser As New Timer With {.Interval = 100}
                AddHandler chooser.Tick, Sub()
                                             Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of frmOptionStandard)().FirstOrDefault()
                                             ' Ticks before the dialog appears do nothing.
                                             If dialog Is Nothing Then Return
                                             ' The timer is stopped before choosing, so the same
                                             ' dialog is answered only once.
                                             chooser.Stop()
                                             opened = dialog.Text
                                             Dim radios = Descendants(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().First(Function(r) Keys(r).Contains(choice))
                                             ' The radio index equals the choice's place in Keys,
                                             ' because Keys keeps one entry per item.
                                             radios.SelectedIndex = Keys(radios).IndexOf(choice)
                                             DirectCast(Descendants(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                                         End Sub
                chooser.Start()
                ' The assertions below rely on the timer having answered the dialog before this
                ' click returns.
                Descendants(panel).OfType(Of DevExpress.XtraEditors.SimpleButton)().First(Function(b) b.Text = button).PerformClick()
                chooser.Dispose()

                Assert.NotNull(opened)
                Assert.Equal(orderCode, panel.DataObject.OrderCodePresentation)
            End Using
        End Sub

        Private Shared Function Keys(radios As DevExpress.XtraEditors.RadioGroup) As List(Of String)
            ' An item whose value is not an ISignature gives Nothing instead of being dropped,
            ' which keeps the list positions aligned with the radio items.
            Return radios.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().Select(Function(i) TryCast(i.Value, ISignature)?.SignaturKey).ToList()
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            ' Lazily yields each control followed by all of its descendants, depth first.
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

    End Class

End Namespace
