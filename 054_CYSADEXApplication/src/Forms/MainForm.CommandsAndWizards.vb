' Routes the commands raised by the product and wizard content panels into the project tree, the
' project service and the file manager, and connects the form to application messages and menus. A
' panel command reads the panel's data object and checks it. It then inserts or replaces the
' matching tree node while the tree's selection handlers are detached, and refreshes the panel
' header. Several commands finish by saving the project when auto-save is on. Wizards are resolved
' through the service locator and become menu items whose Tag holds the wizard name and whose Name
' holds the untranslated title. Clicking an item opens that wizard's page, and each menu popup
' retranslates the captions.
#Region " Imports "

Imports System.ComponentModel
Imports System.IO
Imports CommonServiceLocator
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Application.Controls
Imports CYSADEX.Application.Controls.ProductTree
Imports CYSADEX.Common.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.CrossPlatform.Transporters
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Presentation.Extensions
Imports CYSADEX.Productgroup.LabControl.Wizards

#End Region

Namespace Forms


Partial Public Class MainForm
    Inherits XtraForm

#Region "Fields"

#End Region

#Region "Properties"

#End Region

#Region "Private Event handlers"

#If VDI Then
    ''' <summary>
    ''' Compiled only when the VDI symbol is defined. It handles the product panel's commands in two
    ''' passes: a validation pass for Add, Save, Selection and Print, then a dispatch pass per
    ''' command.
    ''' </summary>
    Private Sub productPanel_CommandClick(sender As Object, e As CommandClickEventArgs) Handles productPanel.CommandClick
        Cursor.Current = Cursors.WaitCursor

        Dim translater = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' Cleared before any command runs, so the project service works with cloned data during
        ' this handler.
        projectService.DoNotCloneData = False

        Dim data = productPanel.DataObject

        ' The focused item's id is remembered so that Save and Selection can put the focus back on
        ' it after the tree has been rebuilt around the changed node.
        Dim node = tvwProject.FocusedNode
        Dim oldItemId As Guid
        If node IsNot Nothing AndAlso node.GetItem() IsNot Nothing Then
            oldItemId = CType(node.GetItem(), Item).Id
        End If
        ' When the panel's data already has an id, the node for that id is used rather than the
        ' focused one, so the command acts on the position the data belongs to.
        If data.Id <> Guid.Empty Then
            node = tvwProject.FindNodeById(data.Id)
        End If

        Dim selectedProductItem = TryCast(node.GetItem, ProductItem)

        ' NewPosition needs a ProductItem behind the node, because it reloads that item's data by
        ' id; without one the command is dropped.
        If selectedProductItem Is Nothing Then

            If e.Command = ContentPanelCommand.NewPosition Then
                Exit Sub
            End If
        End If

        Select Case e.Command
            Case ContentPanelCommand.Add, ContentPanelCommand.Save, ContentPanelCommand.Selection, ContentPanelCommand.Print
                If Not IsNothing(data) Then
                    ' Data that still needs calculation cannot be added, saved, selected or
                    ' printed; the handler stops after the error box.
                    If data.NeedsCalculation Then
                        XtraMessageBox.Show(translater.Translate("You need to calculate first before you can save!"), "Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If

                    ' For these two order codes, a project that contains the MSR module only gets
                    ' an information box. Execution continues into the command afterwards.
                    If (data.OrderCodePresentation = "XCC-CB-1" OrElse data.OrderCodePresentation = "XCC-CB-2") Then
                        If ProjectContainsMSRModul(data) Then
                            Select Case data.OrderCodePresentation
                                Case "XCC-CB-1"
                                    XtraMessageBox.Show(translater.Translate("MSR1 modul notification"), "Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Case "XCC-CB-2"
                                    XtraMessageBox.Show(translater.Translate("MSR2 modul notification"), "Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End Select
                            Cursor.Current = Cursors.Default
                        End If
                    End If
                End If
        End Select


        Select Case e.Command
            Case ContentPanelCommand.Add
                If tvwProject.CanAddPosition = False Then
                    Exit Sub
                End If
                ' Clearing the id makes the panel's data count as a new position for InsertNewItem
                ' rather than a copy of an existing one.
                If data.Id <> Guid.Empty Then
                    data.Id = Guid.Empty
                End If
                ' ItemSelecting is detached while the new node is inserted and selected, so this
                ' programmatic selection does not run the tree's normal selection handling. It is
                ' attached again straight afterwards.
                RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                Dim newNode = tvwProject.InsertNewItem(IProjectDisplay.InsertableItemType.Product, data)
                If Not e.AvoidChangingFocus Then
                    tvwProject.TreeList.SelectAndEditNode(newNode)
                End If
                AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                productPanel.ShowHeader(projectService.GetItemById(data.Id))
                ' Add exits here, so it never reaches the shared cursor reset at the end.
                tvwProject.MaxPositionsReached()
                Exit Sub
            Case ContentPanelCommand.Save
                ' The dirty flag is cleared before UpdateData, so the stored copy is kept as not
                ' dirty.
                data.IsDirty = False
                projectService.UpdateData(data)

                tvwProject.ReplaceItem(IProjectDisplay.InsertableItemType.Product, data)
                Dim dataNode = tvwProject.FindNodeById(data.Id)

                If dataNode IsNot Nothing Then dataNode.ExpandAll()
                tvwProject.RefreshNodeAndAllSubNodes(dataNode)

                ' Besides auto-save, a save while the application is closing also writes the
                ' project file.
                If IsAutoSave() OrElse EnvironmentHelper.IsClosing Then
                    FileManager.SaveProject(True)
                End If
                If oldItemId <> Guid.Empty Then
                    tvwProject.FocusedNode = tvwProject.FindNodeById(oldItemId)
                End If
            Case ContentPanelCommand.Selection
                RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                ' The node is replaced with the ProductItem kind, not Product, and then the
                ' subtree is refreshed from the node resolved above.
                tvwProject.ReplaceItem(IProjectDisplay.InsertableItemType.ProductItem, data)
                tvwProject.RefreshNodeAndAllSubNodes(node)
                tvwProject.Focus()
                productPanel.ShowHeader(projectService.GetItemById(data.Id))
                If IsAutoSave() Then
                    FileManager.SaveProject(True)
                End If
                If oldItemId <> Guid.Empty Then
                    tvwProject.FocusedNode = tvwProject.FindNodeById(oldItemId)
                End If
                AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting

            Case ContentPanelCommand.NewPosition
                If Not EnvironmentHelper.IsClosing Then
                    Dim it = CType(selectedProductItem, Item)
                    Dim dat = ServiceLocator.Current.GetInstance(Of IProjectService).GetDataById(Of IProductData)(it.Id)
                    ShowProductItem(dat)

                    If IsAutoSave() Then
                        FileManager.SaveProject(True)
                    End If
                End If
            Case ContentPanelCommand.Print
                ' With client export enabled, a clone of the data is inserted as a new product
                ' position before the standard print menu is triggered. The panel's own data
                ' object stays untouched.
                If ExportToClientWithReport Then
                    Dim tempData = data.CloneDataContract()
                    Dim newNode = tvwProject.InsertNewItem(IProjectDisplay.InsertableItemType.Product, tempData)
                    If Not e.AvoidChangingFocus Then
                        RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                        tvwProject.TreeList.SelectAndEditNode(newNode)
                        AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                    End If
                    mnuFilePrintStandard.PerformClick()
                End If
                ' Set for every Print command. On a form shown as a dialog, setting DialogResult
                ' closes it with OK.
                DialogResult = DialogResult.OK
            Case ContentPanelCommand.Undo
                ' Undo and Redo are only forwarded when the data reports that a step is available;
                ' nothing is saved afterwards.
                If data IsNot Nothing AndAlso data.CanUndo Then
                    data.Undo()
                End If
            Case ContentPanelCommand.Redo
                If data IsNot Nothing AndAlso data.CanRedo Then
                    data.Redo()
                End If
        End Select

        Cursor.Current = Cursors.Default
    End Sub
#End If

    ''' <summary>
    ''' Wizard counterpart of the product handler. Both ItemSelecting and ItemSelected are detached
    ''' around tree changes, and a busy indicator is shown while WizardData is inserted or replaced.
    ''' </summary>
    Private Sub pnlWizard_CommandClick(sender As Object, e As CommandClickEventArgs) Handles pnlwizard.CommandClick
        Dim data = pnlwizard.DataObject

        Dim node = tvwProject.FocusedNode

        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        projectService.DoNotCloneData = False

        Select Case e.Command
            Case ContentPanelCommand.Add
                If tvwProject.CanAddPosition = False Then
                    Exit Sub
                End If
                If TypeOf data Is WizardData Then
                    _pastime = New Pastime("Please wait ...", False)
                End If

                ' newData is the same object as data, so clearing its id also clears the panel
                ' data's id before insertion.
                Dim newData = data
                If data.Id <> Guid.Empty Then
                    newData.Id = Guid.Empty
                End If
#If PRODUCTGROUP_LABCONTROL_WIZARDS Then
                ' Compiled only with the lab-control wizard symbol; such data is flagged as
                ' synchronized with the project before it becomes a tree item.
                If TypeOf data Is LabControlWizardData Then
                    CType(data, LabControlWizardData).IsSynchronizedWithProject = True
                End If
#End If

                RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                RemoveHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected
                Dim newNode As TreeListNode = tvwProject.InsertNewItem(IProjectDisplay.InsertableItemType.Wizard, newData)

                _pastime?.Dispose()

                If Not e.AvoidChangingFocus Then
                    tvwProject.TreeList.SelectAndEditNode(newNode)
                End If
                pnlwizard.ShowHeader(projectService.GetItemById(newData.Id))
                AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                AddHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected
                tvwProject.MaxPositionsReached()
                ' Add leaves here, so the auto-save check at the end of the method only runs for
                ' Save and NewPosition.
                Exit Sub

            Case ContentPanelCommand.Save
                If TypeOf data Is WizardData Then
                    _pastime = New Pastime("Please wait ...", False)
                End If

                If node IsNot Nothing Then
                    ' Detaching and reattaching share the same AvoidChangingFocus condition, so
                    ' the handlers stay paired. When focus must not change, they stay attached and
                    ' the focus is not moved back to the node.
                    If Not e.AvoidChangingFocus Then
                        RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                        RemoveHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected
                    End If

                    tvwProject.ReplaceItem(IProjectDisplay.InsertableItemType.WizardItem, data)
                    tvwProject.RefreshNodeAndAllSubNodes(node)
                    pnlwizard.ShowHeader(projectService.GetItemById(data.Id))

                    If Not e.AvoidChangingFocus Then
                        tvwProject.FocusedNode = node
                        AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                        AddHandler tvwProject.ItemSelected, AddressOf tvwProject_ItemSelected
                    End If

                    node.ExpandAll()

                End If

                _pastime?.Dispose()


            Case ContentPanelCommand.NewPosition
                If data IsNot Nothing Then
                    ' The stored wizard data is reloaded by id, and the wizard is resolved by its
                    ' WizardName, so the page shown is built from the project's copy rather than
                    ' the panel's object.
                    Dim storedWizardData = projectService.GetDataById(Of IWizardData)(data.Id)
                    Dim wizard = ServiceLocator.Current.GetInstance(Of IWizard)(data.WizardName)
                    ShowContainerItem(storedWizardData, wizard.GetWizardPage(storedWizardData))
                End If
        End Select

        If IsAutoSave() Then
            FileManager.SaveProject(True)
        End If
        If _pastime IsNot Nothing Then
            _pastime.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The price list menu depends on whether the wizard panel is visible, so it is refreshed
    ''' whenever that changes.
    ''' </summary>
    Private Sub pnlWizard_VisibleChanged(sender As Object, e As EventArgs) Handles pnlwizard.VisibleChanged
        UpdatePriceListMenu()
    End Sub

#End Region

#Region " Event Handler "

    Private Sub PanelContainer_GotFocus(sender As Object, e As EventArgs) Handles PanelContainer.GotFocus
        ' Passes focus on to the first hosted control, so keyboard input reaches the panel content
        ' rather than the container.
        PanelContainer.Controls(0).Focus()
    End Sub

    Private Sub _erpChecker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _ErpChecker.RunWorkerCompleted
        ' The worker's Boolean result controls both visibility and enabled state of the proposals
        ' menu; False hides and disables it.
        mnuProposals.Visibility = CType(If(_ErpChecker.Result, BarItemVisibility.Always, BarItemVisibility.Never), BarItemVisibility)
        mnuProposals.Enabled = _ErpChecker.Result
    End Sub

    Private Sub _productFilterMenu_NodeFilterChanged(sender As Object, e As ProductFilterMenu.NodeFilterChangedEventArgs) Handles _ProductFilterMenu.NodeFilterChanged
        tvwProduct.SetVisibility(e.NodeDescription, e.Visible)

        ' Gallery items are only regenerated when the first product node is selected and the
        ' gallery is showing, so filter changes are reflected there at once.
        If tvwProduct.GetSelectProduct() = FIRSTPRODUCT_NODENAME And pnlGallery.Visible() Then
            Dim nodeDescription = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository)().GetByName(FIRSTPRODUCT_NODENAME)
            GenerateGalleryItems(nodeDescription)
        End If
    End Sub

    ''' <summary>
    ''' Subscribes the form's handlers to five message types on the notification service. It also
    ''' answers free-product detail report requests by providing the FreeProductDetailReport type.
    ''' </summary>
    Private Sub InitEventHandler()
        Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

        notificationService.AddSubscriber(New Action(Of LanguageChangedMessage)(AddressOf OnLanguageChanged))
        notificationService.AddSubscriber(New Action(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged))
        notificationService.AddSubscriber(New Action(Of ProjectFileInfoChangedMessage)(AddressOf OnProjectFileInfoChanged))
        notificationService.AddSubscriber(New Action(Of ProjectTitleChangedMessage)(AddressOf OnProjectTitleChanged))
        notificationService.AddSubscriber(New Action(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged))


        AddHandler SettingsTransporter.FreeProductDataDetailReportRequest, Sub() SettingsTransporter.ProvideFreeProductDataDetailReport(GetType(FreeProductDetailReport))
    End Sub

    Friend Sub OnLanguageChanged(message As LanguageChangedMessage)
        SearchLookupEditRemoveColumns()
        InitSearchLookUpEdit()
        UpdateUILanguage()
        UpdateSearchItems()
        ' The cast selects the FileSystemInfo overload of SetCaption; a bare Nothing would also
        ' match the String overload used for titles.
        SetCaption(CType(Nothing, FileSystemInfo))
    End Sub


    ''' <summary>
    ''' A market-area change resets the product filter, rebuilds the tree and search lookup, and
    ''' refreshes captions, menus and price settings. It ends by running the refresh-prices menu
    ''' handler directly.
    ''' </summary>
    Private Sub OnMarketAreaChanged(message As MarketAreaChangedMessage)
        _ProductFilterMenu.CheckAll()
        UpdateProjectTree()
        SearchLookupEditRemoveColumns()
        InitSearchLookUpEdit()
        UpdateSearchItems()
        SetCaption(CType(Nothing, FileSystemInfo))
        UpdateWizardMenu()
        OnPriceSettingsChanged(Nothing)
        mnuRefreshPrices_ItemClick(Nothing, Nothing)
    End Sub

    Protected Sub OnProjectFileInfoChanged(message As ProjectFileInfoChangedMessage)
        SetCaption(message.FileInfo)
    End Sub

    Protected Sub OnProjectTitleChanged(message As ProjectTitleChangedMessage)
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' The title only becomes the caption while the project has no source file; once it has
        ' one, the caption follows the file info message instead.
        If projectService.GetProjectItem().SourceFile Is Nothing Then
            SetCaption(message.Title)
        End If
    End Sub

    Public Sub SetEnabledSingleSelection(message As SingleSelectionMessage)
        mnuViewSingleSelection.Enabled = message.EnableStatus
    End Sub


    Private Sub OnPriceSettingsChanged(message As PriceSettingsChangedMessage)
        UpdatePriceListMenu()
        UpdateQuotationMenu()
        SetCaption(CType(Nothing, FileSystemInfo))
    End Sub

    ''' <summary>
    ''' Loads the product for the chosen standard variant: variant, then serie, then the node
    ''' description named after the serie text, then product data built from the variant's init
    ''' string. It finally shows that product.
    ''' </summary>
    Private Sub BarEditItemStandardVariant_EditValueChanged(sender As Object, e As EventArgs) Handles BarEditItemStandardVariant.EditValueChanged
        ' Static locals are resolved from the service locator on the first call and reused on
        ' later calls.
        Static standardVariantRepository As IStandardVariantsRepository = ServiceLocator.Current.GetInstance(Of IStandardVariantsRepository)()
        Static serieRepository As ISerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()
        Static projectLegacyRepository As INodeDescriptionRepository = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository)()

        Cursor.Current = Cursors.WaitCursor
        Try
            ' The edit value must be a boxed Decimal; Convert.ToInt32 rounds halves to even, so
            ' 2.5 gives 2 and 3.5 gives 4.
            Dim idStandardVariant = Convert.ToInt32(DirectCast(BarEditItemStandardVariant.EditValue, Decimal))
            Dim whereCondition = New EqualCondition(StandardVariantsLegacy.Column.ID, idStandardVariant)
            Dim searchResult = standardVariantRepository.Where(whereCondition)
            ' Zero or several matching variants leave the view unchanged. The later Single calls
            ' throw unless exactly one row matches, and that exception is shown by the catch
            ' below.
            If searchResult.Count() = 1 Then
                Dim oldestStandardVariant = searchResult.Single()
                Dim idSerie = oldestStandardVariant.SerieId
                Dim serie = serieRepository.Where(New EqualCondition(SerieLegacy.Column.SerieID, idSerie)).Single()
                Dim plugin = projectLegacyRepository.Where(New EqualCondition(NodeDescriptionLegacy.Column.Name, serie.SerieText)).Single()
                Dim dataService = ServiceLocator.Current.GetInstance(Of IDataService)()
                Dim code = New OrderCodeWrapper(ServiceLocator.Current.GetInstance(Of IOCService)().GetOrdercode(New OrderCodeString(oldestStandardVariant.InitString)))
                Dim productData = dataService.GetDataBySerie(Of IProductData)(CType(code, ICode), plugin.PlugInName)
                ShowProductItem(productData)
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            ExceptionDialog.Show(ex, True)
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Shortcuts cycle through Ctrl+1 to Ctrl+9 in the order the wizards are returned. For example,
    ''' a tenth wizard gets Ctrl+1 again and an eleventh Ctrl+2.
    ''' </summary>
    Private Sub InitializeWizardMenuItems()
        Dim allWizards = ServiceLocator.Current.GetAllInstances(Of IWizard)()
        Dim availableKeys = New Keys() {
                                            Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9
                                       }

        Dim count As Integer = 0
        For Each wizard In allWizards
            If count >= availableKeys.GetLength(0) Then
                count = 0
            End If

            AddWizard(wizard, Keys.Control Or availableKeys(count))

            count += 1
        Next
    End Sub

    Private Sub AddWizard(wizard As IWizard, shortcut As System.Windows.Forms.Keys)
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim newMenuItem = New BarButtonItem()
        newMenuItem.Caption = translator.Translate(wizard.Title)
        ' Id comes from the name's hash code. Tag keeps the name for OnWizardItemClick, and Name
        ' keeps the untranslated title for mnuWizard_Popup.
        newMenuItem.Id = wizard.Name.GetHashCode()
        newMenuItem.Tag = wizard.Name
        newMenuItem.Name = wizard.Title
        newMenuItem.ItemShortcut = New BarShortcut(shortcut)
        AddHandler newMenuItem.ItemClick, AddressOf OnWizardItemClick
        mnuWizard.AddItem(newMenuItem)
    End Sub

    Private Sub UpdateWizardMenu()
    End Sub


    Private Sub OnWizardItemClick(sender As Object, e As ItemClickEventArgs)
        If e.Item IsNot Nothing Then
            Dim wizardName = TryCast(e.Item.Tag, String)
            If wizardName IsNot Nothing AndAlso Not (String.IsNullOrWhiteSpace(wizardName)) Then
                ' Single selection is disabled as soon as a wizard item is clicked, even if the
                ' content cannot be switched afterwards.
                mnuViewSingleSelection.Enabled = False
                If CanSwitchContent() Then
                    SelectProjectRoot()
                    ' Pending messages are processed after the root is selected, so that selection
                    ' is handled before the wizard page replaces the content.
                    System.Windows.Forms.Application.DoEvents()
                    OpenWizard(wizardName, e.Item.Caption, Nothing)

                    If pnlwizard.CanFocus Then
                        pnlwizard.Focus()
                    End If
                    'hide and show trigger resize event
                    Me.Hide()
                    Me.Show()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resolves the wizard by name and builds its default data, optionally from given product data.
    ''' It then creates the page captioned with the friendly name and shows it, with a busy
    ''' indicator that the Using block closes even on error.
    ''' </summary>
    Friend Sub OpenWizard(wizardName As String, friendlyName As String, Optional productData As IProductData = Nothing)
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim message = translator.Translate("Starting {0} ...")

        Using busyIndicator = New Pastime(String.Format(message, friendlyName), True)

            Dim wizard = ServiceLocator.Current.GetInstance(Of IWizard)(wizardName)
            Dim defaultData = wizard.GetDefaultDataObject(productData)
            Dim container = wizard.GetWizardPage(defaultData)
            container.Text = friendlyName
            ShowContainerItem(defaultData, container)
        End Using

    End Sub

    Private Sub mnuWizard_Popup(sender As Object, e As EventArgs) Handles mnuWizard.Popup
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Captions are retranslated from the stored untranslated titles each time the menu opens,
        ' so a language change shows without rebuilding the items.
        For Each item As BarItemLink In mnuWizard.ItemLinks.OfType(Of BarItemLink)()
            item.Item.Caption = translator.Translate(item.Item.Name)
        Next
    End Sub
#End Region


End Class
End Namespace
