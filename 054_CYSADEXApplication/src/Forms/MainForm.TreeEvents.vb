' Reacts to user actions in the docking panels, the product gallery, the product tree and the
' project tree of the main form. It decides which editor fills the content area and which menu
' items are enabled or shown. Tree selections can first be vetoed through CanSwitchContent in the
' Selecting handlers. The Selected handlers then load data through the service locator
' (IProjectService, IDataService) and pass it to ShowProductItem, ShowContainerItem,
' ShowStartupItem or ShowGalleryItem. The project-tree handler also records the current view in
' _ViewMode and rewrites dependent tree items, detaching itself from ItemSelected meanwhile so
' that any ItemSelected raised by those replacements does not run it again.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Application.Controls.ProjectTree
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Wizards

Namespace Forms

#Region "Partial class body"
Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Changing views"

    ''' <summary>
    ''' Closing a dock panel only releases its toggle button in the View menu, so the button matches
    ''' the panel state again.
    ''' </summary>
    Private Sub dckFavorites_ClosedPanel(sender As Object, e As DockPanelEventArgs) Handles DockingPanelFavorites.ClosedPanel
        mnuViewFavorites.Down = False
    End Sub

    Private Sub dckProduct_ClosedPanel(sender As Object, e As DockPanelEventArgs) Handles DockPanelProducts.ClosedPanel
        mnuViewProduct.Down = False
    End Sub

    ''' <summary>
    ''' Closing the project panel also disables the whole Project menu, not just its View toggle.
    ''' </summary>
    Private Sub dckProject_ClosedPanel(sender As Object, e As DockPanelEventArgs) Handles DockPanelProject.ClosedPanel
        mnuViewProject.Down = False
        mnuProject.Enabled = False
    End Sub

    ''' <summary>
    ''' The properties panel is tied to the debug menu toggle rather than a View menu item.
    ''' </summary>
    Private Sub dckProperties_ClosedPanel(sender As Object, e As DockPanelEventArgs) Handles DockPanelProperties.ClosedPanel
        mnuDebugProperties.Down = False
    End Sub

#End Region

    ''' <summary>
    ''' A gallery pick is not displayed here; it is handed to the product tree by series, and the
    ''' tree activates the matching node.
    ''' </summary>
    Private Sub pnlGallery_ItemSelected(sender As Object, e As CYSADEX.Core.Forms.ProductGalleryPanel.ItemSelectedEventArgs) Handles pnlGallery.ItemSelected
        tvwProduct.ActivateNode(e.Serie)
    End Sub

    ''' <summary>
    ''' Setting Cancel vetoes the product tree selection whenever CanSwitchContent says the current
    ''' content may not be left; the project tree uses the same rule.
    ''' </summary>
    Private Sub tvwProduct_NodeSelecting(senders As Object, e As CYSADEX.Application.Controls.ProductTree.ProductTree.NodeSelectingEventArgs) Handles tvwProduct.NodeSelecting
        e.Cancel = Not CanSwitchContent()
    End Sub

    ''' <summary>
    ''' Takes a message instead of sender and arguments and has no Handles clause. It forwards the
    ''' new title to the first control in PanelContainer, and only if that control implements
    ''' IContentEditor.
    ''' </summary>
    Private Sub tvwProject_CurrentTitleChanged(message As CYSADEX.Core.ProjectTitleChangedMessage)
        Dim editor = TryCast(PanelContainer.Controls(0), IContentEditor)
        If (editor IsNot Nothing) Then editor.SetTitle(message.Title)
    End Sub

    Private Sub tvwProject_ItemSelecting(sender As Object, e As CYSADEX.Application.Controls.ProjectTree.ItemCancelEventArgs) Handles tvwProject.ItemSelecting
        e.Cancel = Not CanSwitchContent()
    End Sub

    ''' <summary>
    ''' Chooses the content and menu state for the selected project item by its TypeCode: products
    ''' open the product editor, containers open their wizard page, and the project node shows the
    ''' startup view after synchronizing its children.
    ''' </summary>
    Private Sub tvwProject_ItemSelected(ByVal sender As Object, ByVal e As CYSADEX.Application.Controls.ProjectTree.ItemEventArgs) Handles tvwProject.ItemSelected
        Dim item As AbstractItem = e.Item
        ' With no selection, project balance printing and both project settings items are hidden,
        ' and no id change is published.
        If item Is Nothing Then
            Me.mnuFilePrintProjectBalance.Enabled = False
            Me.mnuFilePrintProjectBalance.Visibility = BarItemVisibility.Never
            Me.InitLabControlItems()
            Return
        End If
        ' The new data id is published to other subscribers before any content is switched.
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService).Publish(New DataIdChangedMessage(item.Id))
        With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
            'Enable print button
            Me.mnuFilePrintProjectBalance.Enabled = .ContainsLabControl()
            ' Visibility follows Enabled, so the print item appears only when ContainsLabControl
            ' is true; the product branch below hides it again regardless.
            Me.mnuFilePrintProjectBalance.Visibility = If(Me.mnuFilePrintProjectBalance.Enabled, BarItemVisibility.Always, BarItemVisibility.Never)

            Select Case e.Item.TypeCode
                Case AbstractItem.ItemType.ProductItem, AbstractItem.ItemType.ProductSubItem
                    Cursor.Current = Cursors.WaitCursor
                    ' The product data is loaded and its dependents are checked before the tree
                    ' refresh, so the refresh runs after whatever CheckDependentItem changes.
                    Dim productData = .GetDataById(Of IProductData)(item.Id)
                    CheckDependentItem(productData, item)
                    tvwProject.Refresh()
                    ' Single selection is enabled only for a generic-adapter plug-in, matched
                    ' case-insensitively (for example "Generic_Adapter"), whose ErpCategory is
                    ' exactly "Silencers". A blank plug-in name or any other category disables it.
                    If String.IsNullOrWhiteSpace(productData.PlugInName) = False AndAlso productData.PlugInName.ToUpperInvariant() = "GENERIC_ADAPTER" Then
                        If (productData.ErpCategory = "Silencers") Then
                            mnuViewSingleSelection.Enabled = True
                        Else
                            mnuViewSingleSelection.Enabled = False
                        End If
                    Else
                        mnuViewSingleSelection.Enabled = False
                    End If
                    ShowProductItem(productData)
                    Cursor.Current = Cursors.Default

                    Me.mnuFilePrintProjectBalance.Enabled = False
                    Me.mnuFilePrintProjectBalance.Visibility = BarItemVisibility.Never

                    Me.mnuProjectSettingsDefaultSettings.Enabled = False
                    Me.mnuProjectSettingsOverview.Enabled = False
                    Me.mnuProjectSettingsDefaultSettings.Visibility = BarItemVisibility.Never
                    Me.mnuProjectSettingsOverview.Visibility = BarItemVisibility.Never

                    ' The view mode is set before the sub-items are rewritten, so it is already
                    ' Product while the replacements run.
                    Me._ViewMode = MainFormViewMode.Product
                    ' Version 2.17.1.1 - 11.06.2013
                    '----------------------------------------
                    ' Update all associated laborator items, if this product item has changed
                    ' "Update the Laborator if product parameters are changed"
                    RemoveHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected
                    ' Only direct children of type ProductSubItem are reloaded by id and replaced
                    ' in the tree. The handler stays detached until the loop ends.
                    For Each labProject As AbstractItem In item.Items.Where(Function(itm) itm.TypeCode = AbstractItem.ItemType.ProductSubItem)
                        Dim labItem = .GetItemById(labProject.Id)
                        Dim data = .GetDataById(Of IProductData)(labItem.Id)
                        tvwProject.ReplaceItem(data)
                    Next
                    AddHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected

                    ' End.

                Case AbstractItem.ItemType.ContainerItem
                    Dim wizardItem = .GetItemById(item.Id)
                    Dim containerData = .GetDataById(Of IWizardData)(wizardItem.Id)
                    ' The wizard is resolved from the service locator by the name stored in the
                    ' container's data.
                    Dim wizard = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.UI.IWizard)(containerData.WizardName)
#If PRODUCTGROUP_LABCONTROL_WIZARDS Then
                    ' Only when lab-control wizards are compiled in, and only for lab-control data
                    ' not yet synchronized: the data is synchronized against its item behind a
                    ' busy indicator and the tree node is replaced. The data is then reloaded by
                    ' id, so the wizard page receives the updated instance.
                    If TypeOf containerData Is LabControlWizardData AndAlso DirectCast(containerData, LabControlWizardData).IsSynchronizedWithProject = False Then
                        Dim text = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).TranslateFormat("Synchronizing room {0}", True, wizard.Title)
                        Using New Pastime(text, True)
                            DirectCast(containerData, IData).SynchronizeWithProject(wizardItem)
                            tvwProject.ReplaceWizardItem(containerData)
                        End Using
                        containerData = .GetDataById(Of IWizardData)(item.Id)
                    End If
#End If

                    ' The busy message is translated with the wizard title inserted into the {0}
                    ' placeholder.
                    Dim message = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).TranslateFormat("Starting {0} ...", True, wizard.Title)
                    mnuViewSingleSelection.Enabled = False
                    tvwProject.Refresh()
                    Using New Pastime(message, True)
                        Me.ShowContainerItem(containerData, wizard.GetWizardPage(containerData))
                    End Using
                    Me._ViewMode = MainFormViewMode.Wizard
                    ' The project settings items are enabled and shown only for a lab-control
                    ' container; every other container disables and hides them.
                    If Me.IsLabControl(e.Item) Then
                        Me.mnuProjectSettingsDefaultSettings.Enabled = True
                        Me.mnuProjectSettingsOverview.Enabled = True
                        Me.mnuProjectSettingsDefaultSettings.Visibility = BarItemVisibility.Always
                        Me.mnuProjectSettingsOverview.Visibility = BarItemVisibility.Always
                    Else
                        Me.mnuProjectSettingsDefaultSettings.Enabled = False
                        Me.mnuProjectSettingsOverview.Enabled = False
                        Me.mnuProjectSettingsDefaultSettings.Visibility = BarItemVisibility.Never
                        Me.mnuProjectSettingsOverview.Visibility = BarItemVisibility.Never
                    End If

                Case AbstractItem.ItemType.ProjectItem
                    ' For the project node, lab controls are searched in its children and,
                    ' recursively, inside group items.
                    If Me.IsLabControl(e.Item.Items) Then
                        Me.ShowStartupItem()

                        ' At project level the settings items are enabled but kept hidden.
                        Me.mnuProjectSettingsDefaultSettings.Enabled = True
                        Me.mnuProjectSettingsOverview.Enabled = True
                        Me.mnuProjectSettingsDefaultSettings.Visibility = BarItemVisibility.Never
                        Me.mnuProjectSettingsOverview.Visibility = BarItemVisibility.Never

                        Me._ViewMode = MainFormViewMode.GlobalSettings

                        ' Version 2.17.1.1 - 12.06.2013
                        '----------------------------------------
                        ' Update all containerData associated with a laborator after opening the project
                        ' "Open Upgrade.ztproj in 2.17: Redants actuator does not have free connextion"

                        ' Synchronize WizardData
                        Me._ViewMode = MainFormViewMode.Startup
                        ' Every direct container child is synchronized with its item and replaced
                        ' in the tree, except lab-control data when those wizards are compiled in.
                        ' The handler is detached for the whole loop.
                        RemoveHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected
                        For Each wizardProject As AbstractItem In item.Items.Where(Function(itm) itm.TypeCode = AbstractItem.ItemType.ContainerItem)
                            Dim wizardItem = .GetItemById(wizardProject.Id)
                            Dim wizardData = .GetDataById(Of IWizardData)(wizardItem.Id)
#If PRODUCTGROUP_LABCONTROL_WIZARDS Then
                            If TypeOf wizardData Is LabControlWizardData Then
                                Continue For
                            End If
#End If
                            wizardData.SynchronizeWithProject(wizardItem)
                            tvwProject.ReplaceWizardItem(wizardData)
                        Next
                        AddHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected

                        ' End.
                        '----------------------------------------

                    Else
                        'no labControl
                        Me.mnuFilePrintProjectBalance.Enabled = True

                        Me.InitLabControlItems()


                        ' Version 2.17.1.1 - 11.06.2013
                        '----------------------------------------
                        ' Update all containerData and laborator items, if this project was opened
                        ' "Open Upgrade.ztproj in 2.17: Redants actuator does not have free connexion"
                        Me.ShowStartupItem()
                        Me._ViewMode = MainFormViewMode.Startup
                    End If

                    ' Version 2.17.1.1 - 11.06.2013
                    '----------------------------------------
                    ' Synchronize productData (MSR)
                    Dim prodSubItems As New List(Of AbstractItem)
                    ' Collects direct ProductItem children whose order code is set and does not
                    ' contain "X-CUBE". For example, an item with no order code, or with an order
                    ' code such as "A-X-CUBE-2", is skipped.
                    For Each projItem As AbstractItem In item.Items.Where(Function(itm) itm.TypeCode = AbstractItem.ItemType.ProductItem AndAlso Not VBLang.IsNothing(CType(itm, ProductItem).OrderCode) AndAlso Not CType(itm, ProductItem).OrderCode.Contains("X-CUBE"))
                        prodSubItems.Add(projItem)
                    Next
                    ' The previous DoNotCloneData value is saved, the flag is forced to True while
                    ' the products are checked, and the Finally block restores it even if
                    ' CheckDependentItem throws.
                    Dim doNot = .DoNotCloneData
                    Try
                        .DoNotCloneData = True
                        For Each subItem In prodSubItems
                            Dim productData = .GetDataById(Of IProductData)(subItem.Id)
                            CheckDependentItem(productData, subItem)
                        Next
                    Finally
                        .DoNotCloneData = doNot
                    End Try

                    'Now Show the Startupitem
                    Me.ShowStartupItem()

                    ' End.
                    '----------------------------------------
                Case Else
                    ' Any other item type, such as a group, falls back to the startup view.
                    Me._ViewMode = MainFormViewMode.Startup
                    Me.ShowStartupItem()
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Disables and hides both project settings items; it is used when nothing is selected and for
    ''' projects without a lab control.
    ''' </summary>
    Private Sub InitLabControlItems()
        Me.mnuProjectSettingsDefaultSettings.Enabled = False
        Me.mnuProjectSettingsOverview.Enabled = False
        Me.mnuProjectSettingsDefaultSettings.Visibility = BarItemVisibility.Never
        Me.mnuProjectSettingsOverview.Visibility = BarItemVisibility.Never
    End Sub

    ''' <summary>
    ''' Adding or removing an item can change whether the project holds a lab control, so the print
    ''' item is recomputed the same way as on selection.
    ''' </summary>
    Private Sub tvwProject_ItemAddOrRemoved(sender As Object, e As CYSADEX.Application.Controls.ProjectTree.ItemEventArgs) Handles tvwProject.ItemAddOrRemoved
        With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
            'Enable print button
            Me.mnuFilePrintProjectBalance.Enabled = .ContainsLabControl()
            Me.mnuFilePrintProjectBalance.Visibility = If(Me.mnuFilePrintProjectBalance.Enabled, BarItemVisibility.Always, BarItemVisibility.Never)
        End With
    End Sub

    ''' <summary>
    ''' True only for a container item whose wizard name is exactly "LabControl", compared
    ''' case-sensitively; the DirectCast requires every container item to be a WizardItem.
    ''' </summary>
    Private Function IsLabControl(item As AbstractItem) As Boolean
        ' If a new Laborator is added, the current DataType replace must be changed (desciption in the model)
        With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
            If item.TypeCode = AbstractItem.ItemType.ContainerItem AndAlso .WizardName(DirectCast(item, WizardItem)) = "LabControl" Then
                Return True
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' Depth-first search that descends into GroupItem children and returns at the first match. For
    ''' example, project → group → group → LabControl container yields True, and an empty collection
    ''' yields False.
    ''' </summary>
    Private Function IsLabControl(items As ProjectItems) As Boolean
        With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
            For Each itm As AbstractItem In items
                If itm.TypeCode = AbstractItem.ItemType.ContainerItem AndAlso .WizardName(DirectCast(itm, WizardItem)) = "LabControl" Then
                    Dim wizardItem As WizardItem = DirectCast(itm, WizardItem)
                    Dim wizardData = .GetDataById(Of IWizardData)(wizardItem.Id)
                    Return True
                ElseIf (itm.TypeCode = AbstractItem.ItemType.GroupItem) Then
                    Dim groupItem As ClassificationItem = DirectCast(itm, ClassificationItem)
                    If IsLabControl(groupItem.Items) Then Return True
                End If

            Next
        End With
        Return False
    End Function

    ''' <summary>
    ''' Walks every item id in the project and matches product items and product sub-items by
    ''' order-code prefix. The rule depends on the OrderCodePresentation of currentData: "XCC-CB-1"
    ''' matches codes starting "XCC-HM" or "XCC-HD", and "XCC-CB-2" matches "XCC-HCM". For example,
    ''' "XCC-HCM1" satisfies only the second rule. Any other presentation value returns False after
    ''' visiting all items.
    ''' </summary>
    Private Function ProjectContainsMSRModul(currentData As IProductData) As Boolean
        With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
            ' Projekt nach MSR-Modulen (XCC-HM1, XCC-HM2, XCC-HM3, XCC-HD1, XCC-HD2, XCC-HCM1, XCC-HCM2) durchsuchen
            ' Pflichtfeld "Modul 1" mit "Verschraubung" belegt: "XCC-CB-1"
            ' Pflichtfeld "Modul 2" mit "Verschraubung" belegt: "XCC-CB-2"
            Dim itemIds = .GetIds()
            For Each itemId In itemIds
                Dim currentItem = .GetItemById(itemId)
                Dim msb = currentData.OrderCodePresentation
                If currentItem.TypeCode = AbstractItem.ItemType.ProductItem Then
                    Select Case msb
                        Case "XCC-CB-1"
                            If DirectCast(currentItem, ProductItem).OrderCode.StartsWith("XCC-HM") OrElse DirectCast(currentItem, ProductItem).OrderCode.StartsWith("XCC-HD") Then Return True
                        Case "XCC-CB-2"
                            If DirectCast(currentItem, ProductItem).OrderCode.StartsWith("XCC-HCM") Then Return True
                    End Select
                ElseIf currentItem.TypeCode = AbstractItem.ItemType.ProductSubItem Then
                    Select Case msb
                        Case "XCC-CB-1"
                            If DirectCast(currentItem, ProductSubItem).OrderCode.StartsWith("XCC-HM") OrElse DirectCast(currentItem, ProductSubItem).OrderCode.StartsWith("XCC-HD") Then Return True
                        Case "XCC-CB-2"
                            If DirectCast(currentItem, ProductSubItem).OrderCode.StartsWith("XCC-HCM") Then Return True
                    End Select
                End If
            Next
        End With
        Return False
    End Function

    ''' <summary>
    ''' Shows the product editor for a product-tree node that carries a series, and the gallery
    ''' otherwise; any exception is shown in a dialog.
    ''' </summary>
    Private Sub tvwProduct_NodeSelected(ByVal sender As Object, ByVal e As CYSADEX.Application.Controls.ProductTree.ProductTree.NodeSelectedEventArgs) Handles tvwProduct.NodeSelected
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim nodeDescr As NodeDescriptionLegacy = e.SelectedNode
            If (nodeDescr Is Nothing) Then Exit Sub
            Me.pnlGallery.HideTooltips()
            Dim plugInName = nodeDescr.PlugInName
            ' Single selection is switched off for any node that is not a generic adapter; for a
            ' generic adapter its current state is left unchanged.
            If Not (String.IsNullOrWhiteSpace(nodeDescr.PlugInName) = False AndAlso nodeDescr.PlugInName.ToUpperInvariant() = "GENERIC_ADAPTER") Then
                mnuViewSingleSelection.Enabled = False
            End If

#If VDI Then
            ' In VDI builds, replacing is allowed only while a ProductItem is selected in the
            ' project tree.
            productPanel.AllowReplace = tvwProject.SelectedItem IsNot Nothing AndAlso tvwProject.SelectedItem.TypeCode = AbstractItem.ItemType.ProductItem
#End If

            ' A series is first resolved to its default order code for the node's plug-in, and the
            ' product data is then loaded by that order code.
            If String.IsNullOrEmpty(nodeDescr.Serie) = False Then
                With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IDataService)
                    Dim orderCode = .GetDefaultOrderCodeBySerie(nodeDescr.Serie, plugInName)
                    Dim series = .GetDataBySerie(Of IProductData)(orderCode, plugInName)

                    ShowProductItem(series)
                End With
            Else
                ShowGalleryItem(e.SelectedNode)
            End If
        Catch ex As Exception
            ExceptionDialog.Show(ex, True)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Both trees move keyboard focus to the content area when they navigate to the editor.
    ''' </summary>
    Private Sub tvwExplorer_NavigatingToEditor(sender As Object, e As EventArgs) Handles tvwProduct.NavigatingToEditor, tvwProject.NavigatingToEditor
        PanelContainer.Focus()
    End Sub

End Class
#End Region

End Namespace
