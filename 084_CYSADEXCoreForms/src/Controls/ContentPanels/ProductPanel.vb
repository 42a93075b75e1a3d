' Shows one product data object in a tabbed editor. Assigning DataObject works out whether the
' item is a sub-position, then SetProductItem disposes the previous module and gets a new one from
' the data service. That module fills the header actions, product page, order code area,
' accessories, drawing, order details tab and accessory control, and existing project items are
' then saved. Button clicks and keyboard shortcuts become CommandClick events whose Cancel flag
' decides whether the dirty flag is cleared. Notification subscriptions, registered outside design
' time and removed on dispose, rebuild or refresh the view when the order code, language, unit
' system, quantity or data change.
Imports System.ComponentModel
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.EnvironmentHelper
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports NLog

Namespace Controls.ContentPanels
''' <summary>
''' Provides a control to visualize the actual <see cref="AbstractItem"/> of the current project 
''' </summary>
Partial Public Class ProductPanel
    Implements IContentEditor
    ''' <summary>
    ''' Used only by the two dispose paths, to log failures while removing subscriptions.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ProductPanel).FullName)
    Private Shared ReadOnly LogType As String = "ProductPanel"

    ''' <summary>
    ''' Declared WithEvents so that dataObject_AccessoriesChanged follows whichever object is
    ''' assigned here; writing the backing field directly, as the setter and RemoveEventHandlers do,
    ''' also moves that handler binding.
    ''' </summary>
    Private WithEvents _DataObject As IProductData
    ''' <summary>
    ''' The host performs the actual project operations; a handler that sets Cancel makes
    ''' RaiseCommandClick return False, which callers read as failure.
    ''' </summary>
    Public Event CommandClick As EventHandler(Of CommandClickEventArgs)
    ''' <summary>
    ''' Created per data object by SetProductItem and disposed by ReleaseCysadexModule; ShowHeader,
    ''' ShowModule, ShowAccessories, ShowSpecificationText, ShowAccessoryControl, EnableActions and
    ''' ShowVDIGraphic all dereference it, so they may only run while it is set.
    ''' </summary>
    Private Property CysadexModule As ICysadexModule
    ''' <summary>
    ''' When True and the object is not yet in the project, ShowHeader offers replace, reset and add
    ''' actions instead of catalog mode.
    ''' </summary>
    Public Property AllowReplace As Boolean = False
    ''' <summary>
    ''' Set in the DataObject setter and passed to the accessories panel on every accessories
    ''' refresh.
    ''' </summary>
    Private Property IsSubPosition As Boolean

    Public Sub New()
        MyBase.New()

        'Wird vom Windows Form-Designer benötigt.
        Me.InitializeComponent()

        ' At design time no notification subscriptions are made, so the designer never resolves
        ' services through the locator.
        If Not InDevelopmentEnvironment() Then
            Me.InitializeEventHandlers()
        End If
    End Sub

    <Browsable(True), TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>
    Public Property DataObject As IProductData
        Get
            Return Me._DataObject
        End Get
        Set
            ' Assigning Nothing only clears the field; the module and tab contents that are
            ' already shown stay as they are.
            If (value Is Nothing) Then
                Me._DataObject = value

            Else
                ' Reassigning an object with the same non-empty Id while the current one is clean
                ' only brings the panel to the front. Example: clean object with Id X shown,
                ' another object with Id X assigned, so no rebuild happens. If the current field
                ' is Nothing, Equals(Nothing) is False and AndAlso never reads IsDirty on it.
                If value.Id.Equals(Me._DataObject?.Id) AndAlso
                value.Id <> Guid.Empty AndAlso
                Not Me._DataObject.IsDirty Then
                    Me.BringToFront()
                    Return
                End If
                Me._DataObject = value
                ' A freshly assigned object always starts clean, so CanLeaveCurrentEdit does not
                ' prompt until something edits it.
                Me._DataObject.IsDirty = False
                ' An empty Id marks an object that is not in the project yet, so no project lookup
                ' is made and it cannot be a sub-position.
                If Me._DataObject.Id.Equals(Guid.Empty) Then
                    Me.IsSubPosition = False
                Else
                    ' For a non-empty Id the result is dereferenced right away, so the project
                    ' service must know the item.
                    Dim item = ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(Me._DataObject.Id)
                    Me.IsSubPosition = item.TypeCode = AbstractItem.ItemType.SubPosition
                End If
                Me.SetProductItem()

            End If
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public ReadOnly Property IsProductSelectedTabPage As Boolean
        Get
            Return Me.IsSelectedTabPage(Me.productTabPage)
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public ReadOnly Property IsAccessoriesSelectedTabPage As Boolean
        Get
            Return Me.IsSelectedTabPage(Me.accessoriesTabPage)
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public ReadOnly Property IsDrawingSelectedTabPage As Boolean
        Get
            Return Me.IsSelectedTabPage(Me.vdiTabPage)
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public ReadOnly Property IsOrderDetailsSelectedTabPage As Boolean
        Get
            Return IsSelectedTabPage(Me.specificationTextTabPage)
        End Get
    End Property

    ''' <summary>
    ''' Returns False while no page is selected, otherwise compares the selected page with the given
    ''' one.
    ''' </summary>
    Private Function IsSelectedTabPage(ByRef thisTabPage As DevExpress.XtraTab.XtraTabPage) As Boolean
        Return (tabControl.SelectedTabPage IsNot Nothing AndAlso tabControl.SelectedTabPage.Equals(thisTabPage))
    End Function

    ''' <summary>
    ''' Returns True unless a subscriber set Cancel on the shared args; with no subscribers Cancel
    ''' keeps its initial value.
    ''' </summary>
    Protected Function RaiseCommandClick(args As CommandClickEventArgs) As Boolean
        RaiseEvent CommandClick(Me, args)
        Return Not args.Cancel
    End Function

    ''' <summary>
    ''' Used so that only the panel at index 0 of its parent reacts to language and unit changes.
    ''' Any exception, such as a missing parent or an empty collection, counts as being first, so an
    ''' unparented panel still reacts.
    ''' </summary>
    Private Function IsFirstControl() As Boolean
        Try
            Return Me.Parent.Controls(0).Equals(Me)
        Catch ex As Exception
            Return True
        End Try
    End Function

    Public Function CanLeaveCurrentEdit() As Boolean Implements IContentEditor.CanLeaveCurrentEdit

        ' The item is looked up before the prompt; Nothing means the object is not in the project,
        ' which selects adding instead of updating on Accept.
        Dim item As AbstractItem = If(Me.DataObject Is Nothing, Nothing, ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(Me.DataObject.Id))
        If Me.DataObject IsNot Nothing AndAlso Me.DataObject.IsDirty Then
            ' The prompt names the position by its order code presentation; only Accept and Reject
            ' let the user leave.
            Select Case UserRequest.Show(String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("The position {0} has been changed. Do you want to apply the changes?"), DataObject.OrderCodePresentation), UserRequest.RequestType.Save)
                Case UserRequest.RequestType.Accept
                    Dim saved As Boolean
                    If item Is Nothing Then
                        ' These calls pass True as the second argument, whereas the action buttons
                        ' and shortcuts pass False.
                        saved = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.AddToProject, True))
                    Else
                        saved = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.UpdatePosition, True))
                    End If
                    ' A cancelled save keeps the user on this panel and leaves the dirty flag set,
                    ' so the next attempt prompts again.
                    If Not saved Then Return False
                    If Me.DataObject IsNot Nothing Then
                        Me.DataObject.IsDirty = False
                    End If

                    Return True
                Case UserRequest.RequestType.Reject
                    ' Only items already in the project are reverted; a new unsaved object just
                    ' loses its dirty flag and its edits are dropped.
                    If item IsNot Nothing Then
                        Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.RevertPosition, True))
                    End If
                    Me.DataObject.IsDirty = False

                    Return True
                ' Any other answer keeps the current edit open.
                Case Else
                    Return False
            End Select
        End If

        ' With no object, or a clean one, leaving is always allowed.
        Return True
    End Function

    ''' <summary>
    ''' Removes the subscriptions before the base dispose. The Disposed event raised by the base
    ''' dispose runs RemoveEventHandlers again, so removal may happen twice.
    ''' </summary>
    Public Overloads Sub Dispose()
        Try
            Me.RemoveEventHandlers()

        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Covers disposal paths that do not go through the Dispose overload above; errors are logged,
    ''' not rethrown.
    ''' </summary>
    Private Sub ProductPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            Me.RemoveEventHandlers()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    Private Sub InitializeEventHandlers()

        If InDevelopmentEnvironment() = False Then
            ' The handlers are delegates bound to this instance; RemoveEventHandlers removes them
            ' again by passing Me.
            Dim notifier = ServiceLocator.Current.GetInstance(Of INotificationService)()

            notifier.AddSubscriber(Of OrderCodeChangedMessage)(AddressOf Me.OnOrderCodeChanged)
            notifier.AddSubscriber(Of LanguageChangedMessage)(AddressOf Me.OnLanguageChanged)
            notifier.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf Me.SystemOfUnitsChanged)
            notifier.AddSubscriber(Of QuantityChangedMessage)(AddressOf Me.OnQuantityChanged)
            notifier.AddSubscriber(Of DataChangedMessage)(AddressOf OnDataChanged)
        End If
    End Sub
    ''' <summary>
    ''' Removes all registered events
    ''' </summary>
    Private Sub RemoveEventHandlers()

        If InDevelopmentEnvironment() = False Then
            Dim notifier = ServiceLocator.Current.GetInstance(Of INotificationService)()

            notifier.RemoveSubscriber(Me)
            ' Clearing the backing field also unhooks the AccessoriesChanged handler from the old
            ' data object.
            Me._DataObject = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Hands the string form of the new order code to the data object; _DataObject must be set,
    ''' which OnOrderCodeChanged checks before calling.
    ''' </summary>
    Private Sub UpdateDataObject(orderCode As ICode)
        Dim orderCodeString = orderCode.OrderCodeAsString
        Me._DataObject.Update(orderCodeString)
    End Sub

    Public Sub SetProductContent(control As Control)
        ' The old content is destroyed first; the tab is hidden when the module supplies no
        ' product page.
        Me.productTabPage.DestroyContent()
        Me.productTabPage.PageVisible = control IsNot Nothing

        If control IsNot Nothing Then
            control.BackColor = Color.White
            Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Me.productTabPage.Text = translationService.Translate("Product selection")
            Me.productTabPage.Controls.Add(control)
            control.Dock = DockStyle.Fill
        End If
        ' Always returns to the first tab, which raises SelectedPageChanged when the index changes
        ' and so refreshes the drawing state.
        Me.tabControl.SelectedTabPageIndex = 0
    End Sub

    Private Sub SetOrderCodeContent(control As Control)
        ' Replaces whatever order code control the previous module put into the panel.
        Me.orderCodePanel.DestroyContent()
        If control IsNot Nothing Then
            Me.orderCodePanel.Controls.Add(control)
            control.Dock = DockStyle.Fill
        End If
    End Sub

    Private Sub SetProductItem()
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' The previous module is disposed and the media viewer windows are closed before the new
        ' module exists, so nothing from the last product stays open.
        Me.ReleaseCysadexModule()
        CloseMediaWindows()

        Dim pluginName As String = Me._DataObject.PlugInName

        Dim _DataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        Dim preferSingleSelection As Boolean = True
        ' When the entry assembly is named genericmodule.unittest, the settings service is never
        ' asked and single selection stays preferred.
        If Not System.Reflection.Assembly.GetEntryAssembly().GetName().Name.ToLowerInvariant().Equals("genericmodule.unittest") Then
            preferSingleSelection = ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of SettingsApplicationData)(Nothing).PreferSingleSelection
        End If
        ' Example: plugin GENERIC_ADAPTER, ErpCategory Silencers and PreferSingleSelection False
        ' select the module by the category Silencers; every other combination selects it by the
        ' plugin name.
        If pluginName = "GENERIC_ADAPTER" AndAlso Me._DataObject.ErpCategory = "Silencers" AndAlso Not preferSingleSelection Then
            Me.CysadexModule = _DataService.GetModulByData(Me._DataObject, Me._DataObject.ErpCategory)
        Else
            Me.CysadexModule = _DataService.GetModulByData(Me._DataObject, pluginName)
        End If

        ' The item is Nothing for new objects; ShowHeader uses that to choose catalog or replace
        ' actions.
        Dim item As AbstractItem
        If Me._DataObject.Id.Equals(Guid.Empty) Then
            item = Nothing
        Else
            item = projectService.GetItemById(Me._DataObject.Id)
        End If

        ' These steps need CysadexModule set above. ShowHeader runs first so that the action set
        ' exists before EnableActions adjusts the buttons.
        Me.ShowHeader(item)
        Me.ShowModule()
        Me.ShowAccessories()
        Me.ShowVDIGraphic(Me._DataObject)
        Me.ShowSpecificationText()
        Me.ShowAccessoryControl()
        Me.EnableActions()
        SetTabStopForPlugin(pluginName)

        ' Only objects already in the project are saved after the view is rebuilt; new objects are
        ' not saved here.
        If Me._DataObject.Id.Equals(Guid.Empty) = False Then
            projectService.SaveData(Me._DataObject)
        End If
    End Sub

    Private Sub SetTabStopForPlugin(pluginName As String)
        ' Example: Silencers, in any case, turns tab stops off for the order code area and the tab
        ' control and leaves the accessory control unchanged. LabControl keeps the order code area
        ' on but turns the accessory control and the tab control off, because the second call
        ' overwrites tabControl.TabStop. Any other name turns everything on.
        Dim tabstop As Boolean = Not String.Compare(pluginName, "Silencers", True) = 0
        SetTabStopOfOrdercodeAndTabControl(tabstop)
        If tabstop Then
            Dim silencerTabControl As Boolean = Not String.Compare(pluginName, "LabControl", True) = 0
            SetTabStopOfAccessoryAndTabControl(silencerTabControl)
        End If
    End Sub

    Private Sub SetTabStopOfOrdercodeAndTabControl(tabstop As Boolean)
        Me.ordercodeGroup.TabStop = tabstop
        Me.tlpOC_ActionButtons.TabStop = tabstop
        Me.tabControl.TabStop = tabstop
        SetTabStopRecursice(Me.orderCodePanel, tabstop)
    End Sub

    Private Sub SetTabStopOfAccessoryAndTabControl(tabstop As Boolean)
        Me.tabControl.TabStop = tabstop
        SetTabStopRecursice(Me.accessoryControl, tabstop)
    End Sub

    ''' <summary>
    ''' Depth-first: sets the given control and every descendant, however deep.
    ''' </summary>
    Private Sub SetTabStopRecursice(parentcontrol As Control, tabstop As Boolean)
        parentcontrol.TabStop = tabstop
        For Each subctrl In parentcontrol.Controls.OfType(Of Control)()
            SetTabStopRecursice(subctrl, tabstop)
        Next
    End Sub

    Public Sub ShowHeader(item As AbstractItem)
        ' In service mode the only action offered is ExportToClient, and only for modules that can
        ' show a drawing or whose type is named XCubeModule. The early return means Undo and Redo
        ' are never added in this mode.
        If ServiceLocator.Current.GetInstance(Of IEnvironmentService)().IsRunningAsService Then
            If Me.CysadexModule.CanShowVDIGraphic OrElse Me.CysadexModule.GetType().Name = "XCubeModule" Then
                Me.actionButtons.AvailableActions = ActionButtons.ButtonActions.ExportToClient
            Else
                Me.actionButtons.AvailableActions = ActionButtons.ButtonActions.None
            End If
            Me.SetTitle(Nothing)
            Return
        ElseIf item Is Nothing Then
            If AllowReplace Then
                Me.actionButtons.AvailableActions = ActionButtons.ButtonActions.ReplacePosition Or ActionButtons.ButtonActions.ResetDefaults Or ActionButtons.ButtonActions.AddNewPosition
            Else
                Me.actionButtons.AvailableActions = ActionButtons.ButtonActions.CatalogMode
            End If
            Me.SetTitle(Nothing)
        Else
            ' Sub-items get position mode; other existing items get accept, revert and add.
            If TypeOf item Is ProductSubItem Then
                Me.actionButtons.AvailableActions = ActionButtons.ButtonActions.PositionMode
            Else
                Me.actionButtons.AvailableActions = ActionButtons.ButtonActions.AcceptChanges Or ActionButtons.ButtonActions.RevertChanges Or ActionButtons.ButtonActions.AddNewPosition
            End If

            Me.SetTitle(item.Title)
        End If

        ' Undo and Redo are OR-ed onto whichever set was chosen. Example: an existing non-sub item
        ' that supports undo ends with AcceptChanges, RevertChanges, AddNewPosition, Redo and
        ' Undo.
        If Me.DataObject IsNot Nothing AndAlso Me.DataObject.SupportsUndoRedo Then
            Me.actionButtons.AvailableActions = Me.actionButtons.AvailableActions Or ActionButtons.ButtonActions.Redo Or ActionButtons.ButtonActions.Undo
        End If
    End Sub

    ''' <summary>
    ''' Sets the title of the current tabPage
    ''' </summary>
    ''' <param name="title">the current title</param>
    Public Sub SetTitle(title As String) Implements IContentEditor.SetTitle
        ' Builds the order code group caption from the title, the translated label and an optional
        ' country-of-origin suffix.
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim orderCodeCountryOfOrigin As String = String.Empty

        If Me.DataObject IsNot Nothing AndAlso Me.DataObject.Code IsNot Nothing Then
            ' The suffix is looked up only when the market area equals FENTARIO, ignoring case.
            ' The series is used as a filter, and SingleOrDefault throws if more than one
            ' description row matches it.
            If ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase) Then
                Dim specificationFilter = New EqualCondition(NodeDescriptionLegacy.Column.Serie, Me.DataObject.Code.Serie)
                Dim specificationData = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository).Where(specificationFilter) _
                                        .SingleOrDefault
                If (specificationData IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(specificationData.CountryOfOrigin)) Then
                    orderCodeCountryOfOrigin = String.Format(" ({0})", translationService.Translate(specificationData.CountryOfOrigin))
                End If
            End If
        End If

        ' A null or empty title becomes the translated New Line. Example: title Pos 1 with no
        ' suffix gives "Pos 1: Order code ", and Trim removes the trailing space.
        Dim newTitle As String = If(String.IsNullOrEmpty(title), translationService.Translate("New Line"), title)
        Me.ordercodeGroup.Text = $"{newTitle}: {translationService.Translate("Order code")} {orderCodeCountryOfOrigin}".Trim()
    End Sub

    ''' <summary>
    ''' Close all MediaViewerForm forms
    ''' </summary>
    Private Shared Sub CloseMediaWindows()
        ' The forms are copied to a list first, because closing a form removes it from OpenForms
        ' while the loop is running.
        Dim forms As List(Of MediaViewerForm) = Application.OpenForms.OfType(Of MediaViewerForm).ToList()
        For Each child As MediaViewerForm In forms
            child.Close()
        Next
    End Sub

    Private Sub ShowAccessories()
        ' Accessories come from the module, not from the data object;
        ' dataObject_AccessoriesChanged later refreshes them from the data object.
        If Me.CysadexModule.CanShowAccessories() Then
            Me.SetAccesories(Me.CysadexModule.GetAccessoryData())
        Else
            Me.DisableAccessories()
        End If
    End Sub

    Private Sub ShowModule()
        ' The product page is set before the order code control, and SetProductContent resets the
        ' selected tab.
        Dim productPage As Control = Me.CysadexModule.GetProductPage()
        Dim orderCodeControl As Control = Me.CysadexModule.OrderCodeControl()

        Me.SetProductContent(productPage)
        Me.SetOrderCodeContent(orderCodeControl)
        Me.BringToFront()
    End Sub

    Private Sub SetAccesories(data As IAccessoryData)
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.accessoriesTabPage.Text = translationService.Translate("Accessories")
        Me.accessoriesTabPage.PageVisible = True
        ' The sub-position flag is passed along so that the accessories panel can treat
        ' sub-positions differently.
        Me.AccessoriesPanel1.UpdateAccesories(data, IsSubPosition)
    End Sub

    Private Sub DisableAccessories()
        Me.accessoriesTabPage.PageVisible = False
    End Sub

    Private Sub SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tabControl.SelectedPageChanged
        ' Any tab switch re-evaluates the drawing, so the viewer updates only once the drawing tab
        ' becomes selected.
        If Me.CysadexModule IsNot Nothing Then
            ShowVDIGraphic(Me.DataObject)
        End If
    End Sub

    Private Sub ReleaseCysadexModule()
        If Me.CysadexModule IsNot Nothing Then
            Me.CysadexModule.Dispose()
        End If

        ' Setting Nothing lets SelectedPageChanged, OnOrderCodeChanged and OnDataChanged skip
        ' their work while no module exists.
        Me.CysadexModule = Nothing
    End Sub

    Private Sub ShowSpecificationText()
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.specificationTextTabPage.Text = translationService.Translate("Order details")
        ' A module without a product data object counts as not disabling the order details text.
        Dim isSpecificationDisabled = If(Me.CysadexModule.ProductDataObject IsNot Nothing, Me.CysadexModule.ProductDataObject.DisableSpecificationText, False)
        ' Visible only when the module can show the text and the product data does not disable it;
        ' OnDataChanged applies the same rule.
        Me.specificationTextTabPage.PageVisible = Me.CysadexModule.CanShowSpecificationText() AndAlso Not isSpecificationDisabled
    End Sub

    ''' <summary>
    ''' Enables/Disables AccessoryControl 
    ''' </summary>
    Private Sub ShowAccessoryControl()
        ' Hidden when the module has no accessory control or the data object disallows it. The
        ' blank title or caption falls back to the translated Accessories.
        If Not Me._DataObject Is Nothing Then
            If Not CysadexModule.HasAccessoryControl() OrElse Not Me._DataObject.CanShowAccessoryControl Then
                accessoryControl.Visible = False
            Else
                accessoryControl.Visible = True
                Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

                Dim accessoryTitel = translationService.Translate(CysadexModule.GetAccessoryTitle())
                Dim accessoryCaption = translationService.Translate(CysadexModule.GetAccessoryCaption())

                Dim accessoryControlContent = CysadexModule.GetAccessoryControl()
                Dim defaultCaption As String = translationService.Translate("Accessories")
                accessoryControlContent.Text = CYSADEX.Core.Extensions.VBLang.IIf(Not String.IsNullOrWhiteSpace(accessoryTitel), accessoryTitel, defaultCaption)
                accessoryControl.Text = CYSADEX.Core.Extensions.VBLang.IIf(Not String.IsNullOrWhiteSpace(accessoryCaption), accessoryCaption, defaultCaption)

                accessoryControlContent.Dock = DockStyle.Fill
                ' The panel is cleared first so that it holds only the current module's control.
                accessoryControl.Controls.Clear()
                accessoryControl.Controls.Add(accessoryControlContent)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles the Reset Button to reset default values
    ''' </summary>
    Private Sub OnResetButtonClick()
        ' The series is read before ResetData and then used to fetch the default order code. The
        ' new object is assigned through the DataObject property, so its rebuild logic applies.
        If Me._DataObject IsNot Nothing Then
            Dim code = Me._DataObject.Code
            Dim oldSerie = code.Serie
            Dim pluginName = Me._DataObject.PlugInName

            Dim dataService = ServiceLocator.Current.GetInstance(Of IDataService)()
            dataService.ResetData(code, pluginName)

            Dim newOrderCode = dataService.GetDefaultOrderCodeBySerie(oldSerie, pluginName)
            Me.DataObject = dataService.GetDataBySerie(Of IProductData)(newOrderCode, pluginName)
        End If
    End Sub

    Private Sub ActionButtons_ActionSelected(sender As Object, e As ActionButtons.ActionSelectedEventArgs) Handles actionButtons.ActionSelected
        ' Starts as True, so ResetDefaults, which raises no event, still clears the dirty flag.
        Dim accepted As Boolean = True
        Select Case e.SelectedAction
            Case ActionButtons.ButtonAction.AcceptChanges
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.UpdatePosition, False))
            Case ActionButtons.ButtonAction.RevertChanges
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.RevertPosition, False))
            Case ActionButtons.ButtonAction.AddNewPosition
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.AddToProject, False))
            Case ActionButtons.ButtonAction.ReplacePosition
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.ReplacePosition, False))
            Case ActionButtons.ButtonAction.ResetDefaults
                Me.OnResetButtonClick()
            Case ActionButtons.ButtonAction.ExportToClient
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.ExportToClient, False))
            Case ActionButtons.ButtonAction.Undo
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.Undo, False))
            Case ActionButtons.ButtonAction.Redo
                accepted = Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.Redo, False))
        End Select

        ' The dirty flag is cleared after every action, unless a handler cancelled the command.
        If accepted AndAlso Not CYSADEX.Core.Extensions.VBLang.IsNothing(DataObject) Then
            DataObject.IsDirty = False

        End If
    End Sub
    ''' <summary>
    ''' Set Enabled-Property of ActionBar Controls to mask
    ''' </summary>
    Private Sub EnableActions()
        ' Visibility follows the module alone; enabling also needs the data object's
        ' CanShowActionBar. Undo and Redo buttons are not touched here.
        Me.actionButtons.Visible = CysadexModule.HasActionButtons()
        If Me._DataObject IsNot Nothing Then
            Dim enabled = Me._DataObject.CanShowActionBar AndAlso CysadexModule.HasActionButtons()
            With Me.actionButtons
                .ResetDefaultsButton.Enabled = enabled
                .AddNewPositionButton.Enabled = enabled
                .RevertChangesButton.Enabled = enabled
                .AcceptChangesButton.Enabled = enabled
                .ReplacePositionButton.Enabled = enabled
                .ExportToClientButton.Enabled = enabled
            End With
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Ctrl with plus or numpad plus adds to the project, and Ctrl+Enter updates the position,
        ' each only when that action is in AvailableActions. The key is consumed even if a handler
        ' cancels, and unlike the buttons the dirty flag is not cleared here.
        If keyData = (Keys.Control Or Keys.Oemplus) Or keyData = (Keys.Control Or Keys.Add) Then
            If (Me.actionButtons.AvailableActions And ActionButtons.ButtonActions.AddNewPosition) = ActionButtons.ButtonActions.AddNewPosition Then
                Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.AddToProject, False))
                Return True
            End If
        ElseIf keyData = (Keys.Control Or Keys.Enter) Then
            If (Me.actionButtons.AvailableActions And ActionButtons.ButtonActions.AcceptChanges) = ActionButtons.ButtonActions.AcceptChanges Then
                Me.RaiseCommandClick(New CommandClickEventArgs(ContentPanelCommand.UpdatePosition, False))
                Return True
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Focus is forwarded to the order code panel so that keyboard input starts there.
    ''' </summary>
    Private Sub ProductPanel_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.orderCodePanel.Focus()
    End Sub

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' Only the first panel rebuilds. Without a data object the module just stays released.
        If Me.IsFirstControl Then
            Me.ReleaseCysadexModule()
            If Me._DataObject IsNot Nothing Then
                Me.SetProductItem()
            End If
        End If
    End Sub

    Private Sub SystemOfUnitsChanged(message As SystemOfUnitsChangedMessage)

        ' If the original order code already has additional infos, they are replaced by unit infos
        ' for the chosen system. Example: Imperial/USA units gives Flow cfm and Pressure in_wg. An
        ' unknown system name leaves them cleared.
        If Me.IsFirstControl Then
            Me.ReleaseCysadexModule()
            If Me._DataObject IsNot Nothing Then
                Try
                    Dim orderCode As IOrderCode = DirectCast(Me._DataObject.Code.OriginalOrderCode, IOrderCode)
                    If orderCode.GetAdditionalInfos.Count > 0 Then

                        Dim systemOfUnits As String = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnits

                        orderCode.ClearOrderCodeAdditionalInfo()

                        If "SI units with m³/h" = systemOfUnits Then
                            orderCode.AddOrderCodeAdditionalInfo("Unit", "Flow", "m3_h")
                            orderCode.AddOrderCodeAdditionalInfo("Unit", "Pressure", "Pa")
                        ElseIf "SI units with l/s" = systemOfUnits Then
                            orderCode.AddOrderCodeAdditionalInfo("Unit", "Flow", "l_s")
                            orderCode.AddOrderCodeAdditionalInfo("Unit", "Pressure", "Pa")
                        ElseIf "Imperial/USA units" = systemOfUnits Then
                            orderCode.AddOrderCodeAdditionalInfo("Unit", "Flow", "cfm")
                            orderCode.AddOrderCodeAdditionalInfo("Unit", "Pressure", "in_wg")
                        End If

                    End If

                Catch ex As Exception

                End Try
                ' Runs even when the block above threw, because its exceptions are caught and
                ' ignored.
                Me.SetProductItem()
            End If
        End If
    End Sub

    Private Sub OnOrderCodeChanged(message As OrderCodeChangedMessage)
        If Me.CysadexModule IsNot Nothing Then
            ' Applies only to a matching plugin name, ignoring case. It refreshes accessories, the
            ' drawing and order details without rebuilding the module.
            If (Me.DataObject IsNot Nothing AndAlso String.Compare(Me.DataObject.PlugInName, message.OrderCode.PlugInName, StringComparison.InvariantCultureIgnoreCase) = 0) Then
                Me.UpdateDataObject(message.OrderCode)
                Me.ShowAccessories()
                Me.ShowVDIGraphic(Me.DataObject)
                Me.ShowSpecificationText()
            End If
        End If
    End Sub

    Private Sub OnDataChanged(message As DataChangedMessage)
        ' Re-evaluates order details visibility with the same rule as ShowSpecificationText;
        ' without a module or product data nothing changes.
        If Me.CysadexModule IsNot Nothing AndAlso Me.CysadexModule.ProductDataObject IsNot Nothing Then
            Me.specificationTextTabPage.PageVisible = Me.CysadexModule.CanShowSpecificationText() AndAlso Not Me.CysadexModule.ProductDataObject.DisableSpecificationText
        End If
    End Sub

    Private Sub OnQuantityChanged(message As QuantityChangedMessage)
        If Me.DataObject IsNot Nothing Then
            ' DirectCast requires the data object to implement IErpData and throws if it does not.
            DirectCast(Me.DataObject, IErpData).Quantity = message.Quantity
        End If
    End Sub

    Private Sub dataObject_AccessoriesChanged(e As PropertyChangedEventArgs) Handles _DataObject.AccessoriesChanged
        ' Uses the data object's own accessory data together with the current sub-position flag.
        Me.AccessoriesPanel1.UpdateAccesories(_DataObject.GetAccessoryData(), IsSubPosition)
    End Sub
    ''' <summary>
    ''' VDI-Tab
    ''' </summary>
    Private Sub ShowVDIGraphic(productData As IProductData)
        ' Tab visibility comes from the module. The viewer is enabled and updated only while the
        ' drawing tab is visible and selected, so a hidden drawing is never rendered;
        ' CysadexModule must be set.
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Me.vdiTabPage.Text = translationService.Translate("Drawing")
        Me.vdiTabPage.PageVisible = Me.CysadexModule.CanShowVDIGraphic()
        Me.vdiControl.Enabled = Me.vdiTabPage.PageVisible AndAlso Me.IsDrawingSelectedTabPage
        If Me.vdiControl.Enabled Then
            Me.vdiControl.UpdateViewer(productData)
        End If
    End Sub

End Class
End Namespace
