' Pastes clipboard items into the project tree, replaces or reverts the data behind a node,
' prints, shows the parts list and exports the project to XML. Pasting takes entries from
' PublicObjects.ProjectClip, renews their IDs, inserts them through ProjectService, makes their
' titles unique among siblings and then appends tree nodes with focus-change handlers detached and
' redraw suspended. The egProject parts compile only when PRESENTATION_COMMON is defined, and both
' export bodies compile only when SERVICES_FEATURELIST is defined. The replace methods update
' ProjectService first and then rebuild the node's children with AppendNodes. Print and export
' click the main form's price refresh menu before they read any data.
Imports System.Linq
Imports CommonServiceLocator
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.ProductReplicator
Imports CYSADEX.Application.Forms
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Common
Imports CYSADEX.Common.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Presentation.Common
Imports CYSADEX.Presentation.Extensions
Imports Tools
Imports Tools.WithEvents
Imports Tools.Interchange

Namespace Controls.ProjectTree

    Partial Public Class ProjectTree
        Inherits UserControl
        Implements IProjectDisplay

#Region "Events"

#End Region

#Region "PasteNodes"

        ''' <summary>
        ''' Inserts every project clipboard entry under the item of the given node. The method does
        ''' nothing when the clipboard is empty or the target lacks the Paste action.
        ''' </summary>
        Public Sub PasteNode(node As TreeListNode) Implements IProjectDisplay.PasteNode

            If PublicObjects.ProjectClip.HasItems() Then

                ' **** 26.10.17 Noticket ****
                ' Exception
                ' Problem: Kopierung unter selbem Root nicht erlaubt, Daher wird kopieren und direkt einfügen reproduziert
                ' Aenderung: Bei ViewMode 1 nach erkennung des Projects suchen, damit erst dort Einfügen aufgerufen wird
                ' Solange wizardviewmode nur neue wizard items erstellt diese Loesung ok.
                If (Me.eViewMode = IProjectDisplay.ViewMode.ProductGroupSelection) Then
                    ' In ProductGroupSelection view the caller's node is replaced by ExtractRoot's
                    ' result, so pasting always targets that root.
                    node = Me.ExtractRoot()
                End If
                Dim item As AbstractItem = node.GetItem()
                ' Hier wird es wieder rueckgaengig gemacht
                ' Ende **** 26.10.17 Noticket ****

                ' Dont Paste on Root Product
                If (GetAllowedActions(item) And ExplorerTree.NodeActions.Paste) = ExplorerTree.NodeActions.Paste Then
                    ' The Paste bit of GetAllowedActions was tested with an And mask, so other
                    ' allowed actions do not matter. The container is the tvwProject node whose
                    ' Tag Guid equals the target item's Id, and every pasted node is appended
                    ' there.
                    Dim container As TreeListNode = Me.tvwProject.FindNode(Function(n) CType(n.Tag, Guid) = item.Id)

                    ' Detaching the handlers keeps tvwProject_ExplorerSelectionChanged from firing
                    ' while nodes are added. The egProject lines here and below exist only when
                    ' PRESENTATION_COMMON is defined.
                    RemoveHandler tvwProject.ExplorerFocusedNodeChanged, AddressOf tvwProject_ExplorerSelectionChanged
#If PRESENTATION_COMMON Then
                    RemoveHandler egProject.ExplorerFocusedNodeChanged, AddressOf tvwProject_ExplorerSelectionChanged
#End If

                    ' The wait indicator is kept in the _pastime field and disposed in Finally.
                    _pastime = New Pastime("Please wait ...", False)

                    ' Redraw stays suspended for the whole batch, and EndUpdate in Finally runs
                    ' even after an exception.
                    tvwProject.BeginUpdate()
#If PRESENTATION_COMMON Then
                    egProject.BeginUpdate()
#End If
                    Try

                        ' Each clipboard entry pairs a copied item with its data objects keyed by
                        ' Guid. Entries are handled one after another, each ending with
                        ' replacedIDsDict cleared.
                        For Each kvp As KeyValuePair(Of AbstractItem, Dictionary(Of Guid, IData)) In
                            PublicObjects.ProjectClip.NextItem()

                            Dim newItem = kvp.Key
                            Dim datas = kvp.Value

                            ' The case range uses the numeric order of ItemType. Types from
                            ' ProductItem through WizardItem inclusive get
                            ' NovateItemIDAndAdaptDatas with their datas, and all others only get
                            ' a new Guid.
                            Select Case newItem.TypeCode
                                Case AbstractItem.ItemType.ProductItem To AbstractItem.ItemType.WizardItem
                                    NovateItemIDAndAdaptDatas(newItem, datas)
                                Case Else
                                    newItem.Id = Guid.NewGuid()
                            End Select


                            ' IDs must be final before InsertItems registers the item and its
                            ' datas with ProjectService.
                            NovateAllIDs(newItem, datas)


                            ' Adds the copy to the target item in the model and stores its datas.
                            ' The visible node is appended further down.
                            InsertItems(item, newItem, datas)

                            ' replacedIDsDict is emptied after each entry, so the wizard
                            ' synchronisation only sees what the current entry collected.
                            ' UpdateData then writes the synchronised wizard data back, since it
                            ' is already stored.
                            For Each data As KeyValuePair(Of Guid, IData) In (From d In datas Where TypeOf d.Value Is WizardData)
                                CType(data.Value, WizardData).SynchronizeWizardsSubItems(Me.replacedIDsDict)
                                ProjectService.UpdateData(data.Value)
                            Next

                            ' Renames again after the wizard update. Because the item's own Id is
                            ' skipped, a title made unique in InsertItems stays unchanged unless
                            ' another sibling now carries it.
                            AdaptItemsName(item, newItem)

                            ' The new node goes under container, the node matched by Id in
                            ' tvwProject.
                            AppendSingleNode(container, newItem, False)
                            ' Löschen der Dict Objekte, Aufruf ToSynchronize
                            replacedIDsDict.Clear()
                        Next
                    Finally
                        tvwProject.EndUpdate()
#If PRESENTATION_COMMON Then
                        egProject.EndUpdate()
#End If

                        ' Disposed here, so the indicator disappears even when a paste step
                        ' failed.
                        _pastime.Dispose()

                        AddHandler tvwProject.ExplorerFocusedNodeChanged, AddressOf tvwProject_ExplorerSelectionChanged
#If PRESENTATION_COMMON Then
                        AddHandler egProject.ExplorerFocusedNodeChanged, AddressOf tvwProject_ExplorerSelectionChanged
#End If

                        ' Autosave runs once per paste, after the handlers are restored. Because
                        ' it sits in Finally, it runs whether or not a step threw.
                        If IsAutoSave() Then FileManager.SaveProject(True)
                    End Try
                End If
            End If
        End Sub

        ''' <summary>
        ''' The item is attached to parentItem before the datas are stored and the sub-items are
        ''' registered. This way the registration and AdaptItemsName's sibling scan both include it.
        ''' The event is raised with the whole DataSource.
        ''' </summary>
        Private Sub InsertItems(parentItem As AbstractItem, item As AbstractItem, datas As Dictionary(Of Guid, IData))
            parentItem.Items.AddExisting(item)
            ProjectService.InsertDatas(datas.Values.AsEnumerable)
            ProjectService.InsertProjectSubItemsToDictionary(parentItem)

            AdaptItemsName(parentItem, item)

            OnItemAddOrRemoved(New ItemEventArgs(Me.DataSource))
        End Sub

        ''' <summary>
        ''' Depends on enum order: only types valued WizardItem or higher have their title made
        ''' unique under rootItem.
        ''' </summary>
        Private Sub AdaptItemsNameIfNeeded(type As IProjectDisplay.InsertableItemType,
                                           rootItem As AbstractItem, item As AbstractItem)

            Select Case type
                Case Is >= IProjectDisplay.InsertableItemType.WizardItem
                    AdaptItemsName(rootItem, item)
            End Select

        End Sub

        ''' <summary>
        ''' The unique title is set on the item and also stored through UpdateTitle, keeping the
        ''' model and the service in step.
        ''' </summary>
        Private Sub AdaptItemsName(parentItem As AbstractItem, ByRef item As AbstractItem)

            item.Title = SearchLongestAppearance(parentItem, item.Title, item.Id)

            ProjectService.UpdateTitle(item.Id, item.Title)

        End Sub

        ''' <summary>
        ''' Returns itemsName unchanged, or the first "_1"-suffixed variant that no other direct
        ''' child of parentItem holds. The child with myID never counts as a clash, and each
        ''' recursion rescans from the first child using an ordinal, case-sensitive comparison.
        ''' Example: with siblings Valve and Valve_1 and the item itself titled Valve, the result is
        ''' Valve_1_1.
        ''' </summary>
        Private Function SearchLongestAppearance(parentItem As AbstractItem, itemsName As String, myID As Guid) As String

            For Each childItem In parentItem.Items
                If childItem.Title.Equals(itemsName) AndAlso Not childItem.Id.Equals(myID) Then
                    Return SearchLongestAppearance(parentItem, childItem.Title & "_1", myID)
                End If
            Next

            Return itemsName
        End Function

#End Region


        ''' <summary>
        ''' Climbs Parent links and returns True once an ancestor is found in selectedItems. The
        ''' starting item itself is not checked, and reaching an item without Parent yields False.
        ''' Example: with A and its grandchild C selected, C gives True.
        ''' </summary>
        Public Function ItemIncluded(abstractItem As AbstractItem, selectedItems As List(Of AbstractItem)) _
            As Boolean
            Dim parentItem = abstractItem.Parent

            If parentItem Is Nothing Then
                selectedItems.Contains(abstractItem)
                Return False
            End If
            If selectedItems.Contains(parentItem) Then Return True
            Return ItemIncluded(parentItem, selectedItems)

        End Function

        ''' <summary>
        ''' Prints the selected items and does nothing when the control is not on a form. The report
        ''' gets the product data of every selected item, but the project table is built only from
        ''' the topmost selected items.
        ''' </summary>
        Public Sub Print(selectedItems As List(Of AbstractItem), printAllOptions As PrintOptions) _
            Implements IProjectDisplay.Print

            If Me.FindForm() Is Nothing Then Exit Sub

            Me.FindForm().Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor paint before the work begins.
            System.Windows.Forms.Application.DoEvents()

            Try

                ' Distinct ensures each data object appears once even when GetDataObjects yields
                ' it repeatedly.
                Dim productDataList As List(Of IData) =
                    (From obj In GetDataObjects(selectedItems) Where TypeOf obj Is IProductData).Distinct.ToList
                Dim projService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)
                Dim selectedItemsNew As New List(Of AbstractItem)
                ' Drops items whose ancestor is also selected, so nested selections are not listed
                ' twice. For example, {A, A's child B, unrelated D} becomes {A, D}.
                For Each item In selectedItems
                    If Not ItemIncluded(item, selectedItems) Then
                        selectedItemsNew.Add(item)
                    End If
                Next
                Dim projectInfo As DataTable = projService.GetProjectSelection(selectedItemsNew)
                ' GetDataObjectHashTable turns the product list into the Integer-keyed dictionary
                ' that PrintReport takes.
                Dim datasList As Dictionary(Of Integer, IData) = GetDataObjectHashTable(productDataList)
                ' Without a project table the method ends silently.
                If projectInfo IsNot Nothing Then

                    Dim printing As IPrintingService = ServiceLocator.Current.GetInstance(Of IPrintingService)()

                    ' CheckXCUbePrinting is called with the same service instance right before
                    ' each PrintReport call.
                    CheckXCUbePrinting(projService)
                    printing.PrintReport(projectInfo, datasList, printAllOptions, Me.FindForm().Handle)

                End If

            Catch exc As Exception

                ' Errors are reported through ExceptionDialog, and the cursor is reset in Finally.
                ExceptionDialog.Show(exc, True)

            Finally
                Me.FindForm().Cursor = Cursors.Default

            End Try

        End Sub

        ''' <summary>
        ''' Prints the project structure below rootData. The price refresh through the main form is
        ''' attempted first, and its exceptions are swallowed so the print still runs.
        ''' </summary>
        Public Sub Print(
            rootData As AbstractItem, printOptions As PrintOptions, printAllOptions As PrintOptions _
            ) Implements IProjectDisplay.Print

            If Me.FindForm() Is Nothing Then Exit Sub

            Me.FindForm().Cursor = Cursors.WaitCursor

            Try

                Dim mainWindow = TryCast(Me.FindForm(), MainForm)

                ' The refresh happens only when the hosting form is a MainForm.
                If mainWindow IsNot Nothing Then mainWindow.mnuRefreshPrices.PerformClick()

            Catch exc As Exception

            End Try

            System.Windows.Forms.Application.DoEvents()

            Try

                ' If GetDataObjects returns Nothing, a translated hint is shown and the method
                ' leaves. The Finally below still resets the cursor.
                Dim itemslist As IEnumerable(Of IData) = GetDataObjects()
                If itemslist Is Nothing Then
                    Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
                    XtraMessageBox.Show(translator.Translate("Please" & ChrW(&HA0) & "add the product/position into your project."),
                                        translator.Translate("Print project structure."),
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    translator = Nothing
                    Exit Sub
                End If


                ' No Distinct is applied here, unlike the selection overload.
                Dim productDataList = (From obj In itemslist Where TypeOf obj Is IProductData).ToList


                Dim projService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)
                Dim projectInfo As DataTable = projService.GetProjectInfo(rootData)
                Dim datasList As Dictionary(Of Integer, IData) = GetDataObjectHashTable(productDataList)
                If projectInfo IsNot Nothing Then
                    ' printAllOptions applies from two product data upward, and printOptions
                    ' applies for zero or one. The chosen value is cast back to PrintOptions.
                    Dim options As PrintOptions = CType(VBLang.IIf(productDataList.Count > 1, printAllOptions, printOptions),
                                                        PrintOptions)
                    Dim printing As IPrintingService = ServiceLocator.Current.GetInstance(Of IPrintingService)()
                    ' **** 23.05.18 ****
                    CheckXCUbePrinting(projService)
                    printing.PrintReport(projectInfo, datasList, options, Me.FindForm().Handle)

                End If

            Catch exc As Exception

                ExceptionDialog.Show(exc, True)

            Finally
                Me.FindForm().Cursor = Cursors.Default

            End Try

        End Sub

#Region "ReplaceItem"

        ''' <summary>
        ''' Stores data for the item whose Guid is in target.Tag and rebuilds that node. It does
        ''' nothing when the item is unknown or data is Nothing.
        ''' </summary>
        Public Sub ReplaceItem(target As TreeListNode,
                               type As IProjectDisplay.InsertableItemType,
                               Optional data As IData = Nothing) _
            Implements IProjectDisplay.ReplaceItem

            Dim itemId = DirectCast(target.Tag, Guid)
            Dim targetItem = ProjectService.GetItemById(itemId)

            If targetItem IsNot Nothing AndAlso data IsNot Nothing Then
                ProjectService.ReplaceData(itemId, data)

                ' A product item takes its order code from the new data's OrderCodePresentation.
                If TypeOf targetItem Is ProductItem AndAlso TypeOf data Is IProductData Then
                    Dim prodItem = DirectCast(targetItem, ProductItem)
                    Dim productData = CType(data, IProductData)
                    prodItem.OrderCode = productData.OrderCodePresentation
                End If

                ' The children are rebuilt from the model, then the node and its subtree are
                ' refreshed and focused before the autosave check.
                target.Nodes.Clear()

                AppendNodes(target, targetItem.Items, True)

                RefreshNodeAndAllSubNodes(target)
                Me.tvwProject.FocusedNode = target

                ' **** 15.06.18 ****
                If Me.IsAutoSave() Then FileManager.SaveProject(True)
                ' **** 15.06.18 ****

            End If

        End Sub

        ''' <summary>
        ''' Applies edited data to a node and rebuilds it. The node is the focused one unless data
        ''' has a non-empty Id, in which case it is the node with that Id. In ProductGroupSelection
        ''' view, clickedNode becomes the same item's node in FullProject view and receives focus at
        ''' the end. The method exits when no node is found.
        ''' </summary>
        Public Sub ReplaceItem(
            type As IProjectDisplay.InsertableItemType, Optional data As IData = Nothing _
            ) Implements IProjectDisplay.ReplaceItem

            Dim node = Me.FocusedNode
            Dim clickedNode = Me.tvwProject.FocusedNode

            If data.Id <> Guid.Empty Then node = FindNodeById(data.Id)
            If (node IsNot Nothing) AndAlso (eViewMode = IProjectDisplay.ViewMode.ProductGroupSelection) Then
                clickedNode = FindNodeByIdFromViewMode(node.GetItem().Id, IProjectDisplay.ViewMode.FullProject)
            End If
            If node Is Nothing Then Exit Sub
            Dim item = node.GetItem
            ' For a ProductItem, data with a non-empty Id updates its stored object, while data
            ' with an empty Id is stored as replacement under the item's Id.
            If type.Equals(IProjectDisplay.InsertableItemType.ProductItem) AndAlso
                 TypeOf item Is ProductItem Then

                Dim newData = CType(data, IProductData)
                Dim prodItem = DirectCast(item, ProductItem)

                If Not data.Id.Equals(Guid.Empty) Then
                    ProjectService.UpdateData(data)
                Else
                    ProjectService.ReplaceData(prodItem.Id, data)
                End If

                node.Nodes.Clear()

                AppendNodes(node, prodItem.Items, True)

                ' After AppendNodes, the new data's Quantity is set on the item and pushed into
                ' its rebuilt sub-items through UpdateProductQuantity.
                Dim oldProductQuantity = newData.Quantity
                Dim oldOrderCode = prodItem.OrderCode

                ' Quantity und OrderCode nach dem Replace
                prodItem.OrderCode = oldOrderCode
                prodItem.Quantity = oldProductQuantity

                If prodItem IsNot Nothing Then
                    UpdateProductQuantity(oldProductQuantity, prodItem.Items)
                End If

            ElseIf type.Equals(IProjectDisplay.InsertableItemType.ProductItem) AndAlso
                    TypeOf item Is ProductSubItem Then

                ' For a ProductSubItem the data is always updated. Its ProductQuantity is then
                ' taken from the new data and passed down to its children.
                Dim subItem = DirectCast(item, ProductSubItem)
                Dim newData = DirectCast(data, IProductData)

                ProjectService.UpdateData(data)

                node.Nodes.Clear()

                AppendNodes(node, subItem.Items, True)

                Dim oldProductQuantity = newData.Quantity

                subItem.ProductQuantity = oldProductQuantity

                UpdateProductQuantity(oldProductQuantity, subItem.Items)

            ElseIf type.Equals(IProjectDisplay.InsertableItemType.WizardItem) AndAlso
                    TypeOf item Is WizardItem Then

                ' For a wizard item, the dirty flag is reset towards the project and the data is
                ' kept as DataInEditor for later reverts.
                Dim newData = DirectCast(data, IWizardData)

                ProjectService.UpdateData(data)

                node.Nodes.Clear()

                AppendNodes(node, item.Items, True)

                newData.ResetIsDirtyToProject()

                DataInEditor = newData
            End If

            ' clickedNode gets focus back, in egProject as well when PRESENTATION_COMMON is
            ' defined.
            If clickedNode IsNot Nothing Then
                FocusedNode = clickedNode
#If PRESENTATION_COMMON Then
                egProject.FocusedNode = clickedNode
#End If
            End If

        End Sub

        ''' <summary>
        ''' Rebuilds the focused node from FocusedItem.Items and keeps wizardData, with its dirty
        ''' flag reset, as DataInEditor. Without a focused node nothing happens, and ProjectService
        ''' is not written.
        ''' </summary>
        Public Sub ReplaceWizardItem(wizardData As IWizardData) Implements IProjectDisplay.ReplaceWizardItem

            If FocusedNode IsNot Nothing Then
                FocusedNode.Nodes.Clear()
                AppendNodes(FocusedNode, FocusedItem.Items, True)

                wizardData.ResetIsDirtyToProject()
                DataInEditor = wizardData
            End If

        End Sub

#Region "ProductSubItem"

        ''' <summary>
        ''' Outside ProductGroupSelection view, the focused node's children are rebuilt from the
        ''' model; in that view nothing changes.
        ''' </summary>
        Public Sub ReplaceItem(subItemData As IProductData) Implements IProjectDisplay.ReplaceItem

            If eViewMode <> IProjectDisplay.ViewMode.ProductGroupSelection Then
                FocusedNode.Nodes.Clear()
                AppendNodes(FocusedNode, FocusedItem.Items, True)
            End If


        End Sub

#End Region
#End Region


        ''' <summary>
        ''' Replays DataInEditor through ReplaceItem with the given type, restoring the state of the
        ''' last wizard replace.
        ''' </summary>
        Public Sub RevertItem(
            type As IProjectDisplay.InsertableItemType, Optional data As IData = Nothing _
            ) Implements IProjectDisplay.RevertItem

            ReplaceItem(type, DataInEditor)

        End Sub

        ''' <summary>
        ''' After a price refresh, shows the parts list of every product item in the project with
        ''' the given caption and style.
        ''' </summary>
        Public Sub ShowPartList(simple As Boolean, caption As String)

            Dim mainWindow = TryCast(Me.FindForm(), MainForm)
            If mainWindow IsNot Nothing Then mainWindow.mnuRefreshPrices.PerformClick()

            PartsListForm.ShowList(Me.FindForm(), DataSource.Items.ProductItems, caption, simple)

            Dim item As AbstractItem = Nothing
            Dim data As IData = Nothing

            ' Once ShowList returns, product data behind the focused node is announced with a
            ' DataChangedMessage. RefreshAllNodes runs regardless.
            If FocusedNode IsNot Nothing Then
                item = FocusedNode.GetItem()
                If item IsNot Nothing Then
                    data = ProjectService.GetDataById(Of IData)(item.Id)
                    If data IsNot Nothing Then
                        Dim productData = TryCast(data, IProductData)
                        If productData IsNot Nothing Then
                            ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New DataChangedMessage(productData))
                        End If
                    End If
                End If
            End If

            RefreshAllNodes()

        End Sub

#Region "Export"

        ''' <summary>
        ''' Exports one XML row per visible product item to exportFile. When SERVICES_FEATURELIST is
        ''' not defined, the body is not compiled and the method does nothing.
        ''' </summary>
        Public Sub Export(exportFile As IO.FileInfo) Implements IProjectDisplay.Export
#If SERVICES_FEATURELIST Then

            Dim mainWindow = TryCast(Me.FindForm(), MainForm)
            If mainWindow IsNot Nothing Then mainWindow.mnuRefreshPrices.PerformClick()

            Dim resultList As New List(Of XElement)

            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            ' Using keeps the wait indicator up for the whole export and disposes it afterwards.
            Using New Pastime(translator.Translate("Exporting…"), False)


                ' DoNotCloneData is switched on for the export, and its earlier value comes back
                ' in Finally even if saving throws.
                Dim cloneDataBefore As Boolean = ProjectService.DoNotCloneData
                Try
                    ProjectService.DoNotCloneData = True

                    For Each prodItem As IProductItem In DataSource.Items.ProductItems
                        ' Each item has its own Try, so an exception drops just that item's row
                        ' and the loop continues.
                        Try

                            ' **** 26.03.18 ****
                            Dim productData As IData =
                                ProjectService.GetDataById(Of IData)(prodItem.Id)

                            ' Items with no stored data produce no row.
                            If productData Is Nothing Then Continue For

                            ' Inherited attributes are included by GetCustomAttributes(True). A
                            ' PartsListRowAttribute with IsVisible False anywhere up the data
                            ' type's hierarchy excludes the item, while data types without the
                            ' attribute are exported.
                            Dim attribute = (productData.GetType().
                                                  GetCustomAttributes(True).
                                                  OfType(Of PartsListRowAttribute)()
                                            ).FirstOrDefault()

                            If attribute IsNot Nothing AndAlso Not attribute.IsVisible Then Continue For

                            Dim serviceResult =
                                CysadexServiceHelper.CreateServiceResultData(Of ServiceResult)(CType(productData, IProductData), translator, True)

                            ' Each row adds the item's GetPath(True) path and its title to the
                            ' product values.
                            serviceResult.ProjectPath = prodItem.GetPath(True)
                            serviceResult.PositionTitle = prodItem.Title

                            Dim xmlRow As XElement = CysadexServiceHelper.ConvertToProductXElement(serviceResult, translator, True)

                            resultList.Add(xmlRow)
                            ' **** 26.03.18 ****
                        Catch ex As Exception

                            Dim serviceResult As New ServiceResult
                            serviceResult.ProjectPath = prodItem.GetPath(True)
                            serviceResult.PositionTitle = prodItem.Title

                        End Try
                    Next

                    ' The collected rows form one document, which is saved over any existing file
                    ' at that path.
                    Dim xmlFile = CysadexServiceHelper.ConvertToProductsXDocument(resultList)

                    xmlFile.Save(exportFile.FullName)
                Finally
                    ProjectService.DoNotCloneData = cloneDataBefore
                End Try
            End Using


#End If
        End Sub

        ''' <summary>
        ''' Exportiert die Systemelemente als XML Datei im System File Format
        ''' </summary>
        Public Sub ExportSystemFile(exportFile As IO.FileInfo) Implements IProjectDisplay.ExportSystemFile
#If SERVICES_FEATURELIST Then

            ' These services are resolved once; the translator also supplies the wait text and is
            ' handed to every GetNodes call.
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim nodeDescriptions As INodeDescriptionRepository = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository)

            Dim mainWindow = TryCast(Me.FindForm(), MainForm)
            If mainWindow IsNot Nothing Then mainWindow.mnuRefreshPrices.PerformClick()

            Using New Pastime(translator.Translate("Exporting…"), False)
                Dim cloneDataBefore As Boolean = ProjectService.DoNotCloneData
                Try
                    ProjectService.DoNotCloneData = True

                    ' IsWizard, SystemFileXML and ProjectElement are cleared first, so values from
                    ' an earlier export do not leak into this one.
                    IsWizard = False
                    SystemFileXML.Clear()
                    ProjectElement = Nothing


                    ' ProjectElement is built only for a project with items, carrying Guid and
                    ' Title attributes and Title, Contact, CustomerName, Planer and Remark
                    ' children. Otherwise it remains Nothing.
                    If Me.DataSource.Items.Count > 0 Then
                        ProjectElement = New XElement("Project")

                        ProjectElement.SetAttributeValue("Guid", DataSource.Id)
                        ProjectElement.SetAttributeValue("Title", DataSource.Title)

                        ProjectElement.Add(New XElement("Title", DataSource.Title))
                        ProjectElement.Add(New XElement("Contact", DataSource.Contact))
                        ProjectElement.Add(New XElement("CustomerName", DataSource.CustomerName))
                        ProjectElement.Add(New XElement("Planer", DataSource.Planner))
                        ProjectElement.Add(New XElement("Remark", DataSource.Remarks))
                    End If

                    ' GetNodes runs for each item that AllSubItems returns.
                    For Each item As AbstractItem In DataSource.Items.AllSubItems()
                        GetNodes(item, translator, nodeDescriptions)
                    Next

                    ' ProjectElement is the root of the document written to exportFile.
                    Dim xmlFile As XDocument = New XDocument(ProjectElement)

                    xmlFile.Save(exportFile.FullName)

                Finally
                    ProjectService.DoNotCloneData = cloneDataBefore
                End Try

            End Using

#End If
        End Sub

#End Region

    End Class
End Namespace
