' Handles the main form's File menu and related menu work. It translates menu, panel and tooltip
' captions, and enables the export entries each time the menu opens. It creates, opens and saves
' projects, detaching the tree selection handlers while the project is rebuilt. It asks the user
' for an export target file and prints or previews the selected project items. It resets settings
' and restarts the application. Save, print and balance actions first call
' SynchronizeDataWithProject, so wizard room data is pushed into the project before anything is
' written or rendered. Most actions share the project service from the service locator, tvwProject
' and FileManager.
#Region "Imports"

Imports System.ComponentModel
Imports System.IO

Imports NLog

Imports CYSADEX.Business.Product
Imports CYSADEX.Productgroup.LabControl.Wizards
Imports CYSADEX.Productgroup.LabControl.Wizards.Data
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSplashScreen
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Business.Product.CommercialDescriptionSpecification
Imports CYSADEX.Productgroup.JalleDor.Wizards
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Common.Utils
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Economosclient
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Movablewalls
Imports CYSADEX.Presentation.Extensions

#End Region

Namespace Forms
Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements IBarKeeper

#Region "Attributes"

    ''' <summary>
    ''' One shared NLog logger, named after the form's full type name, serves every error handler in
    ''' this class.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = NLog.LogManager.GetLogger(GetType(MainForm).FullName)
    Private Shared ReadOnly LogTypeName As String = "MainForm"

#End Region


    ''' <summary>
    ''' Resolves the translation service once and reassigns each caption from an English key or a
    ''' symbolic key. Running it again replaces every caption with the current translation. The last
    ''' step refreshes the product tree so product names follow the same language.
    ''' </summary>
    Private Sub UpdateUILanguage()
        Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        mnuFile.Caption = translatingService.Translate("File")
        mnuFileNew.Caption = translatingService.Translate("New")
        mnuFileOpen.Caption = translatingService.Translate("Open...")
        mnuFileSave.Caption = translatingService.Translate("Save")
        mnuFileSaveAs.Caption = translatingService.Translate("Save as...")
        mnuFileXBIMExportAs.Caption = translatingService.Translate("X-BIM Export ...")
        mnuFileSettings.Caption = translatingService.Translate("Settings...")
        mnuFilePrint.Caption = translatingService.Translate("Print")
        ' ChrW(160) is a non-breaking space, so the lookup key is "Page<NBSP>Setup" rather than a
        ' normal space. The translation table must use the same character or the key will not
        ' match.
        mnuPageSetup.Caption = translatingService.Translate("Page" & ChrW(160) & "Setup")
        mnuFilePrintStandard.Caption = translatingService.Translate("Print")
        mnuFilePrintComments.Caption = translatingService.Translate("with comments")
        mnuFilePrintSpecification.Caption = translatingService.Translate("Specification Texts")

        mnuFilePrintPreview.Caption = translatingService.Translate("Print preview")
        mnuFilePrintPreviewStandard.Caption = translatingService.Translate("Print preview")
        mnuOptions.Caption = translatingService.Translate("Options")
        mnuResetOptions.Caption = translatingService.Translate("Reset to Default")

        mnuFilePrintPreviewComments.Caption = translatingService.Translate("with comments")
        mnuFilePrintProjectBalance.Caption = translatingService.Translate("Project balance control systems")
        mnuFilePrintPreviewSpecification.Caption = translatingService.Translate("Specification Texts")

        mnuFileExport.Caption = translatingService.Translate("Export...")

        mnuFileExit.Caption = translatingService.Translate("Exit")

        mnuView.Caption = translatingService.Translate("View")
        mnuViewProject.Caption = translatingService.Translate("Project Structure")
        mnuViewProduct.Caption = translatingService.Translate("Selection")
        mnuViewFavorites.Caption = translatingService.Translate("Favorites")
        mnuViewPartList.Caption = translatingService.Translate("BOM unmitigated")
        mnuViewPartListSimple.Caption = translatingService.Translate("BOM compact")
        mnuViewColor.Caption = translatingService.Translate("Color scheme")
        mnuViewToolbars.Caption = translatingService.Translate("toolbar")
        mnuViewSingleSelection.Caption = translatingService.Translate("Single selection")
        mnuViewSingleSelection.Hint = translatingService.Translate("Switch product view")
        mnuViewResetLayout.Caption = translatingService.Translate("Reset layout")
        mnuProject.Caption = translatingService.Translate("Project")
        mnuProjectExpand.Caption = translatingService.Translate("Expand all")
        mnuProjectCollapse.Caption = translatingService.Translate("Collapse all")
        mnuProjectInsertClassification.Caption = translatingService.Translate("Insert Classification")
        mnuProjectInsertFreeText.Caption = translatingService.Translate("Insert Text Item")
        mnuProjectProperties.Caption = translatingService.Translate("Project properties...")
        mnuProjectCut.Caption = translatingService.Translate("Cut")
        mnuProjectCopy.Caption = translatingService.Translate("Copy")
        mnuProjectPaste.Caption = translatingService.Translate("Paste")
        mnuProjectDelete.Caption = translatingService.Translate("Delete")

        mnuWizard.Caption = translatingService.Translate("Wizards")
        mnuWizardLabControl.Caption = translatingService.Translate("LabcontrolRoomWizard")

        mnuHelpNews.Caption = translatingService.Translate("Release Notes")
        mnuHelpUpdate.Caption = translatingService.Translate("Check for updates")
        mnuHelpContact.Caption = translatingService.Translate("Sales contact")
        mnuHelpAbout.Caption = translatingService.Translate("About...")
        mnuHelpContent.Caption = translatingService.Translate("Contents")

        ' These keys are symbolic identifiers rather than English text, so a missing translation
        ' shows the raw key.
        mnuHelpSupport.Caption = translatingService.Translate("MENU_SUPPORT")
        mnuHelpSupportFileList.Caption = translatingService.Translate("MENU_SUPPORT_CREATE_FILE_LIST")
        mnuHelpEULA.Caption = translatingService.Translate("EULA...")

        searchLookupEdit.Caption = translatingService.Translate("Search")

        'Panels
        DockPanelProject.Text = translatingService.Translate("Project Structure")
        DockingPanelFavorites.Text = translatingService.Translate("Favorites")
        DockPanelProducts.Text = translatingService.Translate("Selection")
        DockPanelProducts.TabText = translatingService.Translate("Selection")
        DockPanelProperties.TabText = translatingService.Translate("Properties")
        DockPanelProperties.Text = translatingService.Translate("Properties")
        sbStatus.Text = translatingService.Translate("Status Line")
        tbStandard.Text = translatingService.Translate("toolbar")

        'Search
        searchLookupEdit.Caption = translatingService.Translate("Search")
        ' NullText is what the search editor displays while it holds no value, so the prompt
        ' follows the language too.
        repositoryItemSearchLookUpEdit.NullText = translatingService.Translate("Search")

        'Proposals
        mnuProposals.Caption = translatingService.Translate("Proposals")
        mnuProposalComment.Caption = translatingService.Translate("Proposal text")
        ' The {0} placeholder is filled after translation, so a translated template must keep {0}.
        ' In English this produces "Write to the LN file".
        mnuProposalExport.Caption = String.Format(translatingService.Translate("Write to the {0} file"), "LN")

        mnuPricelist.Caption = translatingService.Translate("Price List")
        mnuShowPrices.Caption = translatingService.Translate("Show prices")
        mnuShowPrices.Hint = translatingService.Translate("Show prices")

        'Add SuperToolTip to the Menu
        Dim titleNew As New DevExpress.Utils.ToolTipTitleItem
        titleNew.Appearance.Image = My.Resources.NewDocumentHS
        titleNew.Appearance.Options.UseImage = True
        titleNew.Image = My.Resources.NewDocumentHS
        titleNew.Text = translatingService.Translate("New")

        Dim superToolTipNew As New DevExpress.Utils.SuperToolTip
        superToolTipNew.Items.Add(titleNew)
        mnuFileNew.SuperTip = superToolTipNew

        Dim titleOpen As New DevExpress.Utils.ToolTipTitleItem
        titleOpen.Appearance.Image = My.Resources.NewDocumentHS
        titleOpen.Appearance.Options.UseImage = True
        titleOpen.Image = My.Resources.NewDocumentHS
        titleOpen.Text = translatingService.Translate("Open")

        Dim superToolTipOpen As New DevExpress.Utils.SuperToolTip
        superToolTipOpen.Items.Add(titleOpen)
        mnuFileOpen.SuperTip = superToolTipOpen

        Dim titleSave As New DevExpress.Utils.ToolTipTitleItem
        titleSave.Appearance.Image = My.Resources.NewDocumentHS
        titleSave.Appearance.Options.UseImage = True
        titleSave.Image = My.Resources.NewDocumentHS
        titleSave.Text = translatingService.Translate("Save")

        Dim superToolTipSave As New DevExpress.Utils.SuperToolTip
        superToolTipSave.Items.Add(titleSave)
        mnuFileSave.SuperTip = superToolTipSave

        ' These two items are hidden after File > New and are reached through the handlers further
        ' below.
        mnuProjectSettingsDefaultSettings.Caption = translatingService.Translate("Project defaults control systems")
        mnuProjectSettingsOverview.Caption = translatingService.Translate("Project overview control systems")

        'Now we do not know the caption because the price request
        'was not made at this point.
        SetPriceCaption("Refresh Prices")

        'update language of products in the products tree
        tvwProduct.RefreshProducts()
    End Sub


    ''' <summary>
    ''' The enablement is recomputed each time the File menu pops up, so both export items reflect
    ''' CanExport at the moment of opening.
    ''' </summary>
    Private Sub mnuFile_PopUp(sender As Object, e As EventArgs) Handles mnuFile.Popup
        mnuFileXBIMExportAs.Enabled = CanExport
        mnuFileSystemFileExportAs.Enabled = CanExport
    End Sub


    ''' <summary>
    ''' Proceeds only when AllowLeave returns True. The selection handlers of both trees are removed
    ''' while the project is cleared and redisplayed, so selection events raised during the rebuild
    ''' do not reach them. They are added back afterwards. Unlike File &gt; Open, this is not
    ''' wrapped in Try/Finally.
    ''' </summary>
    Private Sub mnuFileNew_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileNew.ItemClick
        If AllowLeave() Then
            RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
            RemoveHandler tvwProduct.NodeSelecting, AddressOf tvwProduct_NodeSelecting
            Dim ps = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
            ps.Clear()
            ShowProject()
            AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
            AddHandler tvwProduct.NodeSelecting, AddressOf tvwProduct_NodeSelecting

            ' With the ERP agent activated, a new project is saved at once. Only when that save
            ' finishes is the saved file name used as the project title, saved again through the
            ' project service and shown in the refreshed tree.
            If Productgroup.ErpConnect.ErpAgent.Instance.IsActivated Then
                Dim saveFinished As Boolean = FileManager.SaveProject(True)

                If saveFinished Then
                    ps.GetProjectItem.Title = FileManager.LastSavedFileName
                    ps.SaveProject()
                    tvwProject.RefreshAllNodes()
                End If
            End If

            ' The count check avoids indexing into an empty product tree. Otherwise the first root
            ' node becomes active.
            If tvwProduct.TreeList.Nodes.Count > 0 Then
                tvwProduct.ActivateNode(tvwProduct.TreeList.Nodes(0))
            End If
            ' A fresh project starts with both project settings entries hidden.
            mnuProjectSettingsDefaultSettings.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            mnuProjectSettingsOverview.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' The inner Try/Finally reattaches both selection handlers even when opening or showing the
    ''' file throws. The outer Catch then logs the exception and shows it to the user instead of
    ''' letting it escape the click handler.
    ''' </summary>
    Private Sub mnuFileOpen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileOpen.ItemClick
        Try
            If AllowLeave() Then
                RemoveHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                RemoveHandler tvwProduct.NodeSelecting, AddressOf tvwProduct_NodeSelecting

                Try
                    ShowProject(FileManager.OpenFile(), False)
                Finally
                    AddHandler tvwProject.ItemSelecting, AddressOf tvwProject_ItemSelecting
                    AddHandler tvwProduct.NodeSelecting, AddressOf tvwProduct_NodeSelecting
                End Try
            End If
        Catch ex As Exception
            Log.Error(ex)
            ExceptionDialog.Show(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Data is synchronized before saving so wizard changes are part of the written file. Save
    ''' passes True to SaveProject and Save As passes False; otherwise the two flows are identical.
    ''' </summary>
    Private Sub mnuFileSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileSave.ItemClick
        SynchronizeDataWithProject()
        FileManager.SaveProject(True)
    End Sub

    Private Sub mnuFileSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileSaveAs.ItemClick
        SynchronizeDataWithProject()
        FileManager.SaveProject(False)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the content cannot be switched or the dialog is not confirmed with OK.
    ''' The suggested name and folder come from the project's source file, or from FileManager's
    ''' default save location for a project never saved. For D:\Jobs\Lab.prj the dialog opens in
    ''' D:\Jobs with the name "Lab".
    ''' </summary>
    Private Function GetFileToSave(filter As String, defaultExt As String) As FileInfo
        If Me.CanSwitchContent = False Then Return Nothing
        Dim fullFileName As String
        If tvwProject.DataSource.SourceFile IsNot Nothing Then
            fullFileName = tvwProject.DataSource.SourceFile.FullName
        Else
            fullFileName = FileManager.GetDefaultSaveFileInfo(tvwProject.DataSource).FullName
        End If
        Dim userChoice As DialogResult
        Dim selectedFile As FileInfo
        Using saveFileDialog = New SaveFileDialog
            saveFileDialog.AutoUpgradeEnabled = True
            saveFileDialog.Filter = filter
            saveFileDialog.DefaultExt = defaultExt
            ' With AddExtension and DefaultExt set, a name typed without an extension gets ".xml"
            ' appended.
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = IO.Path.GetFileNameWithoutExtension(fullFileName)
            saveFileDialog.InitialDirectory = IO.Path.GetDirectoryName(fullFileName)
            ' RestoreDirectory puts the process's current directory back after the dialog closes,
            ' so browsing does not change it.
            saveFileDialog.RestoreDirectory = True
            userChoice = saveFileDialog.ShowDialog(Me)
            ' The FileInfo is built while the dialog is still alive. It is only returned when the
            ' user chose OK.
            selectedFile = New FileInfo(saveFileDialog.FileName)
        End Using
        If userChoice = System.Windows.Forms.DialogResult.OK Then
            Return selectedFile
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Exports the project tree to the chosen XML file through tvwProject.Export. Cancelling the
    ''' dialog does nothing.
    ''' </summary>
    Private Sub mnuFileXBIMExportAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileXBIMExportAs.ItemClick
        Dim exportFile = GetFileToSave("Xml files (*.xml)|*.xml|All files (*.*)|*.*", ".xml")
        If exportFile IsNot Nothing Then
            tvwProject.Export(exportFile)
        End If
    End Sub

    ''' <summary>
    ''' Same file dialog and filter as the X-BIM export, but the file is written by
    ''' tvwProject.ExportSystemFile.
    ''' </summary>
    Private Sub mnuFileSystemFileExportAs_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileSystemFileExportAs.ItemClick
        Dim exportFile = GetFileToSave("Xml files (*.xml)|*.xml|All files (*.*)|*.*", ".xml")
        If exportFile IsNot Nothing Then
            tvwProject.ExportSystemFile(exportFile)
        End If
    End Sub

    ''' <summary>
    ''' Path.GetTempFileName creates an empty temporary file on disk and returns its name. It is
    ''' handed to the web shop export only when the MYFENTARIO compilation constant is defined.
    ''' Without that constant the handler only creates the temp file.
    ''' </summary>
    Private Sub mnuFileWebShopExport_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileWebShopExport.ItemClick
        If CanExport Then
            Dim resultFileInfo As New FileInfo(Path.GetTempFileName())
#If MYFENTARIO Then
            If resultFileInfo IsNot Nothing Then
                tvwProject.ExportToWebShop(resultFileInfo)
            End If
#End If
        End If
    End Sub

    Private Sub mnuFileSettings_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileSettings.ItemClick
        Try
            ' The dialog is left undisposed: the settings pages it shows belong to their
            ' controllers, which show the same pages again the next time.
            Dim dialog = New SettingsDialog
            ' Ignore is the result the settings dialog uses to request a reset to defaults; OK and
            ' Cancel need no further action here.
            Dim userInput As DialogResult = dialog.ShowDialog(Me)

            If userInput = System.Windows.Forms.DialogResult.Ignore Then
                'Reset settings to default values
                'Ignore has a specific meaning here!
                If AllowLeave() Then
                    ' The reset runs inside a Pastime scope labelled with the translated "Reset to
                    ' Default" text. The scope ends before the restart begins.
                    Using New Pastime(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Reset to Default"), False)
                        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)().ResetAll()
                    End Using
                    ' Application.Restart shuts the application down and starts a new instance, so
                    ' every setting is read fresh from the reset values.
                    System.Windows.Forms.Application.Restart()
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
            ExceptionDialog.Show(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Every print and preview handler follows this pattern. It stops when the content cannot be
    ''' switched and synchronizes wizard data first. With more than one selected tree node, it
    ''' unwraps each node with GetItem and prints the list with a single option. With one node, it
    ''' passes the selected item and two options, here Print and Standard.
    ''' </summary>
    Private Sub mnuFilePrintStandard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintStandard.ItemClick
        If CanSwitchContent() = False Then Exit Sub
        SynchronizeDataWithProject()
        If tvwProject.Selection.Count > 1 Then
            Dim items As List(Of AbstractItem) = tvwProject.Selection.Select(Function(item) item.GetItem()).ToList()
            tvwProject.Print(items, PrintOptions.Standard)
        Else
            tvwProject.Print(tvwProject.SelectedItem, PrintOptions.Print, PrintOptions.Standard)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as standard printing, using the Comments option in both positions for a single
    ''' item.
    ''' </summary>
    Private Sub mnuFilePrintComments_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintComments.ItemClick
        If CanSwitchContent() = False Then Exit Sub
        SynchronizeDataWithProject()
        If tvwProject.Selection.Count > 1 Then
            Dim items As List(Of AbstractItem) = tvwProject.Selection.Select(Function(item) item.GetItem()).ToList()
            tvwProject.Print(items, PrintOptions.Comments)
        Else
            tvwProject.Print(tvwProject.SelectedItem, PrintOptions.Comments, PrintOptions.Comments)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, printing specification texts via the Specification option.
    ''' </summary>
    Private Sub mnuFilePrintSpecification_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintSpecification.ItemClick
        If CanSwitchContent() = False Then Exit Sub
        SynchronizeDataWithProject()
        If tvwProject.Selection.Count > 1 Then
            Dim items As List(Of AbstractItem) = tvwProject.Selection.Select(Function(item) item.GetItem()).ToList()
            tvwProject.Print(items, PrintOptions.Specification)
        Else
            tvwProject.Print(tvwProject.SelectedItem, PrintOptions.Specification, PrintOptions.Specification)
        End If
    End Sub


    ''' <summary>
    ''' Preview variant of standard printing. A single item is passed Preview plus StandardPreview,
    ''' and a multi-selection gets StandardPreview only.
    ''' </summary>
    Private Sub mnuFilePrintPreviewStandard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintPreviewStandard.ItemClick
        If CanSwitchContent() = False Then Exit Sub
        SynchronizeDataWithProject()
        If tvwProject.Selection.Count > 1 Then
            Dim items As List(Of AbstractItem) = tvwProject.Selection.Select(Function(item) item.GetItem()).ToList()
            tvwProject.Print(items, PrintOptions.StandardPreview)
        Else
            tvwProject.Print(tvwProject.SelectedItem, PrintOptions.Preview, PrintOptions.StandardPreview)
        End If
    End Sub

    ''' <summary>
    ''' Walks the top-level project items. SynchronizeData recurses into classifications, so nested
    ''' wizard items are reached too.
    ''' </summary>
    Private Sub SynchronizeDataWithProject()
        Dim projectService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        For Each item In projectService.GetProjectItem.Items
            SynchronizeData(projectService, item)
        Next
    End Sub

    ''' <summary>
    ''' Only wizard items and classification items are handled; any other item type is left
    ''' untouched. Wizard handling exists only when PRODUCTGROUP_LABCONTROL_WIZARDS is defined, and
    ''' then only for LabControl data not yet synchronized. For a wizard item two classifications
    ''' deep, the recursion passes through both classifications before synchronizing it.
    ''' </summary>
    Private Shared Sub SynchronizeData(projectService As IProjectService, item As AbstractItem)
        If TypeOf item Is WizardItem Then
#If PRODUCTGROUP_LABCONTROL_WIZARDS Then
            Dim wizardData As IWizardData = projectService.GetDataById(Of IWizardData)(item.Id)

            If TypeOf wizardData Is LabControlWizardData AndAlso CType(wizardData, LabControlWizardData).IsSynchronizedWithProject = False Then
                Dim translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                ' The progress text names the room by the item's title, for example "Synchronizing
                ' room Lab 2".
                Dim description = translatingService.TranslateFormat("Synchronizing room {0}", True, item.Title)
                Using New Pastime(description, True)
                    CType(wizardData, LabControlWizardData).SynchronizeWithProject(item)
                End Using
                wizardData = projectService.GetDataById(Of IWizardData)(item.Id)
            End If
#End If
        ElseIf TypeOf item Is ClassificationItem Then
            ' Recursion covers classifications inside classifications to any depth.
            For Each alternateItem As AbstractItem In item.Items
                SynchronizeData(projectService, alternateItem)
            Next
        End If
    End Sub

    Private Sub mnuFilePrintPreviewComments_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintPreviewComments.ItemClick
        If CanSwitchContent() = False Then Exit Sub
        SynchronizeDataWithProject()
        If tvwProject.Selection.Count > 1 Then
            Dim items As List(Of AbstractItem) = tvwProject.Selection.Select(Function(item) item.GetItem()).ToList()
            tvwProject.Print(items, PrintOptions.CommentsPreview)
        Else
            tvwProject.Print(tvwProject.SelectedItem, PrintOptions.CommentsPreview, PrintOptions.CommentsPreview)
        End If
    End Sub

    ''' <summary>
    ''' Synchronizes wizard data and then builds the project balance. Unlike the print handlers, it
    ''' does not check CanSwitchContent first.
    ''' </summary>
    Private Sub mnuFilePrintProjectBalance_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintProjectBalance.ItemClick
        SynchronizeDataWithProject()
        tvwProject.CreateProjectBalance()
    End Sub


    ''' <summary>
    ''' Overview and default settings both call ShowGlobalSettings on the current project item; only
    ''' the Boolean flag differs, False here and True for defaults.
    ''' </summary>
    Private Sub mnuProjectSettings_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuProjectSettingsOverview.ItemClick
        Dim ps = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        ShowGlobalSettings(ps.GetProjectItem(), False)
    End Sub

    Private Sub mnuProjectSettingsDefaultSettings_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuProjectSettingsDefaultSettings.ItemClick
        Dim ps = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)()
        ShowGlobalSettings(ps.GetProjectItem(), True)
    End Sub

    ''' <summary>
    ''' Preview variant of specification printing, using SpecificationPreview for both the
    ''' single-item and multi-selection cases.
    ''' </summary>
    Private Sub mnuFilePrintPreviewSpecification_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFilePrintPreviewSpecification.ItemClick
        If CanSwitchContent() = False Then Exit Sub
        SynchronizeDataWithProject()
        If tvwProject.Selection.Count > 1 Then
            Dim items As List(Of AbstractItem) = tvwProject.Selection.Select(Function(item) item.GetItem()).ToList()
            tvwProject.Print(items, PrintOptions.SpecificationPreview)
        Else
            tvwProject.Print(tvwProject.SelectedItem, PrintOptions.SpecificationPreview, PrintOptions.SpecificationPreview)
        End If
    End Sub

    ''' <summary>
    ''' Closes the main form through the normal Close path, so the form's closing handling applies
    ''' as for any other close.
    ''' </summary>
    Private Sub mnuFileExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuFileExit.ItemClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' The reset runs only after ShowResetWarning returns Yes and AllowLeave agrees. Any exception
    ''' is logged and the form is closed, rather than shown in the exception dialog used elsewhere
    ''' in this class.
    ''' </summary>
    Private Sub mnuOptionsReset_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuResetOptions.ItemClick
        If (ShowResetWarning(sender, e) = System.Windows.Forms.DialogResult.Yes) Then
            Try
                If AllowLeave() Then

                    Using New Pastime(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Reset to Default"), False)
                        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)().ResetAll()
                    End Using

                    ' _ForceRestart is set before Application.Restart is called, so it is already
                    ' True during the shutdown that the restart triggers.
                    _ForceRestart = True
                    System.Windows.Forms.Application.Restart()
                End If

            Catch ex As Exception
                Log.Error(ex)
                Close()
            End Try
        End If
    End Sub

End Class
End Namespace
