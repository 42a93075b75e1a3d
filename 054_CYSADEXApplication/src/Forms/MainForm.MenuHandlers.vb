' Menu and toolbar handlers of the main form, plus the setup and behaviour of the product search
' lookup. Most handlers resolve a service through the service locator when they run, then change
' settings, show or hide dock panels, or hand the work to the project tree (tvwProject) or the
' product tree (tvwProduct). A price list change goes through HandleChangedPricelist, which stores
' the choice, publishes a PriceListChangedMessage and then reuses the refresh-prices handler to
' reload prices and update the caption. Export menu items are enabled on popup only while the
' current project holds at least one item. InitSearchLookUpEdit adds the grid columns before it
' binds the SearchItem list, and picking an entry activates the matching node in the product tree.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports DevExpress.Utils.Win
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Editors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Application.Properties
Imports CYSADEX.Application.Service
Imports CYSADEX.Core
Imports CYSADEX.Core.Boostrapper
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI.Application.Properties
Imports CYSADEX.Core.Utility
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.ErpConnect
Imports CYSADEX.Productgroup.Lab.Util
Imports CYSADEX.Services.OrdercodeService.ErpTranslation

Namespace Forms
    Partial Public Class MainForm
        Inherits DevExpress.XtraEditors.XtraForm

#Region "Properties"

        ''' <summary>
        ''' The shared ERP parameter object is used when comments are written to file.
        ''' </summary>
        Private Shared ReadOnly Property ErpParameter As ErpParameterBase
            Get
                ' A Static local in a Shared property is created once, on first access, and every
                ' later call returns that same LNParameter instance.
                Static _lnParameter As ErpParameterBase = New LNParameter
                Return _lnParameter
            End Get
        End Property


        ''' <summary>
        ''' True when the current project has at least one item. The service is resolved on every
        ''' read, so each menu popup sees the project as it is at that moment.
        ''' </summary>
        Private Shared ReadOnly Property CanExport As Boolean
            Get
                Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService).GetProjectItem.Items.Count > 0
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Displays a disclaimer about resetting the FentarioNET account information and user settings
        ''' and returns the choice of the user.
        ''' </summary>
        Private Function ShowResetWarning(sender As Object, e As EventArgs) As DialogResult
            ' Builds a two-paragraph confirmation from translated text and returns the user's
            ' Yes/No choice. The sender and e arguments are not read.
            Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim builder As New StringBuilder()
            builder.AppendLine(translator.Translate("Do you want to reset all settings to default? CYSADEX will subsequently restart."))
            builder.AppendLine()
            builder.AppendLine(translator.Translate("WARNING: This includes TROXNET account information and customized proxy settings."))
            Dim title = translator.Translate("Reset to Default")
            ' MessageBoxButtons.YesNo limits the result to DialogResult.Yes or DialogResult.No.
            Return XtraMessageBox.Show(builder.ToString(), title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        End Function

#Region "MainForm.Evengs"

        ''' <summary>
        ''' Ansicht Menue
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuView_PopUp(sender As Object, e As EventArgs) Handles mnuView.Popup

        End Sub

        ''' <summary>
        ''' Projektansicht einschalten
        ''' </summary>
        ''' <param name="sender">DockingPanel</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewProject_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuViewProject.ItemClick
            ' The panel's visibility follows the toggle button's Down state.
            ShowHidePanel(DockPanelProject, mnuViewProject.Down)
            ' The Project menu is usable only while the project panel is shown, so its node
            ' commands can't run against a hidden tree.
            mnuProject.Enabled = mnuViewProject.Down
        End Sub

        ''' <summary>
        ''' Produktansicht einschalten
        ''' </summary>
        ''' <param name="sender">DockingPanel</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewProduct_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuViewProduct.ItemClick
            ' The product panel's visibility follows the toggle state.
            ShowHidePanel(DockPanelProducts, mnuViewProduct.Down)
        End Sub

        ''' <summary>
        ''' Favoritenansicht einschalten
        ''' </summary>
        ''' <param name="sender">DockingPanel</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewFavorites_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuViewFavorites.ItemClick
            ' The favorites panel's visibility follows the toggle state.
            ShowHidePanel(DockingPanelFavorites, mnuViewFavorites.Down)
        End Sub

        ''' <summary>
        ''' Stückliste anzeigen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewPartList_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuViewPartList.ItemClick
            ' Daten synchronisieren
            Me.SynchronizeDataWithProject()
            ' The part list is shown only when the current content may be replaced. False selects
            ' the full part list, and the clicked item's caption is passed along with it.
            If Me.CanSwitchContent Then
                tvwProject.ShowPartList(False, CType(e.Item, BarButtonItem).Caption)
            End If
        End Sub

        ''' <summary>
        ''' Vereinfachte Stückliste einschalten
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewPartListSimple_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuViewPartListSimple.ItemClick
            ' Daten synchronisieren
            Me.SynchronizeDataWithProject()
            ' Same flow as the full part list, but True selects the simplified list.
            If Me.CanSwitchContent Then
                tvwProject.ShowPartList(True, CType(e.Item, BarButtonItem).Caption)
            End If
        End Sub

        ''' <summary>
        ''' Einzelauswahl da/dort bevorzugen
        ''' </summary>
        ''' <param name="sender">BarItem</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewSingleSelection_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles mnuViewSingleSelection.CheckedChanged
            ' Writes to the unsaved settings object only; nothing is persisted here.
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService).GetUnsavedSettings(Of SettingsApplicationData)().PreferSingleSelection = mnuViewSingleSelection.Checked
#If VDI Then
            ' In VDI builds the product panel's data object is marked dirty and pushed back, so
            ' the panel re-renders with the new selection preference. Without a data object there
            ' is nothing to refresh.
            Dim data = productPanel.DataObject
            If data IsNot Nothing Then
                data.IsDirty = True
                UpdateProductPanelDataObject(data)
            End If
#End If
        End Sub


        ''' <summary>
        ''' Preise anzeigen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuShowPrices_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles mnuShowPrices.CheckedChanged
            ' create new settingsobject
            Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
            ' The checked state is set, saved and then reloaded. The reload makes later readers
            ' see the stored values.
            settingsService.GetSettings(Of SettingsPricesData)().ShowPrices = mnuShowPrices.Checked
            settingsService.Save(Of SettingsPricesData)()
            settingsService.Reload(Of SettingsPricesData)()
        End Sub

        ''' <summary>
        ''' Layout zurücksetzen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuViewResetLayout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuViewResetLayout.ItemClick
            ' Any unexpected failure in the reset flow is logged and closes the form rather than
            ' leaving a half-reset state.
            Try
                Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Dim title = translationService.Translate("Reset layout")
                Dim text = translationService.Translate("Do you want to reset the layout to default? CYSADEX will subsequently restart.")
                ' Any answer other than Yes ends the handler before anything is deleted.
                If XtraMessageBox.Show(text, title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                    Return
                End If

                ' Continues only when AllowLeave permits leaving the current state; otherwise
                ' nothing is deleted and no restart happens.
                If AllowLeave() Then
                    Using New Pastime(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Reset layout"), False)
                        ' The flag is raised before the layout files are deleted and before the
                        ' restart.
                        _PreventLayoutSave = True
                        Dim environmentService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
                        ' The dock layout file is deleted in the settings folder of every known
                        ' settings version, so no older stored layout survives the reset.
                        For Each version In environmentService.SettingsVersions
                            ' Each deletion has its own Try, so one locked or unreadable file
                            ' doesn't stop the other versions from being cleared.
                            Try
                                Dim filename = Path.Combine(environmentService.SettingsPath(version).FullName, DOCKLAYOUT_FILENAME)
                                If File.Exists(filename) Then
                                    File.Delete(filename)
                                End If
                            Catch ex As Exception
                                ' Do nothing.
                            End Try
                        Next
                        environmentService = Nothing
                    End Using
                    ' Restart runs after the Using block, so the busy indicator is disposed first.
                    System.Windows.Forms.Application.Restart()
                End If
            Catch ex As Exception
                Log.Error(ex)
                Close()
            End Try
        End Sub

        ''' <summary>
        ''' Projektmenü vorbereiten
        ''' </summary>
        ''' <param name="sender">Menu</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProject_Popup(sender As Object, e As EventArgs) Handles mnuProject.Popup
            ' allowedActions is a flag set. Each menu item is enabled when its bit is present. For
            ' example, CutNode Or CopyNode enables Cut and Copy and leaves Paste and Delete
            ' disabled.
            Dim allowedActions = tvwProject.GetAllowedActions()
            mnuProjectCut.Enabled = (allowedActions And ExplorerTree.NodeActions.CutNode) = ExplorerTree.NodeActions.CutNode
            mnuProjectCopy.Enabled = (allowedActions And ExplorerTree.NodeActions.CopyNode) = ExplorerTree.NodeActions.CopyNode
            mnuProjectPaste.Enabled = (allowedActions And ExplorerTree.NodeActions.PasteNode) = ExplorerTree.NodeActions.PasteNode
            mnuProjectDelete.Enabled = (allowedActions And ExplorerTree.NodeActions.DeleteNode) = ExplorerTree.NodeActions.DeleteNode
            ' Both insert items depend on the InsertFreePosition flag; classification insertion
            ' has no separate flag here.
            mnuProjectInsertClassification.Enabled = (allowedActions And ExplorerTree.NodeActions.InsertFreePosition) = ExplorerTree.NodeActions.InsertFreePosition
            mnuProjectInsertFreeText.Enabled = (allowedActions And ExplorerTree.NodeActions.InsertFreePosition) = ExplorerTree.NodeActions.InsertFreePosition
        End Sub

        ''' <summary>
        ''' Projektmenü alles ausklappen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectExpandAll_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectExpand.ItemClick
            ' Expands every node under the root of the focused node, not only the focused branch.
            tvwProject.FocusedNode.RootNode.ExpandAll()
        End Sub

        ''' <summary>
        ''' Projektmenü alles zuklappen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectCollapseAll_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectCollapse.ItemClick
            ' Collapses only the root of the focused node's tree. Its descendants keep their own
            ' expanded state.
            tvwProject.FocusedNode.RootNode.Expanded = False
        End Sub

        ''' <summary>
        ''' Projekteigenschaften - Dialog anzeigen
        ''' </summary>
        ''' <param name="sender">Toolbart - Button</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectProperties_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectProperties.ItemClick
            ' The properties dialog edits the tree's current data source. It is shown modally and
            ' disposed when closed.
            Using dialog = New ProjectPropertiesForm() With {.Project = tvwProject.DataSource, .StartPosition = FormStartPosition.CenterParent}
                dialog.ShowDialog(FindForm())
            End Using
        End Sub

        ''' <summary>
        ''' Node ausschneiden
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectCut_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectCut.ItemClick
            ' Cut and Copy act on the whole multi-selection, copied into a list first.
            tvwProject.CutNode(tvwProject.Selection.ToList())
        End Sub

        ''' <summary>
        ''' Node kopieren
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectCopy_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectCopy.ItemClick
            tvwProject.CopyNode(tvwProject.Selection.ToList())
        End Sub

        ''' <summary>
        ''' Node einfügen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectPaste_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectPaste.ItemClick
            ' Paste targets the focused node, not the selection.
            tvwProject.PasteNode(tvwProject.FocusedNode)
        End Sub

        ''' <summary>
        ''' Node löschen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectDelete_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectDelete.ItemClick
            ' Delete acts only on the focused node, unlike cut and copy, which use the full
            ' selection.
            tvwProject.DeleteNode(New List(Of DevExpress.XtraTreeList.Nodes.TreeListNode) From {tvwProject.FocusedNode}, True)
        End Sub

        ''' <summary>
        ''' Freie Position einfügen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectInsertFreeText_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectInsertFreeText.ItemClick
            tvwProject.InsertFreePosition()
        End Sub

        ''' <summary>
        ''' Klasifikation einfügen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProjectInsertClassification_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProjectInsertClassification.ItemClick
            tvwProject.InsertClassification()
        End Sub

        ''' <summary>
        ''' Vorschlag
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub mnuProposal_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProposals.Popup
            ' Re-evaluated on every popup, so export is offered only when the project currently
            ' has items.
            mnuProposalExport.Enabled = CanExport
        End Sub

        ''' <summary>
        ''' Angebotsbestätigung erstellen
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub mnuProposalComment_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProposalComment.ItemClick
            QueryAndExportComments()
        End Sub

        ''' <summary>
        ''' Kommentare des Projekts in eine Datei schreiben
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared Sub QueryAndExportComments()
            ' Comments are written under the project's title, using the shared ERP parameter
            ' instance.
            Dim project = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IProjectService)().GetProjectItem()
            ErpAgent.Instance.WriteCommentsToFile(ErpParameter, project.Title)
        End Sub

        ''' <summary>
        ''' Preis abfragen und nach Excel exportieren
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuProposalExport_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuProposalExport.ItemClick
            ' The price refresh is best effort. Any failure is ignored and the export below runs
            ' anyway.
            Try
                ' Gespeicherte Preise updaten
                Dim parentForm = TryCast(FindForm(), MainForm)
                If parentForm IsNot Nothing Then
                    ' The refresh is triggered as a click on the form's own refresh item, so it
                    ' takes the same path as the user clicking it.
                    parentForm.mnuRefreshPrices.PerformClick()
                End If
            Catch ex As Exception
                ' Do nothing.
            End Try
            ' Preise vom Server abfragen und exportieren
            QueryPricesAndExportPositions()
        End Sub

        ''' <summary>
        ''' Preisliste auswählen
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub mnuProposalPricelistNNNN_CheckedChanged(sender As Object, e As ItemClickEventArgs)
            ' The item's Tag must hold an IPriceList; any other value makes the CType throw.
            Dim barItem = CType(e.Item, BarCheckItem)
            ' Only the item that becomes checked is handled, so the matching uncheck of the
            ' previous item causes no second change.
            If barItem.Checked Then
                HandleChangedPricelist(CType(barItem.Tag, IPriceList))
            End If
            barItem = Nothing
        End Sub

        ''' <summary>
        ''' Switches the active price list. The new choice is stored as the recent list, announced
        ''' to subscribers, prices are refreshed and the caption is rebuilt.
        ''' </summary>
        Private Sub HandleChangedPricelist(priceList As IPriceList)
            Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Dim priceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()
            ' With a null current list, the ?. result is Nothing, which If treats as False, so the
            ' switch goes ahead. Picking the list that is already active returns early and skips
            ' saving, publishing and refreshing.
            If priceService.CurrentPriceList?.Equals(priceList) Then
                Return
            End If
            priceService.CurrentPriceList = priceList
            ' The Id is read back from the service after assignment, so the stored id is the one
            ' the service now holds.
            settingsService.GetUnsavedSettings(Of SettingsPricesData).RecentPriceListId = priceService.CurrentPriceList.Id
            settingsService.Save(Of SettingsPricesData)()
            ' The message is published after the setting is saved, so subscribers that read
            ' settings see the new list.
            CommonServiceLocator _
                .ServiceLocator _
                .Current _
                .GetInstance(Of INotificationService)() _
                .Publish(New PriceListChangedMessage(priceList))
            ' The refresh handler reads neither sender nor e, so it can be called directly with
            ' Nothing.
            mnuRefreshPrices_ItemClick(Nothing, Nothing)
            SetCaption()
        End Sub

        ''' <summary>
        ''' Angebot
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub mnuQuotation_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuotation.Popup
            ' Same rule as the proposal export: enabled only while the project has items.
            mnuQuotationExport.Enabled = CanExport
        End Sub

        ''' <summary>
        ''' Angebot exportieren
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuQuotationExport_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuQuotationExport.ItemClick
#If QUOTATION_SERVICE Then
            ' Compiled only with QUOTATION_SERVICE defined; otherwise the handler does nothing.
            Try
                Dim quoteService = New QuotationService()
                Dim value As Core.Services.Prices.Quotation
                ' An invalid quote number stops the export with a beep and a stop message, before
                ' any data is collected.
                If Not quoteService.CheckQuoteNumber() Then
                    Beep()
                    Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                    XtraMessageBox.Show(translationService.Translate("The entered project number is not allowed!"), translationService.Translate("Project number"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    translationService = Nothing
                    Exit Sub
                End If
                ' Quote data is collected under a busy indicator, which is disposed before the
                ' export dialog opens.
                Using New Pastime("Collect data", False)
                    value = quoteService.CreateQuote()
                End Using
                Using frm = New QuotationExportForm() With {.Quote = value}
                    frm.ShowDialog(Me)
                End Using
            Catch ex As Exception
                ' Any failure while checking, collecting or showing the dialog is logged and
                ' reported with a generic message.
                Log.Error(ex)
                XtraMessageBox.Show("Export failed with Exception!")
            End Try
#End If
        End Sub

        ''' <summary>
        ''' Hilfemenü vorbereiten
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuHelp_Popup(sender As Object, e As EventArgs) Handles mnuHelp.Popup
            ' Re-checked on each popup, so the Update item follows the update service's current
            ' state.
            mnuHelpUpdate.Enabled = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IUpdateService).UpdatesEnabled()
        End Sub

        ''' <summary>
        ''' Hilfe - PDF anzeigen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        Private Sub mnuHelpContent_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpContent.ItemClick
            ' get startup path
            Dim startupPath = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName
            ' The UI language is tried first, then "eng". For example, a German UI tries
            ' CYSADEX_Help_deu.pdf, then CYSADEX_Help_eng.pdf. The first file that exists is opened with
            ' the shell's default viewer.
            For Each langID In {My.Application.UICulture.ThreeLetterISOLanguageName, "eng"}
                ' The PDF is looked up in the Data folder below the startup path.
                Dim tutorialFile = New FileInfo(Path.Combine(startupPath, "Data", $"CYSADEX_Help_{langID}.pdf"))
                If tutorialFile.Exists Then
                    Process.Start(tutorialFile.FullName)
                    Exit Sub
                End If
            Next
            ' Reached only when neither the UI-language file nor the English file exists.
            MessageBox.Show("No help file found.")
        End Sub

        ''' <summary>
        ''' Starts the support file-list tool from the application's startup folder. A failed start
        ''' is logged and reported in an error box.
        ''' </summary>
        Private Sub mnuHelpSupportFileList_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpSupportFileList.ItemClick
            Try
                Process.Start(
                    Path.Combine(
                        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName,
                        "CYSADEX.Support.FileListTool.exe"))
            Catch ex As Exception
                Log.Error(ex)
                MessageBox.Show("Starting file list support tool failed!", "Easy Product Finder 2", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Nach Updates suchen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        Private Sub mnuHelpUpdate_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpUpdate.ItemClick
            ' Errors from the update check are shown in the exception dialog instead of
            ' propagating.
            Try
                CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IUpdateService).CheckForUpdates()
            Catch ex As Exception
                ExceptionDialog.Show(ex, True)
            End Try
        End Sub

        ''' <summary>
        ''' show release notes
        ''' </summary>
        Private Sub mnuHelpNews_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpNews.ItemClick
            ' Errors while showing release notes are shown in the exception dialog.
            Try
                CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IUpdateService).ShowReleaseNotes()
            Catch ex As Exception
                ExceptionDialog.Show(ex, True)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the sales contact of the configured country in the default browser, using the
        ''' contact's string form as the address.
        ''' </summary>
        Private Sub mnuHelpContact_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpContact.ItemClick
            Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
            CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INetworkService).OpenInDefaultBrowser(settingsService.GetSettings(Of SettingsUnitsData).CountryObject.SalesContact.ToString())
        End Sub

        ''' <summary>
        ''' Zeigt das InfoScreen - Formular an
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        Private Sub mnuHelpAbout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpAbout.ItemClick
            ' The info screen is modal and owned by this form.
            InfoScreen.ShowDialog(Me)
        End Sub

        ''' <summary>
        ''' EULA Anzeigen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        Private Sub mnuHelpViewEula_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuHelpEULA.ItemClick
            ' The EULA window is modeless but owned by this form.
            frmViewEULA.Show(Me)
        End Sub

#Region "Debug"
        ''' <summary>
        ''' Debug
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuDebug_PopUp(sender As Object, e As EventArgs) Handles mnuDebug.Popup

        End Sub

        ''' <summary>
        ''' Ansicht MasterProperties
        ''' </summary>
        ''' <param name="sender">DockingPanel</param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuDebugProperties_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuDebugProperties.ItemClick
            ' The debug properties panel follows the toggle's Down state.
            ShowHidePanel(DockPanelProperties, CType(mnuDebugProperties, BarButtonItem).Down)
        End Sub

        ''' <summary>
        ''' Debugform öffnen
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuDebugForm_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuDebugForm.ItemClick

        End Sub

        ''' <summary>
        ''' Anzeige des Trace-Files
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuDebugTraceFile_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuDebugTraceFile.ItemClick
            ' The Static process lives across calls, so a trace viewer that is already open is
            ' reused.
            Static _externalProcess As Process = Nothing
            ' A new viewer is started only when BringToFront returns False. Otherwise the existing
            ' window is just raised.
            If Not _externalProcess.BringToFront() Then
                Dim f As FileInfo = Logger.GetTraceFile()
                ' The trace file is opened with the shell's default program only when the logger
                ' returns a file that exists.
                If (f IsNot Nothing) AndAlso f.Exists Then
                    _externalProcess = Process.Start(f.FullName)
                Else
                    XtraMessageBox.Show("No trace file found.")
                End If
            End If
        End Sub

        ''' <summary>
        ''' FormSize 800 x 600
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuDebugSize800x600_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuDebugSize800x600.ItemClick
            ' The window is set to Normal first, because a new Size only shows on screen in the
            ' Normal state, not while maximized.
            WindowState = FormWindowState.Normal
            Size = New Size(800, 600)
        End Sub

        ''' <summary>
        ''' FormSize 1024 x 768
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuDebugSize1024x768_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuDebugSize1024x768.ItemClick
            ' Normal state is needed for the fixed size to be visible.
            WindowState = FormWindowState.Normal
            Size = New Size(1024, 768)
        End Sub

        ''' <summary>
        ''' InHouseModus aus- und einschalten
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub mnuInHouseMode_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuInHouseMode.ItemClick
            ' Stores the in-house toggle and saves all settings, then rebuilds the project tree
            ' and search items so the change shows at once.
            Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
            settingsService.GetUnsavedSettings(Of SettingsGlobalData).IsInHouseMode = CType(e.Item, BarButtonItem).Down
            settingsService.Save()
            UpdateProjectTree()
            UpdateSearchItems()
        End Sub

        ''' <summary>
        ''' UsePriceCache ein- und ausschalten
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        Private Sub mnuUsePriceCache_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuUsePriceCache.ItemClick
            ' Sets price caching on the service only; the value is not written to settings.
            Dim priceService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IPriceService)()
            priceService.UseCache = CType(e.Item, BarButtonItem).Down
        End Sub

        ''' <summary>
        ''' Syncs the in-house toggle from the settings each time the debug menu is clicked.
        ''' </summary>
        Private Sub mnuDebug_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuDebug.ItemClick
            Dim settings = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)().GetUnsavedSettings(Of SettingsGlobalData)()
            mnuInHouseMode.Down = settings.IsInHouseMode
        End Sub

        ''' <summary>
        ''' Runs the automated test series only in VDI builds; otherwise nothing happens.
        ''' </summary>
        Private Sub mnuTestAutomat_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuTestAutomat.ItemClick
#If VDI Then
            Dim testAutomat As New MainTestAutomat()
            testAutomat.TestSeries()
#End If
        End Sub

#End Region

        ''' <summary>
        ''' Refreshes project prices under a busy indicator and writes the outcome into the price
        ''' caption. For example, on success the caption reads "Prices retrieved at: " followed by
        ''' the current time.
        ''' </summary>
        Private Sub mnuRefreshPrices_ItemClick(sender As Object, e As ItemClickEventArgs) Handles mnuRefreshPrices.ItemClick
            Using New Pastime(String.Empty, True)
                Using updater = New PriceRefresher()
                    Try
                        Dim message = String.Empty
                        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                        ' The caption text is built here from the result. Success shows the
                        ' current timestamp; failure shows a fixed translated message.
                        If updater.TryUpdateProjectPrices(message) Then
                            message = String.Format(translationService.Translate("Prices retrieved at: {0}"), DateTime.Now)
                        Else
                            message = translationService.Translate("Price retrieval failed the last time")
                        End If
                        translationService = Nothing
                        SetPriceCaption(message)
                    Catch ex As Exception
                        ' Exceptions are only logged, so the caption keeps its previous text.
                        Log.Error(ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Remembers the selected product, rebuilds the project view and product tree, then tries
        ''' to reselect that product.
        ''' </summary>
        Private Sub UpdateProjectTree()
            ' Das aktuell selektierte Produkt aufzeichnen
            Dim selectedProductName = tvwProduct.GetSelectProduct()
            ' The return value of AllowLeave is not checked; the rebuild always follows.
            AllowLeave()
            ShowProject()
            Try
                ' If the remembered product is missing from the new data source, the
                ' KeyNotFoundException is logged and not rethrown.
                tvwProduct.SetDataSource()
                tvwProduct.ActivateNode(selectedProductName)
            Catch ex As System.Collections.Generic.KeyNotFoundException
                Log.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Columns must exist before the binding source gets the SearchItem list.
        ''' </summary>
        Private Sub InitSearchLookUpEdit()
            Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()

            InitSearchColumns(translationService)
            Me.searchItemBindingSource.DataSource = GetSearchItems(translationService)

        End Sub

        Private Sub InitSearchColumns(ByVal translationService As CYSADEX.Core.ITranslatingService)
            ' The Origin column is shown only when the country's market area equals "FENTARIO",
            ' compared ignoring case.
            Dim isFentario = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService).GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).CountryObject.Marketarea4Country.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase)
            ' Stays False here, so the Generic and OnlyTest columns are added but hidden.
            Dim debugMode = False
            ' Name gets VisibleIndex -1, so it stays available as a field without being shown; the
            ' visible columns are ordered 0 to 5.
            Me.repositoryItemSearchLookUpEditView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                {New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "Name", _
                                                                       .VisibleIndex = -1}, _
                                                                 New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "SerieAlias", _
                                                                       .VisibleIndex = 0, _
                                                                       .Caption = translationService.Translate("Serie")}, _
                                                                 New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "ProductGroup", _
                                                                       .VisibleIndex = 1, _
                                                                       .Caption = translationService.Translate("ProductGroup")}, _
                                                                 New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "Description", _
                                                                       .VisibleIndex = 2, _
                                                                       .Caption = translationService.Translate("Description")}, _
                                                                 New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "Origin", _
                                                                       .VisibleIndex = 3,
                                                                       .Caption = translationService.Translate("Origin"),
                                                                       .Visible = isFentario},
                                                                 New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "Generic", _
                                                                       .VisibleIndex = 4,
                                                                       .Caption = translationService.Translate("Generic"),
                                                                       .Visible = debugMode},
                                                                 New DevExpress.XtraGrid.Columns.GridColumn() _
                                                                 With {.FieldName = "OnlyTest", _
                                                                       .VisibleIndex = 5,
                                                                       .Caption = translationService.Translate("OnlyTest"),
                                                                       .Visible = debugMode}})
        End Sub

        ''' <summary>
        ''' Removes every column by taking the first one Count times. In VB the loop bound is read
        ''' once, so with 7 columns the loop runs 7 times and leaves none.
        ''' </summary>
        Private Sub SearchLookupEditRemoveColumns()
            With repositoryItemSearchLookUpEditView
                For i = 0 To .Columns.Count - 1
                    .Columns.Remove(.Columns(0))
                Next
            End With
        End Sub

        ''' <summary>
        ''' Wraps each product in a SearchItem that carries the translator, and materializes the
        ''' list once with ToList.
        ''' </summary>
        Private Shared Function GetSearchItems(ByVal translationService As CYSADEX.Core.ITranslatingService) As Object
            Return ProductService.GetProducts.Select(Function(description) New SearchItem(description, translationService)).ToList
        End Function

        Private Sub LookupEditEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchLookupEdit.EditValueChanged
            ' Setting EditValue to the SerieAlias string below raises this event again. On that
            ' call TryCast yields Nothing, so the handler stops there and doesn't recurse.
            Dim selectedSearchItem = TryCast(searchLookupEdit.EditValue, SearchItem)
            If selectedSearchItem IsNot Nothing Then
                searchLookupEdit.EditValue = selectedSearchItem.SerieAlias

                ' The hidden Name field, not the displayed alias, identifies the node to activate.
                Dim selectedProductName = selectedSearchItem.Name
                tvwProduct.ActivateNode(selectedProductName)
            End If
        End Sub

        Private Sub searchLookupEdit_HiddenEditor(sender As Object, e As ItemClickEventArgs) Handles searchLookupEdit.HiddenEditor
            ' Die Verzuegerung ist noetig, da der LookupEdit bei der Auswahl den Eigenschaften-Panel von Innen heraus schließt
            ' Dieses Event kommt erst, nachdem diese Aktionen abgeschlossen ist. so kann der Focus umgesetzt werden
#If VDI Then
            If productPanel.CanFocus Then productPanel.Focus()
#End If
        End Sub

        Private Sub repositoryItemSearchLookUpEdit_Closed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles repositoryItemSearchLookUpEdit.Closed
            ' When the popup is cancelled, an Escape keystroke is sent to the focused control.
            If e.CloseMode = PopupCloseMode.Cancel Then
                SendKeys.Send("{ESC}")
            End If
        End Sub

        Private Sub repositoryItemSearchLookUpEdit_Popup(sender As Object, e As EventArgs) Handles repositoryItemSearchLookUpEdit.Popup
            ' Looks through the popup window for the search popup's layout controls and hides the
            ' "btFind" item in each one, so the Find button never appears.
            Dim popupEdit = CType(sender, IPopupControl)
            For Each popupControl In popupEdit.PopupWindow.Controls _
                .OfType(Of SearchEditLookUpPopup)()

                For Each layoutControl In popupControl.Controls _
                    .OfType(Of LayoutControl)()

                    Dim searchButton = layoutControl.GetControlByName("btFind")
                    layoutControl.GetItemByControl(searchButton).Visibility =
                    LayoutVisibility.Never

                Next

            Next
        End Sub

#End Region

    End Class
End Namespace
