Imports System.IO
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.ProductReplicator
Imports DevExpress.XtraEditors
Imports Xunit

Namespace ProductReplicator

    ''' <summary>
    ''' Insert similar items: the replicator as the container registers it, on a position of the
    ''' generic circular silencer CF-2014 (nominal diameters 100 to 400 mm) in the project tree.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProductReplicatorTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.Replicator." & Guid.NewGuid().ToString("N"))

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
        ''' Three air volumes and at most 35 dB(A): the tree's "Insert Similar Items" adds one position
        ''' for each, the smallest nominal diameter whose sound power stays within the limit.
        ''' </summary>
        <Fact>
        Public Sub InsertSimilarItems_AddsAPositionForEachAirVolume()
            ' Without prices the tree's refresh says so in a message box, which is closed.
            Dim messages As New List(Of String)
            Using form As New MainForm(), closer = Answering(messages)
                form.Show()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim source = AddCircularSilencer(projects)
                Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single()
                tree.DataSource = projects.GetProjectItem()
                Dim explorer = tree.Controls.Find("tvwProject", True).OfType(Of ExplorerTree)().Single()
                Dim entry = explorer.AdditionalMenuEntries(explorer.FindNode(Function(n) source.Id.Equals(n.Tag))).Single(Function(m) m.Caption = "Insert Similar Items")
                Assert.True(entry.Enabled)

                Dim range As String = Nothing
                Using opener = OnDialog(Sub(dialog)
                                            range = dialog.Controls.Find("lblVolumeFlowRange", True).Single().Text
                                            Fill(dialog, "35", 300, 800, 1500)
                                        End Sub)
                    entry.GenerateClickEvent()
                End Using

                Assert.Equal("20 ≤ Volume flow rate ≤ 20000", range)
                Dim added = projects.GetProjectItem().Items.OfType(Of ProductItem)().Where(Function(i) i IsNot source).ToList()
                Assert.Equal({"CF-A/125x1000", "CF-A/200x1000", "CF-A/315x1000"}, added.Select(Function(i) i.OrderCode))
                Assert.All(added, Sub(i) Assert.Equal(i.OrderCode, projects.GetDataById(Of GenericProductData)(i.Id).OrderCodePresentation))
                Assert.Equal(4, explorer.Nodes.FirstNode.Nodes.Count)
            End Using
        End Sub

        ''' <summary>
        ''' On a splitter silencer MS-2014, as a user fills the dialog: a click in the limit's box, typed,
        ''' then in three air volumes' rows, typed; the rows stand under each other, the
        ''' buttons show their captions, and OK adds a position for each air volume typed.
        ''' </summary>
        <Fact>
        Public Sub InsertSimilarItems_TakesTheLimitAndAirVolumesTypedInItsDialog()
            Dim messages As New List(Of String)
            Using form As New MainForm(), closer = Answering(messages)
                form.Show()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim source = projects.CreateProductItem(projects.GetProjectItem().Id, Nothing, 1, New GenericProductData(ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(16010)))
                Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single()
                tree.DataSource = projects.GetProjectItem()
                Dim explorer = tree.Controls.Find("tvwProject", True).OfType(Of ExplorerTree)().Single()
                Dim entry = explorer.AdditionalMenuEntries(explorer.FindNode(Function(n) source.Id.Equals(n.Tag))).Single(Function(m) m.Caption = "Insert Similar Items")

                Dim lefts As List(Of Integer) = Nothing, captions As List(Of Boolean) = Nothing
                Using opener = OnDialog(Sub(dialog)
                                            Dim rows = dialog.Controls.Find("flpVolumeFlowValues", True).Single().Controls.OfType(Of VolumeFlowInput)().Select(Function(r) DirectCast(r.Controls.Find("tePargetPropertyValue", True).Single(), TextEdit).MaskBox).ToList()
                                            lefts = rows.Select(Function(r) r.PointToScreen(System.Drawing.Point.Empty).X).Distinct().ToList()
                                            captions = {"btnOk", "btnCancel"}.Select(Function(b) ShowsText(dialog.Controls.Find(b, True).Single())).ToList()
                                            ClickAndType(DirectCast(dialog.Controls.Find("txtValue", True).Single(), TextEdit).MaskBox, "35")
                                            ClickAndType(rows(0), "1000")
                                            ClickAndType(rows(1), "3600")
                                            ClickAndType(rows(2), "8000")
                                            DirectCast(dialog.Controls.Find("btnOk", True).Single(), SimpleButton).PerformClick()
                                            If dialog.Visible Then dialog.Dispose()
                                        End Sub)
                    entry.GenerateClickEvent()
                End Using

                Assert.Single(lefts)
                Assert.Equal({True, True}, captions)
                Dim added = projects.GetProjectItem().Items.OfType(Of ProductItem)().Where(Function(i) i IsNot source).Select(Function(i) i.OrderCode)
                Assert.Equal({"MS-F/900x600x1500/4x200/P", "MS-F/900x1500x1500/4x200/P", "MS-F/1200x900x1500/4x200/P"}, added)
            End Using
        End Sub

        ''' <summary>A click in the box, as the mouse gives it, and the text typed into the field that then has the focus.</summary>
        Private Shared Sub ClickAndType(box As Control, text As String)
            Click(box)
            Focused(box.FindForm()).Text = text
        End Sub

        Private Shared Sub Click(box As Control)
            Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            For Each msg In {&H201, &H202}
                wndProc.Invoke(box, {Message.Create(box.Handle, msg, New IntPtr(If(msg = &H201, 1, 0)), New IntPtr(5 + (5 << 16)))})
            Next
        End Sub

        Private Shared Function Focused(parent As Control) As Control
            Return parent.Controls.Cast(Of Control)().Select(Function(c) If(c.Focused, c, Focused(c))).FirstOrDefault(Function(c) c IsNot Nothing)
        End Function

        ''' <summary>Whether the control, drawn, shows dark pixels of a caption inside its border.</summary>
        Private Shared Function ShowsText(control As Control) As Boolean
            Using image As New System.Drawing.Bitmap(control.Width, control.Height)
                control.DrawToBitmap(image, New System.Drawing.Rectangle(System.Drawing.Point.Empty, control.Size))
                Return Enumerable.Range(4, control.Width - 8).Any(Function(x) Enumerable.Range(4, control.Height - 8).Any(Function(y) image.GetPixel(x, y).GetBrightness() < 0.3))
            End Using
        End Function

        ''' <summary>
        ''' An air volume above the series' bounds: its row shows "Value is too large!", and OK answers
        ''' with the code's message and keeps the dialog open.
        ''' The values are typed as a user does, and OK is clicked with the mouse.
        ''' </summary>
        <Fact>
        Public Sub AnAirVolumeOutsideTheBounds_IsRefusedInTheDialog()
            Using form As New MainForm()
                form.Show()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim source = AddCircularSilencer(projects)
                Dim replicator = ServiceLocator.Current.GetInstance(Of IProductReplicator)()
                Dim bounds = replicator.GetVolumeFlowBounds(source)
                Dim messages As New List(Of String)
                Using dialog As New ReplicatorInitDialog(replicator.TechnicalProperty, bounds.Item1, bounds.Item2, New List(Of Integer) From {2, 3}), closer = Answering(messages)
                    dialog.Show()
                    Dim boxes = dialog.Controls.Find("flpVolumeFlowValues", True).Single().Controls.OfType(Of VolumeFlowInput)().Select(Function(r) DirectCast(r.Controls.Find("tePargetPropertyValue", True).Single(), TextEdit).MaskBox).ToList()
                    ClickAndType(DirectCast(dialog.Controls.Find("txtValue", True).Single(), TextEdit).MaskBox, "35")
                    ClickAndType(boxes(0), "300")
                    ClickAndType(boxes(1), "30000")
                    Click(dialog.Controls.Find("btnOk", True).Single())

                    Assert.Equal({"Item could not be inserted (volume flow lower or upper bound infringement)"}, messages)
                    Assert.True(dialog.Visible)
                    Dim rows = dialog.Controls.Find("flpVolumeFlowValues", True).Single().Controls.OfType(Of VolumeFlowInput)().ToList()
                    Assert.Equal({"", "Value is too large!"}, rows.Take(2).Select(Function(r) ErrorOf(r)))
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' The bounds of a series are the widest volume-flow range of its sizes: the splitter
        ''' silencer MS-2014 takes 50 to 150000 m³/h; a series without replication settings (the air
        ''' grille AGS-2014) is not offered.
        ''' </summary>
        <Fact>
        Public Sub TheBounds_SpanTheSeriesSizes()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
            Dim splitter = projects.CreateProductItem(projects.GetProjectItem().Id, Nothing, 1, New GenericProductData(factory.GetProduct(16010)))
            Dim grille = projects.CreateProductItem(projects.GetProjectItem().Id, Nothing, 1, New GenericProductData(factory.GetProduct(5)))

            Assert.Equal(Tuple.Create(50.0, 150000.0), ServiceLocator.Current.GetInstance(Of IProductReplicator)().GetVolumeFlowBounds(splitter))
            Assert.True(ServiceLocator.Current.GetInstance(Of IProductReplicator)().IsItemAllowed(splitter))
            Assert.False(ServiceLocator.Current.GetInstance(Of IProductReplicator)().IsItemAllowed(grille))
        End Sub

        ''' <summary>
        ''' The iterator steps through the sizes its definition names like an odometer, the last
        ''' option fastest (MS-2014: each width with its heights); a volume flow no size meets keeps
        ''' no product.
        ''' </summary>
        <Fact>
        Public Sub TheIterator_StepsThroughTheSizes()
            Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim source = projects.CreateProductItem(projects.GetProjectItem().Id, Nothing, 1, New GenericProductData(ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(16010)))
            Dim replicator = New CYSADEX.ProductReplicator.ProductReplicator()
            replicator.SetSourceItem(source)
            Dim sizes As New List(Of String)
            AddHandler replicator.OnNextProductCheck, Sub(sender, code) sizes.Add(code.GetPart("02").GetOption("01").CurrentSignature.SignaturKey & "x" & code.GetPart("02").GetOption("02").CurrentSignature.SignaturKey)

            Dim result = replicator.Replicate(New ReplicatorTarget With {.DialogResult = DialogResult.OK, .SourceItem = source, .VolumeFlows = {3600.0, 150000.0}, .SelectionCriteriaName = 1, .SelectionCriteriaValue = 40})

            Assert.Equal(36, sizes.Count)
            Assert.Equal({"600x300", "600x600", "600x900", "600x1200", "600x1500", "600x1800", "900x300"}, sizes.Take(7))
            Assert.Equal("2400x1800", sizes.Last())
            Assert.Null(result.Single(Function(r) r.Item1 = 150000.0).Item2)
        End Sub

        ''' <summary>The error its validation shows beside the row's field.</summary>
        Private Shared Function ErrorOf(row As VolumeFlowInput) As String
            Dim provider = DirectCast(GetType(VolumeFlowInput).GetField("dxvpTargetPropertyValidation", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(row), DevExpress.XtraEditors.DXErrorProvider.DXValidationProvider)
            Dim field = row.Controls.Find("tePargetPropertyValue", True).Single()
            Return If(provider.GetInvalidControls().Contains(field), provider.GetValidationRule(field).ErrorText, "")
        End Function

        Private Shared Function AddCircularSilencer(projects As IProjectService) As ProductItem
            Dim product = ServiceLocator.Current.GetInstance(Of IProductFactory)().GetProduct(16011)
            Return projects.CreateProductItem(projects.GetProjectItem().Id, Nothing, 1, New GenericProductData(product))
        End Function

        ''' <summary>Types the limit and the air volumes into the dialog's rows, clears the other rows and presses OK.</summary>
        Private Shared Sub Fill(dialog As ReplicatorInitDialog, limit As String, ParamArray volumeFlows As Double())
            DirectCast(dialog.Controls.Find("txtValue", True).Single(), TextEdit).Text = limit
            Dim rows = dialog.Controls.Find("flpVolumeFlowValues", True).Single().Controls.OfType(Of VolumeFlowInput)().ToList()
            For i = 0 To rows.Count - 1
                rows(i).Value = If(i < volumeFlows.Length, volumeFlows(i), CType(Nothing, Double?))
            Next
            ' The last air volume typed keeps the focus, as OK takes none.
            dialog.ActiveControl = rows(volumeFlows.Length - 1).Controls.Find("tePargetPropertyValue", True).Single()
            DirectCast(dialog.Controls.Find("btnOk", True).Single(), SimpleButton).PerformClick()
        End Sub

        ''' <summary>Runs the action on the replicator's dialog once it is shown.</summary>
        Private Shared Function OnDialog(action As Action(Of ReplicatorInitDialog)) As Timer
            Dim opener As New Timer With {.Interval = 100}
            AddHandler opener.Tick, Sub()
                                        Dim dialog = System.Windows.Forms.Application.OpenForms.OfType(Of ReplicatorInitDialog)().FirstOrDefault()
                                        If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                        opener.Stop()
                                        action(dialog)
                                    End Sub
            opener.Start()
            Return opener
        End Function

        ''' <summary>Closes each message box as the user does, and keeps its text.</summary>
        Private Shared Function Answering(messages As List(Of String)) As Timer
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box In System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            messages.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
                                            box.DialogResult = DialogResult.OK
                                        Next
                                    End Sub
            closer.Start()
            Return closer
        End Function

    End Class

End Namespace
