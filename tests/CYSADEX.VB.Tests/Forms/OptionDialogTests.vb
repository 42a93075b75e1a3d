' Runs the order-code option dialog on an order code parsed through the shared service, with the
' database repositories and that service registered in a fresh test locator for each test. Each
' test finds the radio group tied to part 03's first option, picks the signature keyed "P" and
' checks the order code. One test then confirms with OK; the other closes the dialog from its
' close box and expects the earlier order code back.
Imports System.Windows.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.Impl
Imports CYSADEX.Data.DataAccess.Implementations
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.VB.Tests.Core
Imports Xunit

Namespace Forms

    ''' <summary>
    ''' The order-code option dialog opened on an order code built from the shipped database.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class OptionDialogTests

        ''' <summary>
        ''' The locator hands out this same instance for IOCService, so the dialog and the asserts
        ''' read one service.
        ''' </summary>
        Private ReadOnly _service As New OCService(Nothing)

        Public Sub New()
            ' Created once and captured by the lambda, so every resolution of ITranslatingService
            ' gives this one object.
            Dim translations As New TranslationService()
            TestServiceLocator.Install() _
                .Register(Of ISerieRepository)(Function() New SerieRepository()) _
                .Register(Of IOrderCodeRepository)(Function() New OrderCodeRepository()) _
                .Register(Of IOrderCodePartRepository)(Function() New OrderCodePartRepository()) _
                .Register(Of IOrderCodeOptionRepository)(Function() New OrderCodeOptionRepository()) _
                .Register(Of ISignatureRepository)(Function() New SignatureRepository()) _
                .Register(Of IRangeRepository)(Function() New RangeRepository()) _
                .Register(Of ISeparatorRepository)(Function() New SeparatorRepository()) _
                .Register(Of IRulesRepository)(Function() New RulesRepository()) _
                .Register(Of ITechnicalDataMappingRepository)(Function() New TechnicalDataMappingRepository()) _
                .Register(Of ITranslationsRepository)(Function() New TranslationsRepository()) _
                .Register(Of ITranslatingService)(Function() translations) _
                .Register(Of IOCService)(Function() _service)
        End Sub

        ''' <summary>
        ''' Depth-first: each control comes before its own children. The tree is read lazily, while
        ''' the caller enumerates.
        ''' </summary>
        Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
            For Each child As Control In parent.Controls
                Yield child
                For Each grandChild In AllControls(child)
                    Yield grandChild
                Next
            Next
        End Function

        <Fact>
        Public Sub PickingAnOption_ChangesTheOrderCode_AndOkClosesTheDialog()
            ' The string names parts 02 and 04 only, yet part 03's option is still reachable. Once
            ' "P" is picked, that part is written between the other two.
            Dim oc = _service.GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))
            Dim controller = oc.GetPart("03").GetOption("01")

            Using dialog As New frmOptionStandard() With {.Ordercode = oc}
                dialog.Init(oc.GetParts())
                dialog.Show()
                ' The group is matched by its Tag being this very controller object, not by its
                ' name.
                Dim radios = AllControls(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().Single(Function(r) r.Tag Is controller)
                Dim items = radios.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().ToList()
                ' The choice reaches the order code as soon as the index changes, as the next
                ' asserts show before OK is pressed. FindIndex gives -1 when no signature is keyed
                ' "P".
                radios.SelectedIndex = items.FindIndex(Function(item) DirectCast(item.Value, ISignature).SignaturKey = "P")

                Assert.Equal("TVR/200/P/150", oc.CurrentPresentation)
                Assert.Equal("TVR#02$01$200#03$01$P#04$01$~150", _service.GetOrdercodeString(oc).ToString())

                DirectCast(AllControls(dialog).Single(Function(c) c.Name = "pbtOK"), Button).PerformClick()
                Assert.Equal(DialogResult.OK, dialog.DialogResult)
            End Using
        End Sub

        <Fact>
        Public Sub ClosingTheDialogByItsCloseBox_RestoresTheOrderCode()
            Dim oc = _service.GetOrdercode(New OrderCodeString("TVR#02$01$200#04$01$~150"))
            Dim controller = oc.GetPart("03").GetOption("01")
            Dim initial = _service.GetOrdercodeString(oc).ToString()
            Dim picked As String = Nothing

            Using dialog As New frmOptionStandard() With {.Ordercode = oc}
                dialog.Init(oc.GetParts())
                ' ShowDialog blocks until the dialog closes, so the pick and the close must run
                ' inside Shown.
                AddHandler dialog.Shown, Sub()
                                             Dim radios = AllControls(dialog).OfType(Of DevExpress.XtraEditors.RadioGroup)().Single(Function(r) r.Tag Is controller)
                                             Dim items = radios.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem)().ToList()
                                             radios.SelectedIndex = items.FindIndex(Function(item) DirectCast(item.Value, ISignature).SignaturKey = "P")
                                             ' Kept before closing, so the test can show the pick
                                             ' took effect before the order code was restored.
                                             picked = oc.CurrentPresentation
                                             dialog.Close()
                                         End Sub

                ' Close() without a result set makes ShowDialog return Cancel.
                Assert.Equal(DialogResult.Cancel, dialog.ShowDialog())
            End Using

            Assert.Equal("TVR/200/P/150", picked)
            ' Matched against the string taken before the dialog opened.
            Assert.Equal(initial, _service.GetOrdercodeString(oc).ToString())
        End Sub

    End Class

End Namespace
