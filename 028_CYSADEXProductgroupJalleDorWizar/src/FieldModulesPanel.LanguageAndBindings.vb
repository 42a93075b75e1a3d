' Localizes this panel's captions and tooltips, binds its editors to the panel's _BindingData
' object, and resets the system choice. OnLanguageChanged writes a translated text into each
' layout item, group, radio button and tooltip, then runs AdjustMultilineSpacing once every
' caption is in place. AddDataBindings reads the market area from the unit settings and subscribes
' UpdateTitle to title-change messages. It then hides groups by mode and market, clears and
' rebuilds every editor binding, syncs the ASi radio buttons without firing their handler, and
' hooks Prepare_System_Options to each text editor's Validated event. UpdateTitle keeps the name
' editor and the bound name in step with those messages, and Init_Panel unchecks the system radio
' buttons before the prepare steps run.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Productgroup.JalleDor.Common.Data
Imports CYSADEX.Core.Settings.Data

Partial Public Class FieldModulesPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' Resolves ITranslatingService from the service locator on every call, unlike
    ''' OnLanguageChanged, which uses the service instance passed to it.
    ''' </summary>
    Private Function Translate(_s As String) As String
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(_s)
    End Function
    ''' <summary>
    ''' Most keys are "TNC" followed by the control's name, so "lcgFireDampers" reads the key
    ''' "TNClcgFireDampers". Renaming a control in the designer therefore needs a matching key. The
    ''' message argument is not read; all texts come from the service argument.
    ''' </summary>
    Public Sub OnLanguageChanged(message As Core.LanguageChangedMessage, service As Core.ITranslatingService)
        lcgASEMCModulesFD.Text = service.Translate("TNClcgASEMCModulesFD")
        lcgASEMCModulesSD.Text = service.Translate("TNClcgASEMCModulesSD")
        lcgASEMModulesFD.Text = service.Translate("TNClcgASEMModulesFD")
        lcgASEMModulesSD.Text = service.Translate("TNClcgASEMModulesSD")
        lcgASEPModulesFD.Text = service.Translate("TNClcgASEPModulesFD")
        lcgFireDampers.Text = service.Translate("TNClcgFireDampers")
        lcgSmokeDetectors.Text = service.Translate("TNClcgSmokeDetectors")
        lcgSystemName.Text = service.Translate("TNClcgSystemName")
        lcgProjectName.Text = service.Translate("TNClcgProjectName")
        lciAdditionalASEPModules.Text = service.Translate("TNClciAdditionalASEPModules")
        lciAirTransferApplication.Text = service.Translate("TNClciAirTransferApplication")
        lciCountASEMCModulesFD.Text = service.Translate("TNClciCountASEMCModulesFD")
        lciCountASEMCModulesSD.Text = service.Translate("TNClciCountASEMCModulesSD")
        lciCountASEMModulesFD.Text = service.Translate("TNClciCountASEMModulesFD")
        lciCountASEMModulesSD.Text = service.Translate("TNClciCountASEMModulesSD")
        lciCountASEPModulesFD.Text = service.Translate("TNClciCountASEPModulesFD")
        lciFusibleLinkOneSwitchRC.Text = service.Translate("TNClciFusibleLinkOneSwitchRC")
        lciFusibleLinkTwoSwitchesRC.Text = service.Translate("TNClciFusibleLinkTwoSwitchesRC")
        lciWithSpringReturnAttenuatorRC.Text = service.Translate("TNClciWithSpringReturnAttenuatorRC")
        lciAdditionalASEMCModules.Text = service.Translate("TNClciAdditionalASEMCModules")
        lciSmokeDetectors24VDC.Text = service.Translate("TNClciSmokeDetectors24VDC")
        lciExplosionProofSpringReturnAttenuator.Text = service.Translate("TNClciExplosionProofSpringReturnAttenuator")
        lciFusibleLinkOneSwitch.Text = service.Translate("TNClciFusibleLinkOneSwitch")
        lciFusibleLinkTwoSwitches.Text = service.Translate("TNClciFusibleLinkTwoSwitches")
        lciKAEU.Text = service.Translate("TNClciKAEU")
        lciProjectName.Text = service.Translate("TNClciProjectName")
        lciSmokeDetectors.Text = service.Translate("TNClciSmokeDetectors")
        lciWithSpringReturnAttenuator.Text = service.Translate("TNClciWithSpringReturnAttenuator")
        'Tooltips
        DirectCast(picAirTransferApplicationInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_AirTransferApplication")
        ' Each tooltip line, including the one above, casts the first SuperTip item to
        ' ToolTipItem. Every info picture therefore needs a SuperTip with at least one item whose
        ' first item is a ToolTipItem, or the line throws. Tooltip keys use the
        ' "ELNOLORWizard_FieldModules_" prefix plus the item's topic.
        DirectCast(picFusibleLinkOneSwitchRCInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_FusibleLinkOneSwitchRC")
        DirectCast(picFusibleLinkTwoSwitchesRCInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_FusibleLinkTwoSwitchesRC")
        DirectCast(picWithSpringReturnAttenuatorRCInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_WithSpringReturnAttenuatorRC")
        DirectCast(picSmokeDetectors24VDCInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_SmokeDetectors24VDC")
        DirectCast(picExplosionProofSpringReturnAttenuatorInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_ExplosionProofSpringReturnAttenuator")
        DirectCast(picFusibleLinkOneSwitchInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_FusibleLinkOneSwitch")
        DirectCast(picFusibleLinkTwoSwitchesInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_FusibleLinkTwoSwitches")
        DirectCast(picKAEUInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_KAEU")
        DirectCast(picSmokeDetectorsInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_SmokeDetectors")
        DirectCast(picWithSpringReturnAttenuatorInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("ELNOLORWizard_FieldModules_WithSpringReturnAttenuator")
        'Systemgruppe
        lcgASIPowerType.Text = service.Translate("TNClcgASIPowerType")
        ' The system-group captions and buttons below follow the same "TNC" plus control name key
        ' pattern as the field items above.
        lciASIType2.Text = service.Translate("TNClciASIType2")
        lciASIType8.Text = service.Translate("TNClciASIType8")
        lcibtnNext.Text = service.Translate("TNClcibtnNext")
        lcgSystem.Text = service.Translate("TNClcgSystem")
        lcgELNOLORSystem.Text = service.Translate("TNClcgELNOLORSystem")
        rbtnELNOLORSystemClassic.Text = service.Translate("TNCrbtnELNOLORSystemClassic")
        rbtnELNOLORSystemXCube.Text = service.Translate("TNCrbtnELNOLORSystemXCube")
        rbtnELNOLORSystemEasyControl.Text = service.Translate("TNCrbtnELNOLORSystemEasyControl")
        btnApplyTroxnetSystem.Text = service.Translate("TNCbtnApplyTroxnetSystem")
        'New Leaf Damper Request 32742 2019-10-1
        lciLeafDampers.Text = service.Translate("TNClciLeafDampers")
        ' This tooltip key keeps the "TNC" prefix rather than the "ELNOLORWizard_FieldModules_"
        ' prefix the other tooltips use.
        DirectCast(picLeafDampersInfo.SuperTip.Items.Item(0), ToolTipItem).Text = service.Translate("TNCpicLeafDampers")
        'LayoutControlItem and LayoutControlGroup
        lcgZipCodeInfo.Text = service.Translate("ELNOLOR" + lcgZipCodeInfo.Name.ToString)
        lciZipCode.Text = service.Translate("ELNOLOR" + lciZipCode.Name.ToString)
        lciZipCodeZone.Text = service.Translate("ELNOLOR" + lciZipCodeZone.Name.ToString)

        ' Called last so that it sees the translated captions, whose lengths vary by language.
        AdjustMultilineSpacing(lciAdditionalASEPModules, lciAirTransferApplication, lciCountASEMCModulesFD, lciCountASEMCModulesSD, lciCountASEMModulesFD, lciCountASEMModulesSD, lciCountASEPModulesFD, lciFusibleLinkOneSwitchRC, lciFusibleLinkTwoSwitchesRC, lciWithSpringReturnAttenuatorRC, lciAdditionalASEMCModules, lciSmokeDetectors24VDC, lciExplosionProofSpringReturnAttenuator, lciFusibleLinkOneSwitch, lciFusibleLinkTwoSwitches, lciKAEU, lciProjectName, lciSmokeDetectors, lciWithSpringReturnAttenuator)

    End Sub

    ''' <summary>
    ''' Acts only on messages for the item this panel is bound to, matched by Id. The Nothing check
    ''' covers messages that arrive before the designer has created txeName. Both the editor and
    ''' _BindingData.Name are written, so the bound pair agree right away.
    ''' </summary>
    Public Sub UpdateTitle(msg As ItemTitleChangedMessage)
        If txeName IsNot Nothing AndAlso msg.ItemId = _BindingData.Id Then
            txeName.EditValue = msg.Title
            _BindingData.Name = msg.Title
        End If
    End Sub
    ''' <summary>
    ''' Safe to call more than once on the same panel: subscriptions, bindings and event handlers
    ''' are each removed before they are added again.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()
        'Map the _Binding datum to the edits
        Dim _SettingsService As ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim settingsUnits As SettingsUnitsData = _SettingsService.GetSettings(Of SettingsUnitsData)()
        ' The two-letter country code decides below whether the zip-code group is shown; for
        ' example, "DE" keeps it visible.
        _MarketArea = settingsUnits.CountryObject.Iso2LetterCode
        'Update Title in TabItemList and TabPages
        Dim notification = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' The earlier subscription held by this panel is dropped before UpdateTitle is added, so
        ' rerunning this method does not leave several title handlers behind.
        notification.RemoveSubscriber(Of ItemTitleChangedMessage)(Me)
        notification.AddSubscriber(New Action(Of ItemTitleChangedMessage)(AddressOf UpdateTitle))

        ' Only the non-expert case changes the layout. Nothing here makes these groups visible
        ' again when ExpertMode is True, so expert mode relies on their designer state.
        If _BindingData.ExpertMode = False Then 'Hide LayoutControlGroups only used in Expertmode
            lcgExpertMode1.Visibility = LayoutVisibility.Never
            lcgASEMCModulesSD.GroupBordersVisible = False
            lcgASEMCModulesSD.Expanded = False
            lciSmokeDetectors.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 2)
        End If
        ' Any market area other than exactly "DE" hides the zip-code group; the two zip editors
        ' are still bound below either way.
        If Not _MarketArea = "DE" Then
            lcgZipCodeInfo.Visibility = LayoutVisibility.Never
        End If
        ' These formatters change only what an unfocused editor displays, so a stored 0 shows as
        ' blank while the bound value stays 0. The Count editors and txeName are left out of this
        ' list and keep their normal display.
        txeAdditionalASEPModules.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeAirTransferApplication.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeFusibleLinkOneSwitchRC.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeFusibleLinkTwoSwitchesRC.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeWithSpringReturnAttenuatorRC.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeAdditionalASEMCModules.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeSmokeDetectors24VDC.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeExplosionProofSpringReturnAttenuator.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeFusibleLinkOneSwitch.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeFusibleLinkTwoSwitches.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeKAEU.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeSmokeDetectors.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeWithSpringReturnAttenuator.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeLeafDampers.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeZipCode.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        txeZipCodeZone.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter
        ' WinForms throws when a second binding targets the same control property, so every
        ' editor's bindings are cleared before the Add calls below.
        txeAdditionalASEPModules.DataBindings.Clear()
        txeAirTransferApplication.DataBindings.Clear()
        txeCountASEMCModulesFD.DataBindings.Clear()
        txeCountASEMCModulesSD.DataBindings.Clear()
        txeCountASEMModulesFD.DataBindings.Clear()
        txeCountASEMModulesSD.DataBindings.Clear()
        txeCountASEPModulesFD.DataBindings.Clear()
        txeFusibleLinkOneSwitchRC.DataBindings.Clear()
        txeFusibleLinkTwoSwitchesRC.DataBindings.Clear()
        txeAdditionalASEMCModules.DataBindings.Clear()
        txeSmokeDetectors24VDC.DataBindings.Clear()
        txeExplosionProofSpringReturnAttenuator.DataBindings.Clear()
        txeFusibleLinkOneSwitch.DataBindings.Clear()
        txeFusibleLinkTwoSwitches.DataBindings.Clear()
        txeKAEU.DataBindings.Clear()
        txeName.DataBindings.Clear()
        txeSmokeDetectors.DataBindings.Clear()
        txeWithSpringReturnAttenuator.DataBindings.Clear()
        txeWithSpringReturnAttenuatorRC.DataBindings.Clear()
        txeLeafDampers.DataBindings.Clear()
        txeZipCode.DataBindings.Clear()
        txeZipCodeZone.DataBindings.Clear()
        txeAdditionalASEPModules.DataBindings.Add("EditValue", _BindingData, "AdditionalASEPModules")
        ' Enabled follows AdditionalASEPModulesAllowed, so the data object, not this panel,
        ' decides whether the field can be edited; the ASEMC field below works the same way.
        txeAdditionalASEPModules.DataBindings.Add("Enabled", _BindingData, "AdditionalASEPModulesAllowed")
        txeAirTransferApplication.DataBindings.Add("EditValue", _BindingData, "AirTransferApplication")
        txeCountASEMCModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMCModulesFD")
        txeCountASEMCModulesSD.DataBindings.Add("EditValue", _BindingData, "CountASEMCModulesSD")
        txeCountASEMModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMModulesFD")
        txeCountASEMModulesSD.DataBindings.Add("EditValue", _BindingData, "CountASEMModulesSD")
        ' The editor's name differs from its data member here: it shows the property
        ' CountASEPModulesFDAbsolut.
        txeCountASEPModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEPModulesFDAbsolut")
        txeFusibleLinkOneSwitchRC.DataBindings.Add("EditValue", _BindingData, "FusibleLinkOneSwitchRC")
        txeFusibleLinkTwoSwitchesRC.DataBindings.Add("EditValue", _BindingData, "FusibleLinkTwoSwitchesRC")
        txeWithSpringReturnAttenuatorRC.DataBindings.Add("EditValue", _BindingData, "WithSpringReturnAttenuatorRC")
        txeAdditionalASEMCModules.DataBindings.Add("EditValue", _BindingData, "AdditionalASEMCModules")
        txeAdditionalASEMCModules.DataBindings.Add("Enabled", _BindingData, "AdditionalASEMCModulesAllowed")
        txeSmokeDetectors24VDC.DataBindings.Add("EditValue", _BindingData, "SmokeDetectors24VDC")
        txeExplosionProofSpringReturnAttenuator.DataBindings.Add("EditValue", _BindingData, "ExplosionProofSpringReturnAttenuator")
        txeFusibleLinkOneSwitch.DataBindings.Add("EditValue", _BindingData, "FusibleLinkOneSwitch")
        txeFusibleLinkTwoSwitches.DataBindings.Add("EditValue", _BindingData, "FusibleLinkTwoSwitches")
        txeKAEU.DataBindings.Add("EditValue", _BindingData, "KAEU")
        txeName.DataBindings.Add("EditValue", _BindingData, "Name")
        txeSmokeDetectors.DataBindings.Add("EditValue", _BindingData, "SmokeDetectors")
        txeWithSpringReturnAttenuator.DataBindings.Add("EditValue", _BindingData, "WithSpringReturnAttenuator")
        txeLeafDampers.DataBindings.Add("EditValue", _BindingData, "LeafDampers")
        txeZipCode.DataBindings.Add("EditValue", _BindingData, "ZipCode")
        txeZipCodeZone.DataBindings.Add("EditValue", _BindingData, "ZipCodeZone")
        lcgELNOLORSystem.DataBindings.Clear()
        ' The group's LayoutVisibility is driven directly by the ShowELNOLORSystem property, so
        ' showing or hiding the system group is controlled from the data object.
        lcgELNOLORSystem.DataBindings.Add("Visibility", _BindingData, "ShowELNOLORSystem")
        ' The handler is detached while Checked is set from the stored value, so loading data does
        ' not run rbtnASI_CheckedChanged. Removing a handler that is not attached has no effect.
        RemoveHandler rbtnASIType2.CheckedChanged, AddressOf rbtnASI_CheckedChanged
        RemoveHandler rbtnASIType8.CheckedChanged, AddressOf rbtnASI_CheckedChanged

        Select _BindingData.SelectedASiPower
            Case "ELNOLOR-A1256"
                rbtnASIType2.Checked = True
            Case "ELNOLOR-A1258"
                rbtnASIType8.Checked = True
        End Select
        AddHandler rbtnASIType2.CheckedChanged, AddressOf rbtnASI_CheckedChanged
        AddHandler rbtnASIType8.CheckedChanged, AddressOf rbtnASI_CheckedChanged

        ' ToList takes a snapshot of the controls before the loop runs. Each TextEdit gets Tag
        ' reset to the boxed Integer 0. Prepare_System_Options is removed and re-added so that
        ' each editor keeps exactly one Validated subscription however often this method runs.
        For Each ctrl As Control In AllSubControls(Me).ToList
            If TypeOf ctrl Is TextEdit Then
                DirectCast(ctrl, TextEdit).Tag = 0
                RemoveHandler DirectCast(ctrl, TextEdit).Validated, AddressOf Prepare_System_Options
                AddHandler DirectCast(ctrl, TextEdit).Validated, AddressOf Prepare_System_Options
            End If
        Next

        ' Hides every listed info item at once, whatever the mode or market area. The name
        ' licLeafDampersInfo is used as it stands.
        Me.ChangeLayoutControlItemVisibility(LayoutVisibility.Never, lciFusibleLinkOneSwitchInfo, lciFusibleLinkTwoSwitchesInfo, lciWithSpringReturnAttenuatorInfo, lciAirTransferApplicationInfo, licLeafDampersInfo, lciKAEUInfo, lciExplosionProofSpringReturnAttenuatorInfo, lciExpertMode1Info, lciExpertMode2Info, lciExpertMode3Info, lciSmokeDetectorsInfo, lciExpertMode4Info)
    End Sub

    ''' <summary>
    ''' Clears the system choice before the prepare steps run; callers use it to reset the panel.
    ''' </summary>
    Public Sub Init_Panel()
        ' The loop variable is typed RadioButton, so gbELNOLORSystem must contain nothing but radio
        ' buttons, or the cast throws.
        For Each rbut As RadioButton In gbELNOLORSystem.Controls
            rbut.Checked = False
        Next
        ' Runs after every radio button in gbELNOLORSystem has been unchecked, so
        ' Prepare_Radiobuttons and then Prepare_Tabpages start from a state with no system
        ' selected.
        Prepare_Radiobuttons()
        Prepare_Tabpages()
    End Sub
End Class
