Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Boostrapper.Bootstrap
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports Xunit

Namespace MainWindow

    ''' <summary>
    ''' A position's quantity typed in the main window, keys sent to the focused control as the
    ''' keyboard sends them.
    ''' </summary>
    <Collection("ServiceLocator")>
    Public Class ProjectEditingTests
        Implements IDisposable

        Private ReadOnly _settingsHome As String = Path.Combine(Path.GetTempPath(), "CYSADEX.VB.Tests.MainWindow." & Guid.NewGuid().ToString("N"))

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
        ''' The project tree: F2 on a position opens the editor of its name, a click in its quantity
        ''' opens that of the quantity, and what is typed there (Enter) is kept in the project.
        ''' </summary>
        <Fact>
        Public Sub ProjectTree_EditsThePositionsNameAndQuantityInPlace()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
                Dim item = projectService.CreateProductItem(projectService.GetProjectItem().Id, "Entrance", 1, New GenericProductData(factory.GetProduct(5)))
                form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single().AppendSingleNode(Nothing, item, False)
                Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                tree.ExpandAll()
                Dim view = tree.Controls.OfType(Of TreeView)().Single()
                Dim line = Function() Lines(view.Nodes).Single(Function(n) item.Id.Equals(DirectCast(n.Tag, DevExpress.XtraTreeList.Nodes.TreeListNode).Tag))
                view.Focus()
                ClickOn(view, line().Bounds.Left + 3, line().Bounds.Top + 3)

                Type(tree, Keys.F2)
                Type(tree, Keys.H, "H"c)
                Type(tree, Keys.A, "a"c)
                Type(tree, Keys.Enter)
                Threading.Thread.Sleep(SystemInformation.DoubleClickTime + 100)
                ClickOn(view, line().Bounds.Right - 2, line().Bounds.Top + 3)
                Type(tree, Keys.D4, "4"c)
                Type(tree, Keys.Enter)

                Assert.Equal("Ha", projectService.GetItemById(item.Id).Title)
                Assert.Equal(4, projectService.GetDataById(Of IProductData)(item.Id).Quantity)
                Assert.StartsWith("Ha   4", line().Text)
            End Using
        End Sub

        ''' <summary>
        ''' A quantity emptied and closed with Enter: the error report opens on the empty number, as
        ''' the code is written, and the Enter's character that reaches the closed editor while the
        ''' report is open leaves the window going on.
        ''' </summary>
        <Fact>
        Public Sub ProjectTree_AnEmptiedQuantityLeavesTheWindowGoingOn()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
                Dim item = projectService.CreateProductItem(projectService.GetProjectItem().Id, "Entrance", 1, New GenericProductData(factory.GetProduct(5)))
                form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single().AppendSingleNode(Nothing, item, False)
                Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                tree.ExpandAll()
                Dim view = tree.Controls.OfType(Of TreeView)().Single()
                Dim line = Lines(view.Nodes).Single(Function(n) item.Id.Equals(DirectCast(n.Tag, DevExpress.XtraTreeList.Nodes.TreeListNode).Tag))
                view.Focus()
                ClickOn(view, line.Bounds.Left + 3, line.Bounds.Top + 3)
                Threading.Thread.Sleep(SystemInformation.DoubleClickTime + 100)
                ClickOn(view, line.Bounds.Right - 2, line.Bounds.Top + 3)
                Dim box = DirectCast(tree.ActiveEditor, DevExpress.XtraEditors.TextEdit).MaskBox
                Type(tree, Keys.Back, ChrW(8))

                Assert.Throws(Of InvalidCastException)(Sub() Type(tree, Keys.Enter))
                Dim character = Message.Create(box.Handle, &H102, New IntPtr(13), IntPtr.Zero)
                If Not box.PreProcessMessage(character) Then box.WindowTarget.OnMessage(character)

                Assert.Equal(1, projectService.GetDataById(Of IProductData)(item.Id).Quantity)
            End Using
        End Sub

        ''' <summary>
        ''' F2 right after a click on a position's name opens the editor of its name, also where that
        ''' click came after one that closed the editor open in the tree (that of the quantity).
        ''' </summary>
        <Fact>
        Public Sub ProjectTree_F2RightAfterAClickOnAPositionOpensTheEditorOfItsName()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
                Dim item = projectService.CreateProductItem(projectService.GetProjectItem().Id, "Entrance", 1, New GenericProductData(factory.GetProduct(5)))
                form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single().AppendSingleNode(Nothing, item, False)
                Dim tree = form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single()
                tree.ExpandAll()
                Dim view = tree.Controls.OfType(Of TreeView)().Single()
                Dim line = Function() Lines(view.Nodes).Single(Function(n) item.Id.Equals(DirectCast(n.Tag, DevExpress.XtraTreeList.Nodes.TreeListNode).Tag))
                view.Focus()
                ClickOn(view, line().Bounds.Left + 3, line().Bounds.Top + 3)
                Threading.Thread.Sleep(SystemInformation.DoubleClickTime + 100)
                ClickOn(view, line().Bounds.Right - 2, line().Bounds.Top + 3)
                ClickOn(view, view.Nodes(0).Bounds.Left + 3, view.Nodes(0).Bounds.Top + 3)
                System.Windows.Forms.Application.DoEvents()
                ClickOn(view, line().Bounds.Left + 3, line().Bounds.Top + 3)

                Type(form, Keys.F2)
                Type(form, Keys.H, "H"c)
                Type(form, Keys.A, "a"c)
                Type(form, Keys.Enter)

                Assert.Equal("Ha", projectService.GetItemById(item.Id).Title)
            End Using
        End Sub

        ''' <summary>
        ''' A wizard chosen while the name of the position just added is open in its editor: the
        ''' project keeps its name, the position its own.
        ''' </summary>
        <Fact>
        Public Sub ProjectTree_AWizardChosenWhileAPositionsNameIsEditedLeavesTheProjectsName()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().ActivateNode("CS")
                DirectCast(form.Controls.Find("productPanel", True).Single().Controls.Find("AddNewPositionButton", True).Single(), Button).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim position = projects.GetProjectItem().Items.Single()
                Dim title = position.Title
                Assert.NotNull(form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Core.Forms.ExplorerTree)().Single().ActiveEditor)

                Dim wizards = DirectCast(GetType(MainForm).GetProperty("mnuWizard", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarSubItem)
                wizards.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink)().Single(Function(l) l.Item.Caption = "Air Diffusers Room Wizard").Item.PerformClick()

                Assert.Equal("Project 1", projects.GetProjectItem().Title)
                Assert.Equal(title, position.Title)
            End Using
        End Sub

        Private Shared Iterator Function Lines(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
            For Each node As TreeNode In nodes
                Yield node
                For Each child In Lines(node.Nodes)
                    Yield child
                Next
            Next
        End Function

        ''' <summary>
        ''' The project's grid view: a position's quantity cleared in its row is kept as 0.
        ''' </summary>
        <Fact>
        Public Sub ProjectGrid_AClearedQuantityIsKeptAsZero()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().ActivateNode("CS")
                DirectCast(form.Controls.Find("productPanel", True).Single().Controls.Find("AddNewPositionButton", True).Single(), Button).PerformClick()
                Dim item = projectService.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductItem)().Single()
                form.Controls.Find("tvwProject", True).OfType(Of CYSADEX.Application.Controls.ProjectTree.ProjectTree)().Single().SwitchView(CYSADEX.Core.Forms.SharedObjects.IProjectDisplay.ViewMode.GridView)
                Dim grid = form.Controls.Find("egProject", True).OfType(Of CYSADEX.Presentation.Common.ExplorerGrid)().Single()
                Dim row = DirectCast(grid.DataSource, IEnumerable).OfType(Of CYSADEX.Presentation.Common.ExplorerGrid.ExplorerGridItem)().Single(Function(r) r.Id = item.Id)

                row.Quantity = Nothing

                Assert.Equal(0, projectService.GetDataById(Of IProductData)(item.Id).Quantity)
            End Using
        End Sub

        ''' <summary>
        ''' View > BOM: the quantity typed into its cell is the one kept, and the list shows no
        ''' column for the item's collection or its neighbours.
        ''' </summary>
        <Fact>
        Public Sub PartsList_KeepsTheQuantityTypedAndShowsNoColumnsOfItemReferences()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
                Dim item = projectService.CreateProductItem(projectService.GetProjectItem().Id, "Entrance", 1, New GenericProductData(factory.GetProduct(5)))
                Dim columns As New List(Of String)
                Dim typed As String = Nothing
                WhenOpen("PartsListForm", Sub(list)
                                              Dim grid = list.Controls.Find("grdData", True).Single().Controls.OfType(Of DataGridView)().Single()
                                              columns.AddRange(grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
                                              grid.Focus()
                                              grid.CurrentCell = grid.Rows(0).Cells(columns.IndexOf("Quantity"))
                                              ' The user clicks into the cell's editor, then types.
                                              ClickOn(grid.EditingControl)
                                              Type(grid, Keys.D4, "4"c)
                                              typed = grid.EditingControl?.Text
                                              Type(grid, Keys.Enter)
                                              list.Close()
                                          End Sub)
                Click(form, "mnuViewPartList")

                Assert.Equal("4", typed)
                Assert.Equal(4, projectService.GetDataById(Of IProductData)(item.Id).Quantity)
                Assert.Contains("Quantity", columns)
                Assert.Empty(columns.Intersect({"Items", "Parent", "PreviousSibling", "NextSibling"}))
            End Using
        End Sub

        ''' <summary>
        ''' View > BOM of a position with an accessory below it, an item of another kind: each has
        ''' its row.
        ''' </summary>
        <Fact>
        Public Sub PartsList_ListsAPositionAndTheSubItemBelowIt()
            Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Using form As New MainForm()
                form.Show()
                Dim factory = ServiceLocator.Current.GetInstance(Of IProductFactory)()
                Dim item = projectService.CreateProductItem(projectService.GetProjectItem().Id, "Entrance", 1, New GenericProductData(factory.GetProduct(5)))
                projectService.CreateSubItem(item.Id, "Panel", 1, New GenericProductData(factory.GetProduct(5)))
                Dim names As New List(Of String)
                WhenOpen("PartsListForm", Sub(list)
                                              Dim grid = list.Controls.Find("grdData", True).Single().Controls.OfType(Of DataGridView)().Single()
                                              names.AddRange(grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).FormattedValue)))
                                              list.Close()
                                          End Sub)
                Click(form, "mnuViewPartList")

                Assert.Equal({"Entrance", "Panel"}, names)
            End Using
        End Sub

        ''' <summary>
        ''' View > BOM of a circular silencer CS opened from the product tree: its octave columns
        ''' carry the unit of their attenuation in dB.
        ''' </summary>
        <Fact>
        Public Sub PartsList_ListsASilencerWithItsAttenuationColumns()
            Using form As New MainForm()
                form.Show()
                form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single().ActivateNode("CS")
                Dim silencer = DirectCast(form.Controls.Find("productPanel", True).OfType(Of CYSADEX.Core.Forms.Controls.ContentPanels.ProductPanel)().Single().DataObject, IProductData)
                ServiceLocator.Current.GetInstance(Of IProjectService)().CreateProductItem(ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem().Id, "Supply duct", 1, silencer)
                Dim columns As New List(Of String)
                WhenOpen("PartsListForm", Sub(list)
                                              columns.AddRange(list.Controls.Find("grdData", True).Single().Controls.OfType(Of DataGridView)().Single().Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
                                              list.Close()
                                          End Sub)
                Click(form, "mnuViewPartList")

                Assert.Contains(columns, Function(c) c.StartsWith("De63") AndAlso c.Contains("[dB]"))
            End Using
        End Sub

        ''' <summary>
        ''' File > Options, closed: the settings pages it showed, which their controllers show again
        ''' the next time, stay usable.
        ''' </summary>
        <Fact>
        Public Sub FileOptions_LeavesItsPagesUsableForTheNextTime()
            Using form As New MainForm()
                form.Show()
                WhenOpen("SettingsDialog", Sub(dialog) dialog.Close())
                Click(form, "mnuFileSettings")

                Dim pages = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)().SettingsControllers.Select(Function(c) c.SettingsControl).Where(Function(c) c IsNot Nothing).ToList()
                Assert.NotEmpty(pages)
                Assert.DoesNotContain(pages, Function(page) page.IsDisposed)
            End Using
        End Sub

        ''' <summary>
        ''' A silencer MSA opened from the product tree while a position (a CS) is selected in the
        ''' project takes that position's place through the header's button that replaces the line.
        ''' </summary>
        <Fact>
        Public Sub AProductOpenedFromTheProductTree_ReplacesTheSelectedPosition()
            Using form As New MainForm()
                form.Show()
                Dim products = form.Controls.Find("tvwProduct", True).OfType(Of CYSADEX.Application.Controls.ProductTree.ProductTree)().Single()
                Dim panel = form.Controls.Find("productPanel", True).Single()
                products.ActivateNode("CS")
                DirectCast(panel.Controls.Find("AddNewPositionButton", True).Single(), Button).PerformClick()
                Dim projects = ServiceLocator.Current.GetInstance(Of IProjectService)()
                Dim position = projects.GetProjectItem().Items.OfType(Of CYSADEX.Core.Model.Projects.ProductItem)().Single()

                products.ActivateNode("MSA")
                DirectCast(panel.Controls.Find("ReplacePositionButton", True).Single(), Button).PerformClick()
                Assert.StartsWith("MSA", projects.GetDataById(Of IProductData)(position.Id).OrderCodePresentation)
            End Using
        End Sub

        ''' <summary>
        ''' A key pressed on the control that holds the focus, the control or the editor open in it:
        ''' its key-down message and the character it types, each through the control's key handling
        ''' first, as the message loop hands them on.
        ''' </summary>
        Private Shared Sub Type(control As Control, key As Keys, Optional character As Char = Nothing)
            Dim focused = control
            Do While focused.Controls.Cast(Of Control)().Any(Function(c) c.ContainsFocus)
                focused = focused.Controls.Cast(Of Control)().First(Function(c) c.ContainsFocus)
            Loop
            Dim messages As New List(Of Message) From {Message.Create(focused.Handle, &H100, New IntPtr(key), IntPtr.Zero)}
            If character <> Nothing Then messages.Add(Message.Create(focused.Handle, &H102, New IntPtr(AscW(character)), IntPtr.Zero))
            For Each message In messages
                If Not focused.PreProcessMessage(message) Then focused.WindowTarget.OnMessage(message)
            Next
        End Sub

        ''' <summary>A left click at the right end of the control (or at a point of it), as the mouse sends it.</summary>
        Private Shared Sub ClickOn(control As Control)
            ClickOn(control, control.Width - 2, control.Height \ 2)
        End Sub

        Private Shared Sub ClickOn(control As Control, x As Integer, y As Integer)
            Dim point As New IntPtr(y << 16 Or x)
            control.WindowTarget.OnMessage(Message.Create(control.Handle, &H201, New IntPtr(1), point))
            control.WindowTarget.OnMessage(Message.Create(control.Handle, &H202, IntPtr.Zero, point))
        End Sub

        ''' <summary>Runs the action on the form of that type as soon as it is open.</summary>
        Private Shared Sub WhenOpen(formType As String, action As Action(Of Form))
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       Dim form = System.Windows.Forms.Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = formType)
                                       If form Is Nothing Then Return
                                       timer.Stop()
                                       action(form)
                                   End Sub
            timer.Start()
        End Sub

        ''' <summary>Clicks a menu entry of the main window as the user does.</summary>
        Private Shared Sub Click(form As MainForm, item As String)
            Dim menuItem = DirectCast(GetType(MainForm).GetProperty(item, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), DevExpress.XtraBars.BarItem)
            menuItem.PerformClick()
        End Sub

    End Class

End Namespace
