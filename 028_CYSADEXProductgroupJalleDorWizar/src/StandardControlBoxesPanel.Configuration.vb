' Builds the configuration items shown in the boxes-and-components grid from the editor controls
' on three tabs (standard control boxes, displays and controllers, loose components), and writes
' them into _BindingData. The GetConfigured functions read the lookups and text boxes and return a
' new data object, or Nothing when nothing valid is chosen. AddToGrid and UpdateGrid then place
' that object at the focused data-source row, refresh the grid and re-run Check_Warnings.
' CreateStandardConfiguration drives the same path on its own: it clears the grid, sets the
' editors, adds the computed boxes and restores the editors afterwards. InitTab does the reverse,
' loading the selected grid item back into the editors.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Productgroup.JalleDor.Common

''' <summary>
''' SubPanel including StandardControlBoxes and LooseComponents
''' </summary>
''' <remarks></remarks>
Partial Public Class StandardControlBoxesPanel
    Inherits AbstractSubPanel

#Region " Fields "

#End Region

    ''' <summary>
    ''' Describes a parameterless function that returns an AbstractFentarioNetData.
    ''' </summary>
    Private Delegate Function GetConfiguredData() As AbstractFentarioNetData

#Region " Methods "

    ''' <summary>
    ''' Add an ArticleData to the grid.
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="_bInsertedManually"></param>
    ''' <remarks></remarks>
    Private Sub AddToGrid(data As IFentarioNetData, _bInsertedManually As Boolean)

        ' The flag is stored on the item before it is added, so the binding data receives it
        ' already marked.
        data.InsertedManually = _bInsertedManually

        Dim rowIndex As Integer = GetRowIndex()
        ' Integer.MinValue is the invalid row handle in the DevExpress grid. With no focused row,
        ' the item goes to index RowCount - 1 and that row gets the focus. Otherwise the item goes
        ' to the focused data-source row and the focus moves one row down.
        If gridViewBoxesAndComponents.FocusedRowHandle = Integer.MinValue Then
            _BindingData.AddFentarioNetData(data, gridViewBoxesAndComponents.RowCount - 1)
            gridViewBoxesAndComponents.FocusedRowHandle = gridViewBoxesAndComponents.RowCount - 1

        Else
            _BindingData.AddFentarioNetData(data, rowIndex)
            gridViewBoxesAndComponents.FocusedRowHandle = rowIndex + 1
        End If

        ' The grid only shows the new item after this refresh. HasChanges is then cleared, so this
        ' addition does not by itself trigger a new standard-configuration prompt.
        gridBoxesAndComponents.RefreshDataSource()

        _BindingData.HasChanges = False
        _BindingData.Check_Warnings()
    End Sub

    Private Sub UpdateGrid(data As IFentarioNetData, _IsInsertedManually As Boolean)

        ' The focused item is overwritten in place. When no data row is focused, GetRowIndex gives
        ' 0, so index 0 is updated.
        Dim rowIndex As Integer = GetRowIndex()

        data.InsertedManually = _IsInsertedManually

        _BindingData.UpdateFentarioNetData(data, rowIndex)

        gridBoxesAndComponents.RefreshDataSource()

        _BindingData.Check_Warnings()

    End Sub

    ''' <summary>
    ''' Returns Nothing unless both lookups hold items of the expected types, because TryCast yields
    ''' Nothing for any other value. Callers must therefore handle Nothing.
    ''' </summary>
    Private Function GetConfiguredSCBData() As ControlBoxData

        Dim ctrlItem As ControllerNumberItem = TryCast(lueSCBController.EditValue, ControllerNumberItem)
        Dim relayModuleItem As RelayOptionItem = TryCast(lueSCBRelayModule.EditValue, RelayOptionItem)
        Dim data As ControlBoxData = Nothing

        If Not ctrlItem Is Nothing AndAlso Not relayModuleItem Is Nothing Then
            ' The count is passed as the editor's raw EditValue object. The cross-link and ASEM
            ' flag come from the current binding state, not from the editors.
            data = New ControlBoxData(_BindingData.SelectedCrossLinkItem.CrossLink, _BindingData.HasASEMModules, ctrlItem.ControllerNumber, relayModuleItem.Number, txeSCBCount.EditValue)
            data.ControllerItemNumber = ctrlItem
            data.RelayOptionItem = relayModuleItem
            ' A name is set only when the text box is non-empty, so an empty box keeps whatever
            ' name the constructor gave.
            If Not txeControlboxName.Text = "" Then
                data.ControlBoxName = txeControlboxName.Text
            End If
        End If

        Return data
    End Function

    Private Function GetConfiguredLcData() As LooseComponentData

        Dim lcItem As LooseComponentItem

        ' The DP lookup is read when DP cross-linking is shown (LayoutVisibility.Always),
        ' otherwise the Ethernet lookup. This is the same choice that InitTab makes when it loads
        ' an item back.
        If _BindingData.IsDPCrossLinking = LayoutVisibility.Always Then
            lcItem = TryCast(lueLooseComponentsDP.EditValue, LooseComponentItem)
        Else
            lcItem = TryCast(lueLooseComponentsEthernet.EditValue, LooseComponentItem)
        End If

        Dim data As LooseComponentData = Nothing

        If Not lcItem Is Nothing Then

            ' Sums Quantity over all existing items on controller _1 or _2. For example, two such
            ' boxes with quantities 1 and 3 give 4.
            Dim existingCount = _BindingData.ControlBoxDataSource.Where(Function(data2 As IFentarioNetData) ( _
                                                                            data2.ControllerNumber = ControllerNumber._1 Or _
                                                                            data2.ControllerNumber = ControllerNumber._2)).Select(Function(_data) _data.Quantity).Sum()


            Select Case lcItem.Type
                Case LooseComponentItem.eType.relay
                    data = New LooseComponentData(_BindingData.SelectedCrossLinkItem.CrossLink, _BindingData.HasASEMModules, lcItem.ControllerNumber, lcItem.WithProfistecker, txeLooseComponentCount.EditValue, lcItem.OrderCode, LooseComponentData.eType.relay)

                Case LooseComponentItem.eType.asep
                    data = New LooseComponentData(_BindingData.SelectedCrossLinkItem.CrossLink, _BindingData.HasASEMModules, lcItem.ControllerNumber, lcItem.WithProfistecker, txeLooseComponentCount.EditValue, lcItem.OrderCode, LooseComponentData.eType.asep)

                Case LooseComponentItem.eType.asemc
                    data = New LooseComponentData(_BindingData.SelectedCrossLinkItem.CrossLink, _BindingData.HasASEMModules, lcItem.ControllerNumber, lcItem.WithProfistecker, txeLooseComponentCount.EditValue, lcItem.OrderCode, LooseComponentData.eType.asemc)

                    'Hinzufügen eines losen Produkts, hier dürfte es nur ONE_MODUL oder CLASSIC geben.
                Case LooseComponentItem.eType.none

                    ' With no items counted on controllers _1 and _2, the item's own
                    ' WithProfistecker value is used. With any count above 0, True is passed
                    ' instead. For example, an existing count of 4 forces True.
                    If existingCount = 0 Then
                        data = New LooseComponentData(_BindingData.SelectedCrossLinkItem.CrossLink, _BindingData.HasASEMModules, lcItem.ControllerNumber, lcItem.WithProfistecker, txeLooseComponentCount.EditValue, lcItem.OrderCode, LooseComponentData.eType.none)
                    Else
                        data = New LooseComponentData(_BindingData.SelectedCrossLinkItem.CrossLink, _BindingData.HasASEMModules, lcItem.ControllerNumber, True, txeLooseComponentCount.EditValue, lcItem.OrderCode, LooseComponentData.eType.none)
                    End If

            End Select

            ' The chosen lookup item is kept on the data so that InitTab can put it back into the
            ' lookup later.
            data.LooseComponentItem = lcItem
            If Not txeLooseComponetsName.Text = "" Then
                data.ControlBoxName = txeLooseComponetsName.Text
            End If

        End If

        Return data
    End Function

    ''' <summary>
    ''' crosslinkTab records which lookup the panel came from: True for the DP lookup, False for the
    ''' Ethernet lookup. It is passed to the constructor together with the "installed in control
    ''' box" check box value.
    ''' </summary>
    Private Function GetConfiguredDacData() As ControlPanelData
        Dim crosslinkTab As Boolean

        Dim cpItem As ControlPanelItem = Nothing
        'Die Displayvariante wurde ausgewählt, somit ist die  Kreuzverkabelung  "Daisychain".
        If _BindingData.IsDPCrossLinking = LayoutVisibility.Always Then
            crosslinkTab = True
            cpItem = TryCast(lueDACControllerDP.EditValue, ControlPanelItem)
            'Es wurde die Ethernet-Variante ausgewählt, somit ist die  Kreuzverkabelung  "Ethernet".
        Else
            crosslinkTab = False
            cpItem = TryCast(lueDACControllerEthernet.EditValue, ControlPanelItem)
        End If
        Dim data As ControlPanelData = Nothing

        If Not cpItem Is Nothing Then
            data = New ControlPanelData(chkDACInstalledInControllBox.EditValue, cpItem.Ordercode, crosslinkTab)
            data.ControlPanelItem = cpItem
        End If
        ' The name is applied only when an item was built and the name box is non-empty.
        If data IsNot Nothing AndAlso Not txeDisplayName.Text = "" Then
            data.ControlBoxName = txeDisplayName.Text
        End If

        Return data
    End Function

    ''' <summary>
    ''' Same lookup selection as GetConfiguredDacData, but the installed flag is always False and no
    ''' name is applied.
    ''' </summary>
    Private Function GetConfiguredDacDataForImage() As ControlPanelData
        Dim cpItem As ControlPanelItem

        Dim crosslinkTab As Boolean

        If _BindingData.IsDPCrossLinking = LayoutVisibility.Always Then
            crosslinkTab = True
            cpItem = TryCast(lueDACControllerDP.EditValue, ControlPanelItem)
        Else
            crosslinkTab = False
            cpItem = TryCast(lueDACControllerEthernet.EditValue, ControlPanelItem)
        End If

        Dim data As ControlPanelData = Nothing

        If Not cpItem Is Nothing Then
            data = New ControlPanelData(False, cpItem.Ordercode, crosslinkTab)
            data.ControlPanelItem = cpItem
        End If
        Return data
    End Function

    Private Function GetRowIndex() As Integer
        ' A negative focused index (no data row focused) is clamped to 0, so inserts and updates
        ' on an empty grid use index 0.
        Dim rowIndex As Integer = gridViewBoxesAndComponents.GetFocusedDataSourceRowIndex()
        If rowIndex < 0 Then
            rowIndex = 0
        End If

        Return rowIndex
    End Function

    ''' <summary>
    ''' Initialisiert die Wizard-Elemente, wenn man in ein Grid wechselt.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTab()
        Dim page As DevExpress.XtraTab.XtraTabPage = Nothing
        'Wenn der entsprechende Boxenverarbeitungstyp ausgewählt ist:
        If _BindingData.IsControlBoxSelected Then
            ' The three type checks are independent. If more than one were true, the last matching
            ' block would decide the selected tab page.
            Dim scbData As ControlBoxData = CType(_BindingData.SelectedFentarioNetData, ControlBoxData)
            lueSCBController.EditValue = scbData.ControllerItemNumber
            lueSCBRelayModule.EditValue = scbData.RelayOptionItem
            txeSCBCount.EditValue = _BindingData.SelectedFentarioNetData.Quantity
            page = tpStandardControlBoxes
            txeControlboxName.Text = CType(_BindingData.SelectedFentarioNetData, ControlBoxData).ControlBoxName
        End If

        'Wenn der entsprechende Displaytyp ausgewählt ist:
        If _BindingData.IsControlPanelSelected Then
            Dim cpData As ControlPanelData = CType(_BindingData.SelectedFentarioNetData, ControlPanelData)
            If (_BindingData.IsDPCrossLinking = LayoutVisibility.Always) Then
                lueDACControllerDP.EditValue = cpData.ControlPanelItem
            Else
                lueDACControllerEthernet.EditValue = cpData.ControlPanelItem
            End If
            page = tpDisplaysAndControllers
            txeDisplayName.Text = CType(_BindingData.SelectedFentarioNetData, ControlPanelData).ControlBoxName

        End If

        If _BindingData.IsLooseComponentSelected Then
            Dim lcData As LooseComponentData = DirectCast(_BindingData.SelectedFentarioNetData, LooseComponentData)
            If _BindingData.IsDPCrossLinking = LayoutVisibility.Always Then
                lueLooseComponentsDP.EditValue = lcData.LooseComponentItem
            Else
                lueLooseComponentsEthernet.EditValue = lcData.LooseComponentItem
            End If
            page = tpLooseComponents
            txeLooseComponetsName.Text = CType(_BindingData.SelectedFentarioNetData, LooseComponentData).ControlBoxName

        End If

        ' The controller-net lookup can be edited only while _BindingData reports no main
        ' components. UpDateLookUpEditControllerNet applies the same rule.
        lueControllerNet.Properties.ReadOnly = Not _BindingData.HasNoFentarioNetMainComponents

        If Not page Is Nothing Then
            tcProductTypes.SelectedTabPage = page
        End If
    End Sub

    ''' <summary>
    ''' Generates the standard boxes from the total module count and replaces every existing row. It
    ''' runs only when there are modules, no special control boxes, pending changes, and the user
    ''' confirms.
    ''' </summary>
    Public Sub CreateStandardConfiguration()

        Dim totalModulCount As Integer = _BindingData.TotalModuleCount
        Dim iMaxModulCount As Integer

        If totalModulCount = 0 Then Exit Sub

        'Loose Components dürfen noch nicht vorhanden sein
        If _BindingData.SpecialControlBoxes.Count > 0 Then Exit Sub

        ' HasChanges acts as the trigger: the method does nothing until something has changed
        ' since the last run or refusal.
        If _BindingData.HasChanges = False Then Exit Sub

        Dim strMessage As String = Nothing
        ' The prompt text depends on whether the grid already has items, so the user is asked to
        ' update an existing configuration or to create a new one.
        If Not _BindingData.ControlBoxDataSource.Count = 0 Then
            strMessage = Me.Translate("ELNOLORMsgUpdateClassicStandardConfiguration")
        Else
            strMessage = Me.Translate("ELNOLORMsgCreateClassicStandardConfiguration")
        End If

        ' When the user refuses, HasChanges is cleared, so the question is not asked again until
        ' the next change.
        If XtraMessageBox.Show(strMessage, "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            _bShowMedia = True
            _BindingData.HasChanges = False
            Exit Sub
        End If

        'Hier Frage zu Profibus oder ETHERNET
        If _BindingData.MinimumCountMasterController <= 3 Then
            strMessage = Me.Translate("ELNOLORMsgCreateClassicStandardConfigurationEthernetProfibus")
            If XtraMessageBox.Show(strMessage, "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                _BindingData.SelectedCrossLinkItem = CrossLinkItem.GetCrossLinkItems()(1) 'ETHERNET
            Else
                _BindingData.SelectedCrossLinkItem = CrossLinkItem.GetCrossLinkItems()(0) 'DISPLAY
            End If
        Else
            strMessage = Me.Translate("ELNOLORMsgCreateClassicStandardConfiguration")
            _BindingData.SelectedCrossLinkItem = CrossLinkItem.GetCrossLinkItems()(0) 'DISPLAY
        End If

        ' _bShowMedia stays False while the rows are generated and is set back to True at the end.
        _bShowMedia = False

        'Lösche Alle anderen da Sie noch manuell nachträglich hinzugefügt werden können
        DeleteAllInsertedRows()

        ' For example, 50 modules give 1.1 * 50 / 31 ≈ 1.77, which rounds up to 2. 100 modules
        ' give 110 / 31 ≈ 3.55, which rounds up to 4.
        iMaxModulCount = Math.Ceiling((1.1 * totalModulCount) / 31)

        lueControllerNet.Refresh()
        lueControllerNet.RefreshEditValue()

        'Setzt das Grid auf die Standardkonfiguration und füllt das Standardboxen-Grid-Control
        tcProductTypes.SelectedTabPage = tpStandardControlBoxes

        ' The current editor values are saved here because the steps below overwrite them to build
        ' the standard items. They are restored at the end.
        Dim lueSCBController_lastEditValue As Object = lueSCBController.EditValue
        Dim lueSCBRelayModule_lastEditValue As Object = lueSCBRelayModule.EditValue
        Dim lueDACController_lastEditValue As Object = lueDACControllerDP.EditValue
        Dim chkDAC_lastChecked As Boolean = chkDACInstalledInControllBox.Checked

        ' Count 1 uses data-source entry 0 of the controller lookup; count 2 uses entry 1. Both
        ' use the relay option whose display text is "1".
        If iMaxModulCount = 1 Then

            'HINZUFÜGEN EINER SCB16 MIT RELAIS 16 (1-16) OHNE DISPLAY
            lueSCBController.EditValue = lueSCBController.Properties.GetDataSourceValue(lueSCBController.Properties.ValueMember, 0)
            lueSCBRelayModule.EditValue = lueSCBRelayModule.Properties.GetKeyValueByDisplayText("1")
            txeControlboxName.Text = "Standard "
            Dim scbData As ControlBoxData

            scbData = GetConfiguredSCBData()
            AddToGrid(scbData, False)

        End If

        If iMaxModulCount = 2 Then

            'HINZUFÜGEN EINER SCB32 MIT RELAIS 16 (1-16) OHNE DISPLAY
            lueSCBController.EditValue = lueSCBController.Properties.GetDataSourceValue(lueSCBController.Properties.ValueMember, 1)
            lueSCBRelayModule.EditValue = lueSCBRelayModule.Properties.GetKeyValueByDisplayText("1")
            txeControlboxName.Text = "Standard "
            Dim scbData As ControlBoxData

            scbData = GetConfiguredSCBData()
            AddToGrid(scbData, False)

        End If

        ' Above 2 boxes, one box with relay option "1" and (count - 1) boxes with relay option "0"
        ' are added, followed by one display panel. For a count of 4, that is 1 + 3 boxes plus the
        ' panel, which makes 5 rows.
        If iMaxModulCount > 2 Then

            'HINZUFÜGEN EINER SCB16 MIT RELAIS 16 (1-16) OHNE DISPLAY
            lueSCBController.EditValue = lueSCBController.Properties.GetDataSourceValue(lueSCBController.Properties.ValueMember, 0)
            lueSCBRelayModule.EditValue = lueSCBRelayModule.Properties.GetKeyValueByDisplayText("1")
            txeControlboxName.Text = "Standard "
            Dim scbData As ControlBoxData
            Dim dacData As ControlPanelData

            scbData = GetConfiguredSCBData()
            AddToGrid(scbData, False)

            'HINZUFÜGEN EINER SCB16 OHNE Relaismodule
            lueSCBController.EditValue = lueSCBController.Properties.GetDataSourceValue(lueSCBController.Properties.ValueMember, 0)
            lueSCBRelayModule.EditValue = lueSCBRelayModule.Properties.GetKeyValueByDisplayText("0")
            ' Each pass re-reads the same editor values, so every box added in this loop is
            ' configured identically.
            For box As Integer = 1 To iMaxModulCount - 1

                txeControlboxName.Text = "Standard "
                scbData = GetConfiguredSCBData()
                AddToGrid(scbData, False)

            Next

            '   HINZUFÜGEN EINES DAC130-MASTER (ANSONSTEN MAXMODULCOUNT = 2)
            tcProductTypes.SelectedTabPage = tpDisplaysAndControllers
            ' These reassignments repeat the values saved earlier; they are restored right after
            ' the panel is added.
            lueDACController_lastEditValue = lueDACControllerDP.EditValue
            chkDAC_lastChecked = chkDACInstalledInControllBox.Checked

            lueDACControllerDP.EditValue = lueDACControllerDP.Properties.GetDataSourceValue(lueDACControllerDP.Properties.ValueMember, 0)
            chkDACInstalledInControllBox.Checked = True
            ' The panel name is "Standard " plus MinimumCountMasterController + 1. For example, a
            ' minimum of 3 gives "Standard 4".
            txeDisplayName.Text = "Standard " & (_BindingData.MinimumCountMasterController + 1).ToString
            dacData = GetConfiguredDacData()
            AddToGrid(dacData, False)

            lueDACControllerDP.EditValue = lueDACController_lastEditValue
            chkDACInstalledInControllBox.Checked = chkDAC_lastChecked

        End If

        ' The SCB lookups are restored with their tab selected. The name boxes are then emptied so
        ' that leftover "Standard " text does not carry over into manual additions.
        tcProductTypes.SelectedTabPage = tpStandardControlBoxes
        lueSCBController.EditValue = lueSCBController_lastEditValue
        lueSCBRelayModule.EditValue = lueSCBRelayModule_lastEditValue

        tcProductTypes.SelectedTabPage = tpDisplaysAndControllers
        txeControlboxName.Text = ""
        txeLooseComponetsName.Text = ""
        txeDisplayName.Text = ""

        tcProductTypes.SelectedTabPage = tpStandardControlBoxes
        _BindingData.Check_Warnings()
        _bShowMedia = True
        ' Cleared last, because DeleteAllInsertedRows can set HasChanges to True on an empty grid.
        _BindingData.HasChanges = False

    End Sub

    Public Sub UpDateLookUpEditControllerNet()
        lueControllerNet.Properties.ReadOnly = Not _BindingData.HasNoFentarioNetMainComponents
    End Sub

    ''' <summary>
    ''' Only re-reads the binding data into the grid; the editors are not reloaded.
    ''' </summary>
    Public Overrides Sub UpdatePanel()
        gridBoxesAndComponents.RefreshDataSource()
    End Sub

    Private Sub DeleteAllInsertedRows()
        ' Going backwards keeps the handles of the rows not yet visited valid while earlier
        ' deletes shrink the view.
        Dim lastRowHandle As Integer = gridViewBoxesAndComponents.DataRowCount - 1

        ' Every data row of the view is visited, last first. Each is focused before it
        ' is deleted and SetFentarioNetData is called.
        For rowHandle As Integer = lastRowHandle To 0 Step -1
            gridViewBoxesAndComponents.FocusedRowHandle = rowHandle
            Dim deleteMe As IFentarioNetData = CType(gridViewBoxesAndComponents.GetRow(rowHandle), IFentarioNetData)
            _BindingData.DeleteFentarioNetData(deleteMe)

            SetFentarioNetData()

        Next
        gridBoxesAndComponents.RefreshDataSource()
        tcProductTypes.SelectedTabPage = tpStandardControlBoxes
        ' An empty data source marks HasChanges, which lets CreateStandardConfiguration's
        ' HasChanges guard pass on its next call.
        If Not _BindingData.ControlBoxDataSource.Count > 0 Then
            _BindingData.HasChanges = True
        End If
        _BindingData.Check_Warnings()


    End Sub

    ''' <summary>
    ''' Button to delete everything except Standard Boxes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDeleteOthers_Click(sender As Object, e As EventArgs) Handles btnDeleteAll.Click
        ' Any answer other than No proceeds. DeleteAllInsertedRows then removes every row in the
        ' view, standard boxes included.
        If XtraMessageBox.Show(Me.Translate("ELNOLORMsgDeleteAllItems"), "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then
            DeleteAllInsertedRows()
        End If
    End Sub

#End Region

End Class
