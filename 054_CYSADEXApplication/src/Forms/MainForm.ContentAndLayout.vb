' Decides what the main form's content area shows, keeps the dock panel layout across sessions,
' and guards leaving or closing against unsaved project changes. Opening a project file goes
' through the ShowProject overloads: it checks the project's market area against the current
' country settings, and on a mismatch or load failure it reports the problem and falls back to the
' parameterless ShowProject. The gallery, wizard container, product item and startup views each
' clear the "MainApplicationStatusBar" text and set tvwProject.DataInEditor before their panel is
' brought to front. AllowLeave is the single gate used by FormClosing; it asks the current
' IContentEditor first, then offers to save a dirty project. Most event handlers return at once
' when EnvironmentHelper reports a development environment.
Imports System.Configuration
Imports System.Threading

Imports CommonServiceLocator

Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes

Imports CYSADEX.Application.StaticClasses
Imports CYSADEX.Common.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Logging
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.MyFentario.API
Imports CYSADEX.Productgroup.ErpConnect

Namespace Forms
  Partial Public Class MainForm
    Inherits XtraForm
    Implements IBarKeeper

#Region "Methods"
    ''' <summary>
    ''' A Nothing or non-existent file is ignored without any message. forceInitialization is True
    ''' only for the project passed at startup; in that case the current project is not cleared
    ''' before the fallback ShowProject().
    ''' </summary>
    Private Sub ShowProject(ByVal fileInfo As IO.FileInfo, ByVal Optional forceInitialization As Boolean = False)
      If fileInfo Is Nothing Then Return
      If Not fileInfo.Exists Then Return

      Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
      Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
      Dim trans = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

      Me.mnuViewSingleSelection.Enabled = True

      Try
        Dim projectItem = projectService.LoadProject(fileInfo)
        ' The project opens directly when its market area equals the one of the configured country
        ' or when it has no market area at all; otherwise the user is told which countries belong
        ' to the project's market area.
        If settingsService.GetSettings(Of SettingsUnitsData).CountryObject.Marketarea4Country = projectItem.MarketArea _
            Or projectItem.MarketArea Is Nothing Then
          Me.ShowProject(projectItem)
        Else
          Dim mareaCountries = SettingsUnitsValues.GetCountriesInMarketarea(projectItem.MarketArea).ToArray
          Dim countriesString As New Text.StringBuilder

          ' lineLng grows by the characters appended in each pass (it subtracts the old builder
          ' length and adds the new one), and a line break is added once it passes 64. Example
          ' with Germany, Austria, Switzerland: "Germany, " brings 34 to 43, "Austria or " to 54,
          ' "Switzerland" to 65, so a break follows and lineLng restarts at 0. Items are separated
          ' by ", " except the last pair, which is joined by the translated "or".
          Dim lineLng = 34
          For cIndex = 0 To mareaCountries.Count - 1
            lineLng -= countriesString.Length
            countriesString.Append(trans.Translate(mareaCountries(cIndex).Presentation))
            If cIndex < mareaCountries.Count - 2 Then
              countriesString.Append(", ")
            ElseIf cIndex < mareaCountries.Count - 1 Then
              countriesString.Append(" ").Append(trans.Translate("or")).Append(" ")
            End If
            lineLng += countriesString.Length
            If lineLng > 64 Then
              lineLng = 0
              countriesString.Append(VBLang.ControlChars.NewLine)
            End If
          Next

          XtraMessageBox.Show(
            String.Format(
              trans.Translate("This project can not be opened as the market area has changed.{0}Please change the Market area to {1} and retry."),
                    VBLang.ControlChars.NewLine, countriesString.ToString),
              "FENTARIO Easy Product Finder", MessageBoxButtons.OK, MessageBoxIcon.Information)
          ' At startup there is no prior project to discard, so only a user-initiated open clears
          ' the loaded project before showing the default one.
          If Not forceInitialization Then
            projectService.Clear()
          End If
          Me.ShowProject()
        End If
      Catch ex As IO.FileLoadException
        XtraMessageBox.Show(String.Format(
        trans.Translate("Error opening file '%1'. The file was not found or contains invalid data.").Replace("'%1'", "{0}"),
                          ex.FileName),
        "FENTARIO Easy Product Finder",
        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        If Not forceInitialization Then
          projectService.Clear()
        End If
        Me.ShowProject()
      End Try
    End Sub

    Protected Sub ShowProject(ByVal fileName As String, ByVal Optional forceInitialization As Boolean = False)
      Dim fileInfo As New IO.FileInfo(fileName)
      Me.ShowProject(fileInfo, forceInitialization)
    End Sub

    ''' <summary>
    ''' Returns False when the current editor refuses to be left or the user cancels; True when no
    ''' project is bound, the project is unchanged, the user discards changes (the project is then
    ''' cleared), or after an exception has been shown. For Save, the result of
    ''' FileManager.SaveProject decides.
    ''' </summary>
    Private Function AllowLeave() As Boolean
      If Not Me.CanSwitchContent() Then
        Return False
      End If

      If Me.tvwProject.DataSource Is Nothing Then
        Return True
      End If

      Dim trans = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
      ' The prompt text is built before checking IsDirty, so the title is read even when no prompt
      ' is shown.
      Dim message = String.Format(trans.Translate("The project {0} has been changed. Do you want to save the changes?"), DirectCast(Me.tvwProject.DataSource, AbstractItem).Title.Trim)
      Try
        If DirectCast(Me.tvwProject.DataSource, AbstractItem).IsDirty Then
          Dim selResult = UserRequest.Show(
            message,
            UserRequest.RequestType.Save Or UserRequest.RequestType.DontSave)
          Select Case selResult
            Case UserRequest.RequestType.Save
              Return FileManager.SaveProject(True)

            Case UserRequest.RequestType.DontSave
              Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
              projectService.Clear()
              Return True

            Case UserRequest.RequestType.Cancel
              Return False
          End Select
        End If
      Catch ex As Exception
        ExceptionDialog.Show(ex, True)
      End Try

      Return True
    End Function

    Public Sub SetStatusBarText(ByVal message As String) Implements IBarKeeper.SetStatusBarText
      Me.sbStatusText.Caption = message
    End Sub

    ''' <summary>
    ''' Maps a Boolean onto the dock panel's Show and Hide calls.
    ''' </summary>
    Private Shared Sub ShowHidePanel(ByVal panel As DockPanel, ByVal isVisible As Boolean)
      If isVisible Then
        panel.Show()
      Else
        panel.Hide()
      End If
    End Sub

    Private Sub ShowProductItem(ByVal dataObject As IProductData)
      Me.UpdateProductPanelDataObject(dataObject)
    End Sub

    ''' <summary>
    ''' Under VDI, DataIdChangedMessage is published only when both the old and the new object exist
    ''' and their Ids differ; this must happen before productPanel.DataObject is replaced, because
    ''' the old Id is read from it.
    ''' </summary>
    Private Sub UpdateProductPanelDataObject(ByVal dataObject As IProductData)
      Dim statuService = ServiceLocator.Current.GetInstance(Of IStatusService)()
      statuService.SetStatus("MainApplicationStatusBar", String.Empty)
      Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
#If VDI Then
      If (Me.productPanel.DataObject IsNot Nothing AndAlso dataObject IsNot Nothing AndAlso Me.productPanel.DataObject.Id <> dataObject.Id) Then
        notificationService.Publish(New DataIdChangedMessage(dataObject.Id))
      End If
#End If
      Me.tvwProject.DataInEditor = dataObject
#If VDI Then
      Me.productPanel.DataObject = dataObject
#End If
      ' Each call keeps the form at a floor of 1024x768. For example, 1200x900 stays 1200x900
      ' and 800x600 becomes 1024x768.
      Me.Size = New Size(If(Me.Size.Width > 1024, Me.Size.Width, 1024), If(Me.Size.Height > 768, Me.Size.Height, 768))
    End Sub

    ''' <summary>
    ''' Because of the Conditional attribute, calls to this method are removed from builds without
    ''' the DEBUG symbol; even in DEBUG builds the grid is updated only while it is visible.
    ''' </summary>
    <Diagnostics.Conditional("DEBUG")>
    Private Sub UpdatePropertyGrid(dataObject As Object)
      If Me.PropertyGridItem.Visible Then
        Me.PropertyGridItem.SelectedObject = dataObject
        Me.PropertyGridItem.Update()
      End If
    End Sub

    ''' <summary>
    ''' Clears the status text and the object in the editor, then shows the project panel; nothing
    ''' happens in the development environment.
    ''' </summary>
    Private Sub ShowStartupItem()
      If EnvironmentHelper.InDevelopmentEnvironment Then
        Return
      End If

      ServiceLocator.Current.GetInstance(Of IStatusService)().SetStatus("MainApplicationStatusBar", String.Empty)
      Me.tvwProject.DataInEditor = Nothing
      Me.pnlProject.BringToFront()
    End Sub

    ''' <summary>
    ''' Project settings are shown only if the current editor is not an IContentEditor or agrees to
    ''' leave its edit; without the PROJECT_PANEL symbol the method has no effect.
    ''' </summary>
    Private Sub ShowGlobalSettings(ByVal items As CYSADEX.Core.Model.Projects.ProjectItem, ByVal defaultSettingsView As Boolean)
      Dim editor As Control = Me.GetCurrentEditor()
      Dim iEditor As IContentEditor = TryCast(editor, IContentEditor)
      If iEditor Is Nothing OrElse iEditor.CanLeaveCurrentEdit Then
#If PROJECT_PANEL Then
        Me.pnlGlobalSettings.ShowProjectSettings(items, defaultSettingsView)
#End If
      End If
    End Sub

    ''' <summary>
    ''' Narrows subNodes, in place through ByRef, to the entries the product tree currently shows.
    ''' For the first product node, children whose names are in HiddenNodes are dropped; for any
    ''' other node, each entry is kept when a visible child of the matching tree node has the same
    ''' Name column value. The kept entries stay in the order of subNodes.
    ''' </summary>
    Private Sub RemoveGalleryItemsIfNotInProductTree(ByVal node As CYSADEX.Data.Models.NodeDescriptionLegacy, ByRef subNodes As List(Of CYSADEX.Data.Models.NodeDescriptionLegacy))
      Dim inProductTree As New List(Of CYSADEX.Data.Models.NodeDescriptionLegacy)
      If node.Name = FIRSTPRODUCT_NODENAME Then
        For Each child In subNodes
          If Not Me.tvwProduct.HiddenNodes.Contains(child.Name) Then
            inProductTree.Add(child)
          End If
        Next
      Else
        Dim productGroupNode As TreeListNode = GetNodeByName(node.Name, Me.tvwProduct.TreeList.Nodes(0))
        For Each nodeInfo In subNodes

          For Each child As TreeListNode In productGroupNode.Nodes
            If child.Visible Then
              If child.GetValue(Data.Models.NodeDescriptionLegacy.Column.Name.ToString).ToString = nodeInfo.Name Then
                inProductTree.Add(nodeInfo)
              End If
            End If
          Next
        Next
      End If

      subNodes = inProductTree
    End Sub

    ''' <summary>
    ''' Depth-first search in tree order over visible nodes only: a hidden node and its whole
    ''' subtree are skipped, the root itself is never compared, and the first match wins. Returns
    ''' Nothing when no visible node has that name.
    ''' </summary>
    Private Function GetNodeByName(ByVal nodeName As String, ByVal root As TreeListNode) As TreeListNode
      For Each node As TreeListNode In root.Nodes
        If node.Visible Then
          If (node.GetValue(Data.Models.NodeDescriptionLegacy.Column.Name.ToString).ToString = nodeName) Then
            Return node
          Else
            Dim ret As TreeListNode = GetNodeByName(nodeName, node)
            If ret IsNot Nothing Then Return ret
          End If
        End If
      Next
      Return Nothing
    End Function

    ''' <summary>
    ''' Clears the editor object, re-enables single selection, then builds the gallery from the
    ''' visible child nodes of the chosen node after removing those not visible in the product tree.
    ''' </summary>
    Private Sub GenerateGalleryItems(ByVal node As CYSADEX.Data.Models.NodeDescriptionLegacy)
      Me.tvwProject.DataInEditor = Nothing
      Me.mnuViewSingleSelection.Enabled = True
      Dim visibleRows = ProductService.GetVisibleNodes()
      Dim productGroups = ProductService.GetVisibleChildNodes(node.Name, False, visibleRows).ToList
      RemoveGalleryItemsIfNotInProductTree(node, productGroups)
      Me.pnlGallery.Init(productGroups)
    End Sub

    Private Sub ShowGalleryItem(ByVal node As CYSADEX.Data.Models.NodeDescriptionLegacy)
      ServiceLocator.Current.GetInstance(Of IStatusService)().SetStatus("MainApplicationStatusBar", String.Empty)
      Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
      Dim networkService = ServiceLocator.Current.GetInstance(Of INetworkService)()

      ' For this node the configurator page opens in the browser, in German when the configured
      ' two-letter language is "DE" and in English otherwise.
      If (node.Titel = "X-FAN") Then
        Dim isoCode = settingsService.GetSettings(Of SettingsUnitsData).TwoLetterISOLanguageName
        If (isoCode = "DE") Then
          networkService.OpenInDefaultBrowser("http://www.fan-configurator.example/konfigurator")
        Else
          networkService.OpenInDefaultBrowser("http://www.fan-configurator.example/en/configurator")
        End If
      End If

      ' These replacement-controller nodes open a request or order form in the browser; for all
      ' nodes the gallery is still generated and shown below.
      Select Case node.Name
        Case "ReplacementControllerLABCONTROL", "ReplacementControllerFENTARIOUniversal"
          networkService.OpenInDefaultBrowser("https://www.vendor.example/replacement-controller-request-form")
        Case "ReplacementControllerVaryControl"
          networkService.OpenInDefaultBrowser("https://www.vendor.example/varycontrol-replacement-controller-order-form")
      End Select

      Me.GenerateGalleryItems(node)
      Me.pnlGallery.BringToFront()
    End Sub

    Private Sub ShowContainerItem(containerData As IWizardData, ByVal containerPage As Control)
      ' The Static local creates one ExplorerTree for this form instance and reuses it on every
      ' call; it becomes the active explorer, and the previously active one is refreshed, which
      ' can be the same object on repeated calls.
      Static explorerContainer As New ExplorerTree
      Dim currentExplorerTree = ExplorerTree.ActiveExplorer
      ExplorerTree.ActiveExplorer = explorerContainer
      If currentExplorerTree IsNot Nothing Then currentExplorerTree.Refresh()
      Me.tvwProject.DataInEditor = containerData
      ServiceLocator.Current.GetInstance(Of IStatusService)().SetStatus("MainApplicationStatusBar", String.Empty)
#If VDI Then
      ' Under VDI the product panel is detached so it no longer shows the previous product while
      ' the wizard is in front.
      Me.productPanel.DataObject = Nothing
#End If
      ' The data object is assigned before the content control so the page is set into a wizard
      ' that already holds its data.
      Me.pnlwizard.DataObject = containerData
      Me.pnlwizard.SetContentControl(containerPage)
      Me.pnlwizard.BringToFront()
    End Sub

    ''' <summary>
    ''' Skipped while _PreventLayoutSave is set; any write error is swallowed so closing the form is
    ''' never blocked by it.
    ''' </summary>
    Private Sub SaveDockLayout()
      If _PreventLayoutSave Then Return
      Try
        Me.dmDockPanels.SaveLayoutToXml(DockLayoutFilePath)
      Catch
      End Try
    End Sub

    ''' <summary>
    ''' After a restore the favorites and properties panels are always hidden, and the view menu
    ''' toggles are synced to the restored panel visibility.
    ''' </summary>
    Private Sub RestoreDockLayout()
      Try
        If System.IO.File.Exists(DockLayoutFilePath) Then
          Me.dmDockPanels.RestoreLayoutFromXml(DockLayoutFilePath)
          Me.DockingPanelFavorites.Hide()
          Me.DockPanelProperties.Hide()
          Me.mnuViewFavorites.Down = Me.DockingPanelFavorites.Visibility <> DockVisibility.Hidden
          Me.mnuViewProduct.Down = Me.DockPanelProducts.Visibility <> DockVisibility.Hidden
          Me.mnuViewProject.Down = Me.DockPanelProject.Visibility <> DockVisibility.Hidden
          Me.mnuDebugProperties.Down = Me.DockPanelProperties.Visibility <> DockVisibility.Hidden
        Else
          Me.DockingPanelFavorites.Hide()
          Me.DockPanelProperties.Hide()
        End If
      Catch ex As Exception
        ' An unreadable layout file is deleted and _ForceRestart is set so FormClosing skips the
        ' save prompt and does not write the layout again; OK restarts the application, Cancel
        ' exits it. If the file no longer exists, the error is ignored.
        If System.IO.File.Exists(DockLayoutFilePath) Then
          System.IO.File.Delete(DockLayoutFilePath)

          _ForceRestart = True
          ' {0} becomes a line break and {1} a line break followed by the layout file path.
          Dim selection = XtraMessageBox.Show(String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Error reading file {1}.{0}This application must be restarted."), VBLang.ControlChars.NewLine, VBLang.ControlChars.NewLine & DockLayoutFilePath), "Fentario CYSADEX", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)

          Select Case selection
            Case DialogResult.OK
              System.Windows.Forms.Application.Restart()
            Case DialogResult.Cancel
              System.Windows.Forms.Application.Exit()
          End Select
        End If
      End Try
    End Sub

    Private Sub UpdateSearchItems()
      Me.searchItemBindingSource.DataSource = (GetSearchItems(ServiceLocator.Current.GetInstance(Of ITranslatingService)()))
    End Sub

    ''' <summary>
    ''' The editor is taken to be the first child of PanelContainer; Nothing when the container is
    ''' empty.
    ''' </summary>
    Private Function GetCurrentEditor() As Control
      If Me.PanelContainer.Controls.Count > 0 Then
        Return Me.PanelContainer.Controls(0)
      Else
        Return Nothing
      End If
    End Function

    Private Function GetProjectRootNode() As TreeListNode
      If Me.tvwProject.TreeList.Nodes.Any Then
        Return Me.tvwProject.TreeList.Nodes(0)
      Else
        Return Nothing
      End If
    End Function

    Private Sub SelectProjectRoot()
      Me.tvwProject.TreeList.SetFocusedNode(GetProjectRootNode)
    End Sub

    ''' <summary>
    ''' Content can always switch when no editor is present or the editor does not implement
    ''' IContentEditor.
    ''' </summary>
    Public Function CanSwitchContent() As Boolean
      Dim editor As IContentEditor = TryCast(GetCurrentEditor, IContentEditor)
      If editor IsNot Nothing Then
        Return editor.CanLeaveCurrentEdit
      Else
        Return True
      End If
    End Function

    ''' <summary>
    ''' An activated ErpAgent always forces auto-save; otherwise the "autoSave" app setting decides.
    ''' A missing setting or one Boolean.TryParse rejects, such as "yes", gives False; "true" or
    ''' "True" gives True.
    ''' </summary>
    Private Function IsAutoSave() As Boolean
      If (ErpAgent.Instance.IsActivated) Then
        Return True
      End If

      Dim stringIsAutosave = ConfigurationManager.AppSettings("autoSave")
      If stringIsAutosave Is Nothing Then Return False
      Dim autoSaveValue As Boolean
      If Boolean.TryParse(stringIsAutosave, autoSaveValue) Then
        Return autoSaveValue
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' Handles KeyBoard events 
    ''' </summary>
    ''' <remarks>
    ''' Opens controller popup for searchLookupEdit when pressing F3 key (without selecting by mouse)
    ''' </remarks>

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message,
                                               ByVal keyData As System.Windows.Forms.Keys) _
                                               As Boolean

      ' F3 is reported as handled even when the lookup cannot open, so the key is never passed to
      ' the base handler.
      Select Case keyData
        Case Keys.F3
          If Me.searchLookupEdit.CanOpenEdit Then
            Me.searchLookupEdit.PerformClick()
            System.Windows.Forms.SendKeys.Send("{F4}") 'Workaround
          End If
          Return True
#If MYFENTARIO Then
        ' Each shortcut sets the web shop environment before clicking the export item, so the
        ' export uses it, and then keeps that menu item visible.
        Case (Keys.Control Or Keys.T)
          ServiceLocator.Current.GetInstance(Of WebShopApi).CurrentEnvironment = WebShopApi.Environments.Integration
          Me.mnuFileWebShopExport.PerformClick()
          Me.mnuFileWebShopExport.Visibility = BarItemVisibility.Always
          Return True
        Case (Keys.Control Or Keys.Shift Or Keys.T)
          ServiceLocator.Current.GetInstance(Of WebShopApi).CurrentEnvironment = WebShopApi.Environments.Test
          Me.mnuFileWebShopExport.PerformClick()
          Me.mnuFileWebShopExport.Visibility = BarItemVisibility.Always
          Return True
        Case (Keys.Control Or Keys.Alt Or Keys.T)
          ServiceLocator.Current.GetInstance(Of WebShopApi).CurrentEnvironment = WebShopApi.Environments.Production
          Me.mnuFileWebShopExport.PerformClick()
          Me.mnuFileWebShopExport.Visibility = BarItemVisibility.Always
          Return True
#End If
        Case Else
          Return MyBase.ProcessCmdKey(msg, keyData)
      End Select
    End Function

    ''' <summary>
    ''' Only accessory data is handled: it is synchronized with a clone of the project item, its
    ''' IsConvertedFrom marker is cleared, the project is updated, and any dependent item returned
    ''' is inserted into the project tree as a new position.
    ''' </summary>
    Private Sub CheckDependentItem(ByVal data As IProductData, ByVal item As CYSADEX.Core.Model.Projects.AbstractItem)
      Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

      '### LabControlAccessory ###
      If TypeOf data Is Productgroup.LabControl.Accessories.Data.LabControlAccessoriesData Then
        Dim dependentItem = data.SynchronizeWithProject(item.Clone)
        data.IsConvertedFrom = String.Empty
        projectService.UpdateData(data)

        If dependentItem IsNot Nothing Then
          tvwProject.InsertNewItem(Nothing, CYSADEX.Core.Forms.SharedObjects.IProjectDisplay.InsertableItemType.Position, dependentItem, Nothing, True)
        End If
      End If
    End Sub
#End Region

    ''' <summary>
    ''' Outside the development environment the saved dock layout is restored before the UI language
    ''' is applied.
    ''' </summary>
    Private Sub MainForm_Load_REALHandler(sender As Object, e As EventArgs) Handles MyBase.Load
      If EnvironmentHelper.InDevelopmentEnvironment Then Return

      RestoreDockLayout()
      Me.UpdateUILanguage()
    End Sub

    ''' <summary>
    ''' IsClosing is raised before AllowLeave runs and lowered again if closing is cancelled. With
    ''' _ForceRestart set, closing proceeds without prompting or saving, so a restart or exit after
    ''' a broken layout is not interrupted.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      If EnvironmentHelper.InDevelopmentEnvironment Then Return
      If _ForceRestart Then Return
      EnvironmentHelper.IsClosing = True
      If Me.AllowLeave Then
        ' The product tree's hidden nodes and the dock layout are stored only when leaving is
        ' allowed.
        ProductService.HiddenNodesStore = tvwProduct.HiddenNodes
        Me.SaveDockLayout()
      Else
        EnvironmentHelper.IsClosing = False
        e.Cancel = True
      End If
    End Sub

    ''' <summary>
    ''' The silencer wizard types are assigned before the development check, so they are also set
    ''' there. With a startup file, ShowProject is called with forceInitialization True; an
    ''' exception it lets through is shown and the default project is displayed instead.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs)
      _silencerWizardSupportedProducttypes = {"Attenuator", "Silenser", "Splitter", "CircularSilencer"}
      If EnvironmentHelper.InDevelopmentEnvironment Then Return
      ThreadPool.SetMinThreads(128, 128)

      ServiceLocator.Current.GetInstance(Of IStatusService).RegisterStatusBar("MainApplicationStatusBar", Me)
      PanelNavigator.Create(Keys.F6, tvwProject, tvwProduct, Me.PanelContainer)

      CYSADEX.Core.Boostrapper.Bootstrap.Bootstrapper.CurrentTask = "Initializing UI…"
      Dim sw As Stopwatch = Stopwatch.StartNew
      Me.InitUI()
      sw.Stop()
      ' Logs how long InitUI took, in milliseconds.
      Log.Info("{0}.{1}() took {2} milliseconds.", NameOf(MainForm), NameOf(InitUI), sw.ElapsedMilliseconds)

      If _LoadFile IsNot Nothing Then
        Try
          Bootstrap.Bootstrapper.CurrentTask = "Loading CYSADEX project…"
          Me.ShowProject(_LoadFile, True)
        Catch ex As Exception
          ExceptionDialog.Show(ex, True)
          Me.ShowProject()
        End Try
      Else
        Bootstrap.Bootstrapper.CurrentTask = "Initializing CYSADEX project…"
        Me.ShowProject()
      End If

    End Sub

    ''' <summary>
    ''' Every key press on the form is published as a KeyboardEventMessage for any subscriber.
    ''' </summary>
    Private Sub main_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
      ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New KeyboardEventMessage(e))
    End Sub

    ''' <summary>
    ''' Runs once the form is visible: closes the splash screen, brings the form forward, focuses
    ''' the project tree when shown, starts the asynchronous update check, and only then subscribes
    ''' to title, price settings and single-selection messages.
    ''' </summary>
    Private Sub MainForm_Shown(sender As Object, e As EventArgs)
      If EnvironmentHelper.InDevelopmentEnvironment Then Return
      SplashScreen.CloseSplash()
      Me.SetForeground()
      If Me.tvwProject.Visible Then Me.tvwProject.TreeList.Focus()
      ServiceLocator.Current.GetInstance(Of IUpdateService).CheckForUpdatesAsync()

      Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
      notificationService.AddSubscriber(Of ProjectTitleChangedMessage)(AddressOf tvwProject_CurrentTitleChanged)
      notificationService.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
      notificationService.AddSubscriber(Of SingleSelectionMessage)(AddressOf SetEnabledSingleSelection)

    End Sub

  End Class
End Namespace
