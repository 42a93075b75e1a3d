' Connects the standard control box wizard panel to its _BindingData model and reacts to what the
' user does in it. AddDataBindings binds count fields, lookup lists, layout visibility and button
' Enabled states to _BindingData properties, and OnLanguageChanged re-captions every control and
' then re-translates the lookup items through RefreshComboboxes. Lookup changes refresh the
' product picture viewers through SetMedia, each with its own data-building delegate. The Add,
' Apply and Delete buttons change the boxes-and-components grid and then call Check_Warnings. A
' change of grid focus pushes the focused row into _BindingData through SetFentarioNetData, which
' keeps the tab-change handler detached so that it cannot clear that focus again.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter

Partial Public Class StandardControlBoxesPanel
  Inherits AbstractSubPanel


  ''' <summary>
  ''' Some keys are built from the control's Name with the "ELNOLOR" prefix, so lcgControllerNet
  ''' looks up "ELNOLORlcgControllerNet" and renaming a control in the designer silently changes its
  ''' key. The message argument is not read.
  ''' </summary>
  Public Sub OnLanguageChanged(message As LanguageChangedMessage, service As Core.ITranslatingService)

    lcgControllerNet.Text = service.Translate("ELNOLOR" & lcgControllerNet.Name.ToString())
    lciControllerNet.Text = service.Translate("TNClciControllerNet")
    ' Assumes the SuperTip's first item is a ToolTipItem; an empty tip or another item type makes
    ' this throw.
    DirectCast(picControllerNetInfo.SuperTip.Items.Item(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_StandardControlBoxes_ControllerNet")


    lcgSystemInfo.Text = service.Translate("TNClcgSystemInfo")
    lciControllerMinCount.Text = service.Translate("TNClciControllerMinCount")
    lciControllerCount.Text = service.Translate("TNClciControllerCount")
    lciSlaves.Text = service.Translate("TNClciSlaves")

    lcgSummaryModules.Text = service.Translate("TNClcgSummaryModules")
    lciSumASEPModulesFD.Text = service.Translate("ELNOLOR" & lciSumASEPModulesFD.Name.ToString())
    lciSumASEMModulesFD.Text = service.Translate("ELNOLOR" & lciSumASEMModulesFD.Name.ToString())
    lciSumASEMCModulesFD.Text = service.Translate("ELNOLOR" & lciSumASEMCModulesFD.Name.ToString())
    lciSumASEMModulesSD.Text = service.Translate("ELNOLOR" & lciSumASEMModulesSD.Name.ToString())
    lciSumRelay.Text = service.Translate("ELNOLOR" & lciSumRelay.Name.ToString())
    lciSumLightSwitches.Text = service.Translate("ELNOLOR" & lciSumLightSwitches.Name.ToString())


    tpStandardControlBoxes.Text = service.Translate("TNCtpStandardControlBoxes")

    lciControlboxName.Text = service.Translate("TNClciControlboxName")
    lciSCBController.Text = service.Translate("TNClciSCBController")
    lciSCBRelayModule.Text = service.Translate("TNClciSCBRelayModule")
    lciSCBCount.Text = service.Translate("TNClciSCBCount")
    ' The Add and Apply captions use generic keys shared by all three tab pages.
    btnSCBAdd.Text = service.Translate("Add")
    btnSCBApply.Text = service.Translate("Apply")

    tpLooseComponents.Text = service.Translate("TNCtpLooseComponents")

    lciLooseComponetsName.Text = service.Translate("TNClciLooseComponetsName")
    lciLooseComponentsDP.Text = service.Translate("TNClciLooseComponentsDP")
    lciLooseComponentsEthernet.Text = service.Translate("TNClciLooseComponentsEthernet")
    lciLooseComponentCount.Text = service.Translate("TNClciLooseComponentCount")
    btnLCAdd.Text = service.Translate("Add")
    btnLCApply.Text = service.Translate("Apply")

    tpDisplaysAndControllers.Text = service.Translate("TNCtpDisplaysAndControllers")

    lciDisplayName.Text = service.Translate("TNClciDisplayName")
    lciDACController.Text = service.Translate("TNClciDACController")
    lciDACControllerEthernet.Text = service.Translate("TNClciDACControllerEthernet")
    lciDACInstalledInControlBox.Text = service.Translate("ELNOLORInstalledInControlBox")
    btnDACAdd.Text = service.Translate("Add")
    btnDACApply.Text = service.Translate("Apply")


    lcgBoxesAndComponents.Text = service.Translate("TNClcgBoxesAndComponents")
    btnDelete.Text = service.Translate("Delete")
    btnDeleteAll.Text = service.Translate("DeleteAll")

    colAsiPowerSupply.Caption = service.Translate("TNCcolASiPowerSupply")
    colController.Caption = service.Translate("TNCcolController")
    colPowerSupply.Caption = service.Translate("TNCcolPowerSupply")
    colProfibusPlug.Caption = service.Translate("TNCcolProfibusPlug")
    colRelayModule.Caption = service.Translate("TNCcolRelayModule")
    colStandardControlBox.Caption = service.Translate("TNCcolStandardControlBox")
    colControlBoxName.Caption = service.Translate("TNCcolControlBoxName")

    DirectCast(picDACControllerInfo.SuperTip.Items.Item(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_StandardControlBoxes_DACController")

    ' Captions alone do not cover the lookup items, which carry their own text, so those are
    ' re-translated last.
    RefreshComboboxes()

  End Sub

  ''' <summary>
  ''' Re-translates the items of four lookups in place and repaints them; lueSCBRelayModule and both
  ''' DAC lookups are not handled here. A lookup without a DataSource, as before AddDataBindings
  ''' runs, is skipped, and a source that is not the expected BindingList type makes CType throw.
  ''' </summary>
  Private Sub RefreshComboboxes()

    If (Not lueSCBController.Properties.DataSource Is Nothing) Then

      For Each eintrag In CType(lueSCBController.Properties.DataSource, System.ComponentModel.BindingList(Of ControllerNumberItem))
        eintrag.Tranlate()
      Next eintrag

      lueSCBController.Refresh()
      ' Refresh repaints the list, while RefreshEditValue also updates the text shown for the
      ' currently selected item, which would otherwise keep the old language.
      lueSCBController.RefreshEditValue()
    End If

    If (Not lueControllerNet.Properties.DataSource Is Nothing) Then

      For Each eintrag In CType(lueControllerNet.Properties.DataSource, System.ComponentModel.BindingList(Of CrossLinkItem))
        eintrag.Tranlate()
      Next eintrag

      lueControllerNet.Refresh()
      lueControllerNet.RefreshEditValue()
    End If

    If (Not lueLooseComponentsDP.Properties.DataSource Is Nothing) Then

      For Each eintrag In CType(lueLooseComponentsDP.Properties.DataSource, System.ComponentModel.BindingList(Of LooseComponentItem))
        eintrag.Tranlate()
      Next eintrag

      lueLooseComponentsDP.Refresh()
      lueLooseComponentsDP.RefreshEditValue()
    End If

    If (Not lueLooseComponentsEthernet.Properties.DataSource Is Nothing) Then

      For Each eintrag In CType(lueLooseComponentsEthernet.Properties.DataSource, System.ComponentModel.BindingList(Of LooseComponentItem))
        eintrag.Tranlate()
      Next eintrag

      lueLooseComponentsEthernet.Refresh()
      lueLooseComponentsEthernet.RefreshEditValue()
    End If

  End Sub
  ''' <summary>
  ''' Each binding is cleared before it is added because WinForms throws when the same control
  ''' property is bound twice, so this method can run again on the same panel.
  ''' </summary>
  Protected Overrides Sub AddDataBindings()

    ' The formatters are set before the counts are given their start value of 1 further down.
    txeSCBCount.Properties.DisplayFormat.Format = New Global.CYSADEX.Core.Forms.ZeroToEmptyStringFormatter()
    txeLooseComponentCount.Properties.DisplayFormat.Format = New Global.CYSADEX.Core.Forms.ZeroToEmptyStringFormatter()

    ' The saved tab index is restored before binding. Changing the page runs
    ' tcProductTypes_SelectedPageChanged, which writes the same index back and clears grid focus.
    tcProductTypes.SelectedTabPageIndex = _BindingData.SelectedStandardControlBoxesTabPageIndex

    ' These bind properties of the panel itself, so the panel must expose CountASEMModulesFD and
    ' CountASEMModulesSD or Add throws.
    MyBase.DataBindings.Clear()
    MyBase.DataBindings.Add("CountASEMModulesFD", _BindingData, "CountASEMModulesFD")
    MyBase.DataBindings.Add("CountASEMModulesSD", _BindingData, "CountASEMModulesSD")

    txeCountASEPModulesFD.DataBindings.Clear()
    txeCountASEPModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEPModulesFD")

    txeCountASEMModulesFD.DataBindings.Clear()
    txeCountASEMModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMModulesFD")

    txeCountASEMCModulesFD.DataBindings.Clear()
    txeCountASEMCModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMCModulesFD")

    txeCountASEMModulesSD.DataBindings.Clear()
    txeCountASEMModulesSD.DataBindings.Add("EditValue", _BindingData, "CountASEMModulesSD")

    txeSumRelay.DataBindings.Clear()
    txeSumRelay.DataBindings.Add("EditValue", _BindingData, "CountRelays")

    txeSumLightSwitches.DataBindings.Clear()
    txeSumLightSwitches.DataBindings.Add("EditValue", _BindingData, "LightSwitches")

    txeControllerMinCount.DataBindings.Clear()
    txeControllerMinCount.DataBindings.Add("EditValue", _BindingData, "MinimumCountMasterController")

    txeControllerCount.DataBindings.Clear()
    txeControllerCount.DataBindings.Add("EditValue", _BindingData, "CountSelectedController")

    txeSlavesCount.DataBindings.Clear()
    txeSlavesCount.DataBindings.Add("EditValue", _BindingData, "TotalModuleCount")

    ' The lookup items are the cross-link options; the bound EditValue is the selected item object
    ' itself, not a key.
    lueControllerNet.Properties.DataSource = _BindingData.CrossLinkingOptions
    lueControllerNet.Properties.DisplayMember = "DisplayText"
    lueControllerNet.Properties.Columns.Clear()
    lueControllerNet.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText", "Test"))

    lueControllerNet.DataBindings.Clear()
    ' The list opens only on double click and never while the editor is read-only.
    lueControllerNet.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
    lueControllerNet.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.False
    ' OnPropertyChanged writes the selection to _BindingData as soon as it changes, not on losing
    ' focus as with the default OnValidation.
    lueControllerNet.DataBindings.Add("EditValue", _BindingData, "SelectedCrossLinkItem", False, DataSourceUpdateMode.OnPropertyChanged)

    lueSCBController.Properties.DataSource = _BindingData.ControllerNumberOptions
    lueSCBController.Properties.DisplayMember = "DisplayText"
    lueSCBController.Properties.Columns.Clear()
    lueSCBController.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText"))
    lueSCBController.DataBindings.Clear()
    lueSCBController.DataBindings.Add("EditValue", _BindingData, "CurrentSelectedControllerNumberOption", False, DataSourceUpdateMode.OnPropertyChanged)

    lueSCBRelayModule.Properties.DataSource = _BindingData.RelayOptions
    lueSCBRelayModule.Properties.DisplayMember = "DisplayText"
    lueSCBRelayModule.Properties.Columns.Clear()
    lueSCBRelayModule.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText"))
    lueSCBRelayModule.DataBindings.Clear()
    lueSCBRelayModule.DataBindings.Add("EditValue", _BindingData, "CurrentSelectedRelayOption", False, DataSourceUpdateMode.OnPropertyChanged)


    lueDACControllerDP.Properties.DataSource = _BindingData.ControlPanelOptionsDP
    lueDACControllerDP.Properties.DisplayMember = "DisplayText"
    lueDACControllerDP.Properties.Columns.Clear()
    lueDACControllerDP.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText"))
    lueDACControllerDP.DataBindings.Clear()
    lueDACControllerDP.DataBindings.Add("EditValue", _BindingData, "CurrentSelectedControlPanelOptionDP", False, DataSourceUpdateMode.OnPropertyChanged)

    ' Caps the visible rows at 9: with 12 options the list shows 9 rows and scrolls, and with 4
    ' options it shows exactly 4.
    If (_BindingData.ControlPanelOptionsDP.Count() > 9) Then
      lueDACControllerDP.Properties.DropDownRows = 9
    Else
      lueDACControllerDP.Properties.DropDownRows = _BindingData.ControlPanelOptionsDP.Count()
    End If


    lueDACControllerEthernet.Properties.DataSource = _BindingData.ControlPanelOptionsEthernet
    lueDACControllerEthernet.Properties.DisplayMember = "DisplayText"
    lueDACControllerEthernet.Properties.Columns.Clear()
    lueDACControllerEthernet.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText"))
    lueDACControllerEthernet.DataBindings.Clear()
    lueDACControllerEthernet.DataBindings.Add("EditValue", _BindingData, "CurrentSelectedControlPanelOptionEthernet", False, DataSourceUpdateMode.OnPropertyChanged)

    ' The Ethernet and DP controller lookups take their layout visibility from _BindingData, so
    ' which one appears depends on the cross-linking flags.
    lciDACControllerEthernet.DataBindings.Clear()
    lciDACControllerEthernet.DataBindings.Add("Visibility", _BindingData, "IsEthernetCrossLinking")

    lciDACController.DataBindings.Clear()
    lciDACController.DataBindings.Add("Visibility", _BindingData, "IsDPCrossLinking")


    ' These counts are not data-bound, so they reset to 1 every time bindings are built and are
    ' read only when the user adds or applies.
    txeSCBCount.EditValue = 1
    txeLooseComponentCount.EditValue = 1

    mevSCBProduct.DataBindings.Clear()

    lueLooseComponentsDP.Properties.DataSource = _BindingData.LooseComponentsOptionsDP
    lueLooseComponentsDP.Properties.DisplayMember = "DisplayText"
    lueLooseComponentsDP.Properties.Columns.Clear()
    lueLooseComponentsDP.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText", "Test"))

    lueLooseComponentsDP.DataBindings.Clear()
    lueLooseComponentsDP.DataBindings.Add("EditValue", _BindingData, "CurrentSelectedLooseComponentOptionDP", False, DataSourceUpdateMode.OnPropertyChanged)


    lueLooseComponentsEthernet.Properties.DataSource = _BindingData.LooseComponentsOptionsEthernet
    lueLooseComponentsEthernet.Properties.DisplayMember = "DisplayText"
    lueLooseComponentsEthernet.Properties.Columns.Clear()
    lueLooseComponentsEthernet.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayText", "Test"))

    lueLooseComponentsEthernet.DataBindings.Clear()
    lueLooseComponentsEthernet.DataBindings.Add("EditValue", _BindingData, "CurrentSelectedLooseComponentOptionEthernet", False, DataSourceUpdateMode.OnPropertyChanged)


    lciLooseComponentsEthernet.DataBindings.Clear()
    lciLooseComponentsEthernet.DataBindings.Add("Visibility", _BindingData, "IsEthernetCrossLinking")

    lciLooseComponentsDP.DataBindings.Clear()
    lciLooseComponentsDP.DataBindings.Add("Visibility", _BindingData, "IsDPCrossLinking")

    lciDACInstalledInControlBox.DataBindings.Clear()

    mevDACProduct.DataBindings.Clear()

    ' Button Enabled states follow _BindingData flags; the update mode has no effect here because
    ' a button never writes Enabled back.
    btnDACAdd.DataBindings.Clear()
    btnDACAdd.DataBindings.Add("Enabled", _BindingData, "HasNoControlPanel")

    btnDACApply.DataBindings.Clear()
    btnDACApply.DataBindings.Add("Enabled", _BindingData, "IsControlPanelSelected", False, DataSourceUpdateMode.OnPropertyChanged)


    btnLCApply.DataBindings.Clear()
    btnLCApply.DataBindings.Add("Enabled", _BindingData, "IsLooseComponentSelectedAndDataValid", False, DataSourceUpdateMode.OnPropertyChanged)

    btnSCBAdd.DataBindings.Clear()
    btnSCBAdd.DataBindings.Add("Enabled", _BindingData, "ControlBoxDataAreValid")

    btnSCBApply.DataBindings.Clear()
    btnSCBApply.DataBindings.Add("Enabled", _BindingData, "IsControlBoxSelectedAndDataValid", False, DataSourceUpdateMode.OnPropertyChanged)

    btnDelete.DataBindings.Clear()
    btnDelete.DataBindings.Add("Enabled", _BindingData, "HasFentarioNetMainComponents", False, DataSourceUpdateMode.OnPropertyChanged)

    btnDeleteAll.DataBindings.Clear()
    btnDeleteAll.DataBindings.Add("Enabled", _BindingData, "HasFentarioNetMainComponents", False, DataSourceUpdateMode.OnPropertyChanged)

    ' Setting Nothing first makes the grid rebind even when ControlBoxDataSource is the same list
    ' instance as before.
    gridBoxesAndComponents.DataSource = Nothing
    gridBoxesAndComponents.DataSource = _BindingData.ControlBoxDataSource

    ' Sharing the parent's BindingContext gives the grid the same currency managers as the other
    ' bindings on that source. Parent must be set by now, so the panel has to be placed before
    ' this runs.
    gridBoxesAndComponents.BindingContext = MyBase.Parent.BindingContext
  End Sub

  Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
  End Sub
  ''' <summary>
  ''' Integer.MinValue is the DevExpress grid's invalid row handle, so switching tabs drops the grid
  ''' selection; btnDelete_Click treats this value as no row.
  ''' </summary>
  Private Sub tcProductTypes_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcProductTypes.SelectedPageChanged
    _BindingData.SelectedStandardControlBoxesTabPageIndex = tcProductTypes.SelectedTabPageIndex
    gridViewBoxesAndComponents.FocusedRowHandle = Integer.MinValue
  End Sub

  ''' <summary>
  ''' lueControllerNet.EditValueChanged is handled by all three media handlers and by
  ''' lueControllerNet_EditValueChanged, so changing the net refreshes every viewer.
  ''' </summary>
  Private Sub SCBUpdateMedia_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lueControllerNet.EditValueChanged,
    lueSCBRelayModule.EditValueChanged, lueSCBController.EditValueChanged
    SetMedia(AddressOf GetConfiguredSCBData, mevSCBProduct)
  End Sub

  Private Sub LCUpdateMedia_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lueControllerNet.EditValueChanged,
    lueLooseComponentsDP.EditValueChanged, lueLooseComponentsEthernet.EditValueChanged
    SetMedia(AddressOf GetConfiguredLcData, mevLCProduct)
  End Sub

  Private Sub DACUpdateMedia_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lueControllerNet.EditValueChanged,
    lueDACControllerDP.EditValueChanged, lueDACControllerEthernet.EditValueChanged

    SetMedia(AddressOf GetConfiguredDacDataForImage, mevDACProduct)

  End Sub

  ''' <summary>
  ''' The Profibus plug column is shown only for Ethernet cross-linking. When EditValue is not a
  ''' CrossLinkItem, for example Nothing, the column keeps its current visibility.
  ''' </summary>
  Private Sub lueControllerNet_EditValueChanged(sender As Object, e As EventArgs) Handles lueControllerNet.EditValueChanged

    Dim newcrossLinking As CrossLinkItem = TryCast(Me.lueControllerNet.EditValue, CrossLinkItem)
    If newcrossLinking IsNot Nothing Then
      colProfibusPlug.Visible = (newcrossLinking.CrossLink = Common.CrossLinking.Ethernet)
    End If
  End Sub

  ''' <summary>
  ''' Both count fields share one parse rule, so neither can hold a value below 1.
  ''' </summary>
  Private Sub TextFields_ParseEditValue(sender As System.Object, e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeSCBCount.ParseEditValue, txeLooseComponentCount.ParseEditValue
    ParseNumericEditValue(e)
  End Sub


  ''' <summary>
  ''' Selecting all the text on click lets a typed number replace the current count instead of being
  ''' added to it.
  ''' </summary>
  Private Sub TextEdit_Click(sender As System.Object, e As System.EventArgs) Handles txeSCBCount.Click, txeLooseComponentCount.Click
    DirectCast(sender, TextEdit).SelectAll()
  End Sub

  ''' <summary>
  ''' The row is built from the current lookup selections and count, and warnings are re-checked
  ''' once it is in the grid.
  ''' </summary>
  Private Sub btnSCBAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnSCBAdd.Click
    Dim configuredData As ControlBoxData = GetConfiguredSCBData()
    AddToGrid(configuredData, True)
    _BindingData.Check_Warnings()
  End Sub

  ''' <summary>
  ''' Apply asks for confirmation first, and No leaves the grid unchanged. Of the three Apply
  ''' buttons, only this one also calls ChangeCountProperty afterwards.
  ''' </summary>
  Private Sub btnSCBApply_Click(sender As System.Object, e As System.EventArgs) Handles btnSCBApply.Click
    If (DevExpress.XtraEditors.XtraMessageBox.Show(Translate("ELNOLORMsgUpdateItem"), "Easy Product Finder", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question)) = System.Windows.Forms.DialogResult.No Then
      Return
    End If
    Dim configuredData As ControlBoxData = GetConfiguredSCBData()
    Me.UpdateGrid(configuredData, True)
    _BindingData.Check_Warnings()
    Me._BindingData.ChangeCountProperty()

  End Sub

  Private Sub btnDACAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnDACAdd.Click
    Dim configuredData As ControlPanelData = GetConfiguredDacData()
    AddToGrid(configuredData, True)
    _BindingData.Check_Warnings()
  End Sub

  ''' <summary>
  ''' Uses GetConfiguredDacData, while the media handler uses GetConfiguredDacDataForImage.
  ''' </summary>
  Private Sub btnDACApply_Click(sender As System.Object, e As System.EventArgs) Handles btnDACApply.Click
    If (DevExpress.XtraEditors.XtraMessageBox.Show(Translate("ELNOLORMsgUpdateItem"), "Easy Product Finder", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question)) = System.Windows.Forms.DialogResult.No Then
      Return
    End If

    Dim acConfiguredData As ControlPanelData = GetConfiguredDacData()
    UpdateGrid(acConfiguredData, True)
    _BindingData.Check_Warnings()
  End Sub


  Private Sub btnLCAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnLCAdd.Click
    Dim configuredData As LooseComponentData = GetConfiguredLcData()
    AddToGrid(configuredData, True)
    _BindingData.Check_Warnings()
  End Sub

  Private Sub btnLCApply_Click(sender As System.Object, e As System.EventArgs) Handles btnLCApply.Click
    ' This confirmation text is a fixed string rather than going through Translate like the other
    ' Apply buttons.
    If (DevExpress.XtraEditors.XtraMessageBox.Show(String.Format("Möchten Sie die markierte Position überschreiben?"), "Easy Product Finder", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question)) = System.Windows.Forms.DialogResult.No Then
      Return
    End If
    Dim configuredData As LooseComponentData = GetConfiguredLcData()
    UpdateGrid(configuredData, True)
    _BindingData.Check_Warnings()
  End Sub

  ''' <summary>
  ''' Does nothing when the focus is the invalid handle Integer.MinValue. Otherwise it deletes the
  ''' focused row, refreshes the grid, and then re-syncs the selection, flags and warnings.
  ''' </summary>
  Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
    Dim currentRow As Integer
    If Me.gridViewBoxesAndComponents.FocusedRowHandle <> Integer.MinValue Then
      ' Read the focused row before deleting. After DeleteFentarioNetData and the refresh, the
      ' focused handle would point at a different row.
      Dim currentFentarioNetData As IFentarioNetData = DirectCast(gridViewBoxesAndComponents.GetFocusedRow(), IFentarioNetData)
      currentRow = GetRowIndex()
      _BindingData.DeleteFentarioNetData(currentFentarioNetData)
      gridBoxesAndComponents.RefreshDataSource()

      ' Moves focus back when the deleted row was the last one: if the index was 2 and two rows
      ' remain, focus moves to 1. An index of 0 leaves focus to the grid.
      If currentRow > 0 Then
        If currentRow = _BindingData.FentarioNetMainCount Then currentRow -= 1
        gridViewBoxesAndComponents.FocusedRowHandle = currentRow
      End If

      ' The deletion may have moved focus without FocusedRowChanged reaching _BindingData, so the
      ' selection is copied again here.
      Me.SetFentarioNetData()

      ' Emptying the list marks the data as changed.
      If _BindingData.ControlBoxDataSource.Count() = 0 Then
        _BindingData.HasChanges = True
      End If
      Me._BindingData.Check_Warnings()
      ' After a delete the view always returns to the standard control boxes page.
      tcProductTypes.SelectedTabPage = tpStandardControlBoxes
    End If

  End Sub

  Private Sub OnFocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gridViewBoxesAndComponents.FocusedRowChanged
    SetFentarioNetData()
  End Sub

  ''' <summary>
  ''' Runs on every focus change and after a delete. InitTab may change the tab page, and the tab
  ''' handler would then reset FocusedRowHandle and lose the row just focused, so the handler is
  ''' detached and the index is saved by hand.
  ''' </summary>
  Private Sub SetFentarioNetData()
    ' Focused rows must implement IFentarioNetData; with no focused row this stores Nothing.
    _BindingData.SelectedFentarioNetData = DirectCast(gridViewBoxesAndComponents.GetFocusedRow(), IFentarioNetData)
    RemoveHandler tcProductTypes.SelectedPageChanged, AddressOf tcProductTypes_SelectedPageChanged
    InitTab()
    _BindingData.SelectedStandardControlBoxesTabPageIndex = tcProductTypes.SelectedTabPageIndex
    AddHandler tcProductTypes.SelectedPageChanged, AddressOf tcProductTypes_SelectedPageChanged
  End Sub

  ''' <summary>
  ''' Resolves the translating service from the service locator on every call, so it needs the
  ''' locator to be configured before any button is clicked.
  ''' </summary>
  Private Function Translate(_s As String) As String
    Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)().Translate(_s)
  End Function


#Region "Numeric edit value parsing"

  ''' <summary>
  ''' Replaces the editor's own parsing, which e.Handled = True enforces: "abc", "0" and "-3" all
  ''' become 1, and "5" becomes 5.
  ''' </summary>
  Private Sub ParseNumericEditValue(e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs)

    If Not IsNumeric(e.Value) OrElse ToInt(e.Value) < 1 Then
      e.Value = CInt(1)
    Else
      e.Value = ToInt(e.Value)
    End If

    e.Handled = True
  End Sub
  ''' <summary>
  ''' Does nothing unless _bShowMedia is set. The creator delegate builds the current configuration,
  ''' and its CurrentOrdercode serves as the photo key for the media lookup. If creator returns
  ''' Nothing or anything in the block throws, the empty Catch leaves the viewer showing its
  ''' previous media.
  ''' </summary>
  Private Sub SetMedia(ByVal creator As GetConfiguredData, viewer As Forms.Controls.MediaViewer.MediaViewer)

    If (_bShowMedia) Then
      Try
        Dim ldata As AbstractFentarioNetData = creator.Invoke()

        If (Not ldata Is Nothing) Then
          Dim photoKey As String = ldata.CurrentOrdercode

          Dim mediaService As Core.Services.IMediaService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.IMediaService)()

          viewer.Media = mediaService.GetMediaCollectionByPhotoKey(photoKey)

          viewer.Refresh()

        End If
      Catch
      End Try

    End If

  End Sub

#End Region

End Class
