' A debug-only form for inspecting live objects: either launcher fills a name-keyed dictionary,
' then InitObjects loads those names into the combo box, applies skin colours and selects the
' first entry, which shows that object. Collections appear in a data grid; other objects go into
' the property grid, and controls also get a tree of their hierarchy, including DevExpress grid
' views and layout items. Picking a tree node retargets the property grid, and right-clicking a
' control node opens a menu that acts on the control stored in the menu's Tag. If the shown object
' raises PropertyChanged, the grid is redrawn.
Imports CYSADEX.Core.Extensions

#If DEBUG Then

''' <summary>
''' Property Viewer which shows the properties and the hierarchy of the selected CYSADEX Modules.
''' </summary>
Public Partial Class PropertyViewer

#Region "Launchers"

    ''' <summary>
    ''' Shows a form to show a property grid and the logical hierarchy of all given controls
    ''' </summary>
    ''' <param name="availableObjects">A, seperated List of available Controls</param>
    <Global.System.Diagnostics.Conditional("DEBUG")> _
    Public Shared Sub ShowObjects(ParamArray availableObjects As Object())
        Using frm = New PropertyViewer
            frm.AvailableObjects.Clear()
            For Each o In availableObjects
                ' Display names come from ToString, so two objects with the same text make the
                ' second Add throw, and a Nothing element fails here.
                Dim objname = o.ToString
                frm.AvailableObjects.Add(objname, o)
            Next
            ' Must run before ShowDialog: setting SelectedIndex inside InitObjects raises
            ' SelectedIndexChanged, which fills the view before the form appears.
            frm.InitObjects()
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Shows a form to show a property grid and the logical hierarchy of all given controls
    ''' </summary>
    ''' <param name="availableObjects">The available objects, keyed by their display name</param>
    <Global.System.Diagnostics.Conditional("DEBUG")> _
    Public Shared Sub ShowObjects(availableObjects As Dictionary(Of String, Object))
        Using frm = New PropertyViewer
            frm.AvailableObjects.Clear()
            For Each o In availableObjects
                frm.AvailableObjects.Add(o.Key, o.Value)
            Next
            frm.InitObjects()
            frm.ShowDialog()
        End Using
    End Sub


#End Region

#Region "Ctor"


    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Being WithEvents, each assignment unhooks the previous object and hooks the new one;
    ''' assigning Nothing simply detaches.
    ''' </summary>
    Private WithEvents wsNotification As System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Keys double as combo box items, so SelectedIndexChanged can look the object up by the
    ''' selected text.
    ''' </summary>
    Private Property AvailableObjects As New Dictionary(Of String, Object)

#End Region

#Region "Private Methods"

    Private Sub InitObjects()
        cboObjectSelector.Items.Clear()
        cboObjectSelector.Items.AddRange(_AvailableObjects.Keys.ToArray)
        cboObjectSelector.BackColor = CysadexSkinManager.ControlColor
        cboObjectSelector.ForeColor = CysadexSkinManager.ControlTextColor

        tvwHierarchy.BackColor = CysadexSkinManager.ControlColor
        tvwHierarchy.ForeColor = CysadexSkinManager.ControlTextColor

        pgProperties.HelpBackColor = CysadexSkinManager.ControlColor
        pgProperties.HelpForeColor = CysadexSkinManager.ControlTextColor
        pgProperties.LineColor = CysadexSkinManager.ControlColor
        pgProperties.CategoryForeColor = CysadexSkinManager.ControlTextColor
        pgProperties.ViewBackColor = CysadexSkinManager.WindowColor
        pgProperties.ViewForeColor = CysadexSkinManager.WindowTextColor
        ' With no objects nothing is selected, and the form opens empty.
        If _AvailableObjects.Count > 0 Then cboObjectSelector.SelectedIndex = 0
    End Sub

    Private Sub cboObjectSelector_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboObjectSelector.SelectedIndexChanged
        ' Works only because the combo items are exactly the dictionary keys.
        Dim obj = _AvailableObjects(cboObjectSelector.SelectedItem.ToString)

        If TypeOf obj Is Collections.ICollection Then
            grdCollection.BringToFront()
            ' DataGridView binds to IList, so a collection that is not a list (for example a
            ' Queue) is copied into a List(Of Object). Later changes to the source are then not
            ' shown.
            grdCollection.DataSource = If(TypeOf obj Is Collections.IList, obj, DirectCast(obj, Collections.ICollection).Cast(Of Object).ToList())
            For Each col As DataGridViewColumn In grdCollection.Columns
                col.SortMode = DataGridViewColumnSortMode.Automatic
            Next
        Else
            spcLayout.BringToFront()
            pgProperties.SelectedObject = obj
            ' TryCast yields Nothing for objects that do not notify, so no refresh handler stays
            ' attached for them.
            wsNotification = TryCast(obj, System.ComponentModel.INotifyPropertyChanged)
            ' Only controls have a hierarchy; for anything else the tree panel is collapsed and
            ' the property grid fills the space.
            If TypeOf obj Is Control Then
                spcLayout.Panel1Collapsed = False
                tvwHierarchy.Nodes.Clear()
                tvwHierarchy.BringToFront()
                BuildHierarchy(tvwHierarchy.Nodes, DirectCast(obj, Control))
            Else
                spcLayout.Panel1Collapsed = True
            End If
        End If
    End Sub

    Private Sub BuildHierarchy(n As TreeNodeCollection, ctl As Control)
        If ctl IsNot Nothing Then
            ' Node text reads like "Button: btnOk"; Tag keeps the object so AfterSelect can show
            ' it in the property grid.
            Dim tn = n.Add($"{ctl.GetType.Name}: {ctl.Name}")
            tn.Tag = ctl
            Dim key As String = ctl.GetType.Name
            ' Icons are cached per type name, so the first control of a type decides its icon. The
            ' last ToolboxBitmapAttribute found replaces the default image.
            If Not imlControls.Images.ContainsKey(key) Then
                Dim bmp As Image = My.Resources.Control_Box
                Dim attrs = ctl.GetType.GetAllAttributes(Of System.Drawing.ToolboxBitmapAttribute)()
                For Each attr In attrs
                    bmp = attr.GetImage(ctl.GetType)
                Next
                imlControls.Images.Add(key, bmp)
            End If
            tn.ImageKey = key
            tn.SelectedImageKey = key

            ' Grid views are not child controls, so they are added as leaf nodes. A LayoutControl
            ' is walked through its Root item tree instead of its Controls collection.
            If TypeOf ctl Is DevExpress.XtraGrid.GridControl Then
                With DirectCast(ctl, DevExpress.XtraGrid.GridControl)
                    For Each itm In .Views
                        Dim view As DevExpress.XtraGrid.Views.Base.BaseView = DirectCast(itm, DevExpress.XtraGrid.Views.Base.BaseView)
                        tn.Nodes.Add($"{view.GetType.Name}: {view.Name}").Tag = view
                    Next
                End With
            ElseIf TypeOf ctl Is DevExpress.XtraLayout.LayoutControl Then
                With DirectCast(ctl, DevExpress.XtraLayout.LayoutControl)
                    BuildHierarchy(tn.Nodes, .Root)
                End With
            Else
                For Each c In ctl.Controls.OfType(Of Control)
                    BuildHierarchy(tn.Nodes, c)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A group recurses into its items, a tabbed group into its pages, and a control item back into
    ''' the control overload, which ignores a Nothing control. Other items stay leaves.
    ''' </summary>
    Private Sub BuildHierarchy(n As TreeNodeCollection, itm As DevExpress.XtraLayout.BaseLayoutItem)
        Dim tn = n.Add($"{itm.GetType.Name}: {itm.CustomizationFormText}")
        tn.Tag = itm
        If TypeOf itm Is DevExpress.XtraLayout.LayoutGroup Then
            With DirectCast(itm, DevExpress.XtraLayout.LayoutGroup)
                For Each i In .Items.OfType(Of DevExpress.XtraLayout.BaseLayoutItem)
                    BuildHierarchy(tn.Nodes, i)
                Next
            End With
        ElseIf TypeOf itm Is DevExpress.XtraLayout.TabbedGroup Then
            With DirectCast(itm, DevExpress.XtraLayout.TabbedGroup)
                For Each i In .TabPages.OfType(Of DevExpress.XtraLayout.LayoutGroup)
                    BuildHierarchy(tn.Nodes, i)
                Next
            End With
        ElseIf TypeOf itm Is DevExpress.XtraLayout.LayoutControlItem Then
            With DirectCast(itm, DevExpress.XtraLayout.LayoutControlItem)
                BuildHierarchy(tn.Nodes, .Control)
            End With
        End If

    End Sub

    Private Sub wsNotification_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles wsNotification.PropertyChanged
        ' Any property change redraws the whole grid; the property name is not checked.
        pgProperties.Refresh()
    End Sub

#End Region

#Region "Control Layout Inspection"

    Private Sub tvwHierarchy_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwHierarchy.AfterSelect
        Try
            ' Tag may hold a control, a grid view or a layout item; any exception raised while
            ' assigning it is swallowed.
            pgProperties.SelectedObject = e.Node.Tag
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tvwHierarchy_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvwHierarchy.NodeMouseClick
        If e.Node IsNot Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Views and layout items yield Nothing here, so ShowContext does nothing for them.
                Dim ctl = TryCast(e.Node.Tag, Control)
                ShowContext(ctl)
            End If
        End If
    End Sub

    Private Sub grdCollection_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdCollection.DataError
        ' The red row marks the failing record, and ThrowException = False suppresses the grid's
        ' default error dialog.
        grdCollection.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Red
        e.ThrowException = False
    End Sub

    Private Sub ShowContext(ctl As Control)
        If ctl IsNot Nothing Then
            ' The menu handlers below read their target from this Tag.
            ctxControls.Tag = ctl
            ctxControls.Show(MousePosition)
            ' The handler is detached while Checked is synced, so showing the menu does not toggle
            ' the control's visibility.
            RemoveHandler mnuVisible.CheckedChanged, AddressOf mnuVisible_CheckedChanged
            mnuVisible.Checked = ctl.Visible
            AddHandler mnuVisible.CheckedChanged, AddressOf mnuVisible_CheckedChanged
        End If
    End Sub

    Private Sub mnuBringToFront_Click(sender As Object, e As EventArgs) Handles mnuBringToFront.Click
        Dim ctl = TryCast(ctxControls.Tag, Control)
        If ctl IsNot Nothing Then ctl.BringToFront()
    End Sub

    Private Sub mnuSendToBack_Click(sender As Object, e As EventArgs) Handles mnuSendToBack.Click
        Dim ctl = TryCast(ctxControls.Tag, Control)
        If ctl IsNot Nothing Then ctl.SendToBack()
    End Sub

    Private Sub mnuVisible_CheckedChanged(sender As Object, e As EventArgs) Handles mnuVisible.CheckedChanged
        Dim ctl = TryCast(ctxControls.Tag, Control)
        ' Runs only on user toggles, because ShowContext detaches this handler while it syncs the
        ' check mark.
        If ctl IsNot Nothing Then ctl.Visible = mnuVisible.Checked
    End Sub

    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click
        Dim ctl = TryCast(ctxControls.Tag, Control)
        If ctl IsNot Nothing Then ctl.Refresh()
    End Sub

#End Region

End Class
#End If
