''' <summary>
''' Lets the user enter cable and accessory counts for the selected system and shows the resulting
''' module totals. Every editor is data-bound to the shared _BindingData object. AddDataBindings
''' wires most editors, and InitControls switches rows on or off and rebinds the module-count
''' editors for the selected system. Both methods clear an editor's bindings before adding new ones,
''' so they can be called again. ParseEditValue handlers turn typed text into non-negative integers
''' before it reaches the bindings, and some of them call Check_Warnings. OnLanguageChanged sets all
''' captions and tooltips from translation keys.
''' </summary>
Public Class CableAndAccessoriesPanel

#Region "Fields"

    ''' <summary>
    ''' Only the service argument is used; the message is ignored. AdjustMultilineSpacing is called
    ''' last so it works on the captions that were just translated.
    ''' </summary>
    Public Sub OnLanguageChanged(message As CYSADEX.Core.LanguageChangedMessage, service As CYSADEX.Core.ITranslatingService)
        lcgAccessories.Text = service.Translate("CountAccessories")
        lciAdditionalASEPModules.Text = service.Translate("TNClciAdditionalASEMCModules")
        lcgCable.Text = service.Translate("Cable")
        lgRepeater.Text = service.Translate("TNClgRepeater")
        lciAdapterEndSleeves.Text = service.Translate("AdapterEndSleeve")
        lciAdapterShrinkSleeves.Text = service.Translate("AdapterShrinkSleeve")
        lciAddressDevices.Text = service.Translate("AddressDevice")
        lciCableLength.Text = service.Translate("CableLength")
        lciCountRepeater.Text = service.Translate("CountRepeater")
        lciDistributors.Text = service.Translate("Distributor")
        lciInControlBox.Text = service.Translate("InControlBox")
        lciLightSwitches.Text = service.Translate("LightSwitch")
        lciTPRemoteSoftware.Text = service.Translate("TNClciTPRemoteSoftware")
        lcgSystemInfo.Text = service.Translate("TNClcgSystemInfo")
        lciControllerMinCount.Text = service.Translate("TNClciControllerMinCount")
        lciControllerCount.Text = service.Translate("TNClciControllerCount")
        lciSlaves.Text = service.Translate("TNClciSlaves")

        lcgSummaryModules.Text = service.Translate("TNClcgSummaryModules")
        ' Summary captions use "ELNOLOR" plus the layout item's Name, so renaming an item in the
        ' designer changes its translation key.
        lciSumASEPModulesFD.Text = service.Translate("ELNOLOR" & Me.lciSumASEPModulesFD.Name.ToString)
        lciSumASEMModulesFD.Text = service.Translate("ELNOLOR" & Me.lciSumASEMModulesFD.Name.ToString)
        lciSumASEMCModulesFD.Text = service.Translate("ELNOLOR" & Me.lciSumASEMCModulesFD.Name.ToString)
        lciSumASEMModulesSD.Text = service.Translate("ELNOLOR" & Me.lciSumASEMModulesSD.Name.ToString)
        lciSumRelay.Text = service.Translate("ELNOLOR" & Me.lciSumRelay.Name.ToString)
        lciSumLightSwitches.Text = service.Translate("ELNOLOR" & Me.lciSumLightSwitches.Name.ToString)

        ' Each info icon has exactly one ToolTipItem from the designer. picLightSwitchesInfo
        ' shares SuperToolTip1 with this icon in the designer, so this icon gets its own tooltip
        ' here.
        If picAdditionalASEMCModulesInfo.SuperTip Is picLightSwitchesInfo.SuperTip Then
            ' Without a separate tooltip, the next assignment would write to the shared item, and
            ' the light switch text set further down would overwrite it, so both icons would show
            ' the light switch text.
            picAdditionalASEMCModulesInfo.SuperTip = New DevExpress.Utils.SuperToolTip()
            picAdditionalASEMCModulesInfo.SuperTip.Items.Add(New DevExpress.Utils.ToolTipItem())
        End If
        ' Items(0) exists in both cases: either from the designer or from the item added just
        ' above.
        DirectCast(picAdditionalASEMCModulesInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("TNCpicAdditionalASEMCModulesInfo")

        DirectCast(picRepeaterCount.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_RepeaterCount")
        DirectCast(picRepeaterCount.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_RepeaterCount")
        DirectCast(picCableLengthInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_CableLength")
        DirectCast(picDistributorsInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_Distributor")
        DirectCast(picLightSwitchesInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_LightSwitch")
        DirectCast(picAdapterEndSleevesInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_AdapterEndSleeve")
        DirectCast(picAdapterShrinkSleevesInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_AdapterShrinkSleeve")
        DirectCast(picAddressDevicesInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("ELNOLORWizard_CableAndAccessories_AddressDevice")

        DirectCast(picTPRemoteSoftwareInfo.SuperTip.Items(0), DevExpress.Utils.ToolTipItem).Text = service.Translate("TNCpicTPRemoteSoftwareInfoToolTip")

        AdjustMultilineSpacing(
            lciAdapterEndSleeves,
            lciAdapterShrinkSleeves,
            lciAddressDevices,
            lciCableLength,
            lciCountRepeater,
            lciDistributors,
            lciInControlBox,
            lciLightSwitches)
    End Sub

#End Region

#Region "Public"

    ''' <summary>
    ''' Rows and bindings depend on the enum-typed SelectedELNOLORSystem, while AddDataBindings
    ''' branches on the numeric SelectedELNOLORSystemIndex.
    ''' </summary>
    Public Sub InitControls()
        ' Classic, xcube and easycontrol change row visibility. none keeps whatever
        ' visibility was set before.
        Select Case _BindingData.SelectedELNOLORSystem
            ' Classic and easycontrol show the light switch and summary rows, hide the
            ' additional-modules rows, and bind both forward-module count editors to their
            ' standard properties.
            Case MainWizardData.eSelectedELNOLORSystem.classic, MainWizardData.eSelectedELNOLORSystem.easycontrol
                lciLightSwitches.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lciLightSwitchesInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                lciAdditionalASEPModules.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                lciAdditionalASEMCModulesInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                lciSumASEPModulesFD.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lciSumLightSwitches.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lciSumRelay.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                ' A WinForms binding collection rejects a second binding to the same control
                ' property with an ArgumentException, so each Add is preceded by Clear to let this
                ' method run repeatedly.
                txeCountASEPModulesFD.DataBindings.Clear()
                txeCountASEPModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEPModulesFD")

                txeCountASEMCModulesFD.DataBindings.Clear()
                txeCountASEMCModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMCModulesFD")
            Case MainWizardData.eSelectedELNOLORSystem.xcube
                lciAdditionalASEPModules.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lciAdditionalASEMCModulesInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

                lciLightSwitches.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                lciLightSwitchesInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                lciSumASEPModulesFD.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                lciSumLightSwitches.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                lciSumRelay.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                ' For xcube the same ASEMC editor is bound to CountXCubeASEMCModulesFD instead.
                ' txeCountASEPModulesFD keeps whatever binding it already had, and its summary row
                ' is hidden.
                txeCountASEMCModulesFD.DataBindings.Clear()
                txeCountASEMCModulesFD.DataBindings.Add("EditValue", _BindingData, "CountXCubeASEMCModulesFD")
            Case MainWizardData.eSelectedELNOLORSystem.none
        End Select

        ' These three bindings are renewed for every system, including none.
        txeControllerMinCount.DataBindings.Clear()
        txeControllerMinCount.DataBindings.Add("EditValue", _BindingData, "MinimumCountMasterController")

        txeControllerCount.DataBindings.Clear()
        txeControllerCount.DataBindings.Add("EditValue", _BindingData, "CountSelectedController")

        txeSlavesCount.DataBindings.Clear()
        txeSlavesCount.DataBindings.Add("EditValue", _BindingData, "TotalModuleCount")
    End Sub

#End Region

#Region "Protected"

    ''' <summary>
    ''' Assigns the display formatters, then rebinds every editor on the panel. Each binding is
    ''' cleared first so that repeated calls do not stack duplicates.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()
        ' A DisplayFormat formatter changes only the text shown while the editor is not being
        ' edited; the bound value itself is unchanged.
        txeAdditionalASEPModules.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeCountRepeater.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeCableLength.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeDistributors.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeLightSwitches.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeAdapterEndSleeves.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeAdapterShrinkSleeves.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter
        txeAddressDevices.Properties.DisplayFormat.Format = New Core.Forms.ZeroToEmptyStringFormatter

        txeAdditionalASEPModules.DataBindings.Clear()
        txeCountRepeater.DataBindings.Clear()
        chkInControlBox.DataBindings.Clear()
        chkTPRemoteSoftware.DataBindings.Clear()


        txeCableLength.DataBindings.Clear()
        txeDistributors.DataBindings.Clear()
        txeLightSwitches.DataBindings.Clear()
        txeAdapterEndSleeves.DataBindings.Clear()
        txeAdapterShrinkSleeves.DataBindings.Clear()
        txeAddressDevices.DataBindings.Clear()
        lblCableLengthUnit.DataBindings.Clear()

        txeAdditionalASEPModules.DataBindings.Add("EditValue", _BindingData, "AdditionalASEPModules")
        txeCountRepeater.DataBindings.Add("EditValue", _BindingData, "CountRepeater")
        chkInControlBox.DataBindings.Add("EditValue", _BindingData, "InControlBox")
        chkTPRemoteSoftware.DataBindings.Add("EditValue", _BindingData, "TPRemoteSoftware")

        txeCableLength.DataBindings.Add("EditValue", _BindingData, "MaxCableLength")
        ' Distributors is the only binding here with OnPropertyChanged. Its value is written to
        ' _BindingData on each change instead of waiting for the editor to validate, which is the
        ' default mode.
        txeDistributors.DataBindings.Add("EditValue", _BindingData, "Distributors", False, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged)
        txeLightSwitches.DataBindings.Add("EditValue", _BindingData, "LightSwitches")
        txeAdapterEndSleeves.DataBindings.Add("EditValue", _BindingData, "AdapterEndSleeves")
        txeAdapterShrinkSleeves.DataBindings.Add("EditValue", _BindingData, "AdapterShrinkSleeves")
        txeAddressDevices.DataBindings.Add("EditValue", _BindingData, "AddressDevices")
        lblCableLengthUnit.DataBindings.Add("Text", _BindingData, "MaxCableLengthString")

        txeCountASEMModulesFD.DataBindings.Clear()
        txeCountASEMModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMModulesFD")

        txeCountASEPModulesFD.DataBindings.Clear()
        txeCountASEMCModulesFD.DataBindings.Clear()

        ' Both forward-module editors were cleared just above. For indexes 0 and 3 they stay
        ' unbound here, and only InitControls can bind them again.
        Select Case _BindingData.SelectedELNOLORSystemIndex

            Case 1 ' Easysystem
                txeCountASEPModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEPModulesFD")
                txeCountASEMCModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEMCModulesFD")
            Case 2 ' X-Cube
                txeCountASEMCModulesFD.DataBindings.Add("EditValue", _BindingData, "CountXCubeASEMCModulesFD")
            Case 0
            Case 3
        End Select

        lciTPRemoteSoftware.DataBindings.Clear()
        ' Row visibility follows ShowTPRemote through the binding itself, so no event code is
        ' needed to show or hide the remote software rows.
        lciTPRemoteSoftware.DataBindings.Add("Visibility", _BindingData, "ShowTPRemote")
        lciTPRemoteSoftwareInfo.DataBindings.Clear()
        lciTPRemoteSoftwareInfo.DataBindings.Add("Visibility", _BindingData, "ShowTPRemote")

        txeCountASEMModulesSD.DataBindings.Clear()
        txeCountASEMModulesSD.DataBindings.Add("EditValue", _BindingData, "CountASEMModulesSD")

        txeSumRelay.DataBindings.Clear()
        txeSumRelay.DataBindings.Add("EditValue", _BindingData, "CountRelays")

        txeSumLightSwitches.DataBindings.Clear()
        ' The summary editor is bound to the same LightSwitches property as txeLightSwitches, so
        ' the summary mirrors the input.
        txeSumLightSwitches.DataBindings.Add("EditValue", _BindingData, "LightSwitches")
    End Sub

#End Region

#Region "Private"

    ''' <summary>
    ''' Converts typed text to an integer count. Non-numeric or negative input becomes 0, for
    ''' example "abc" → 0 and "-3" → 0, while "7" → 7. Setting Handled makes the editor use e.Value
    ''' instead of its own parsing.
    ''' </summary>
    Private Sub TextEdit_ParseEditValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeCountRepeater.ParseEditValue, txeLightSwitches.ParseEditValue, txeAddressDevices.ParseEditValue, txeAdditionalASEPModules.ParseEditValue
        If Not IsNumeric(e.Value) OrElse ToInt(e.Value) < 0 Then
            e.Value = 0
        Else
            e.Value = ToInt(e.Value)
        End If

        e.Handled = True

        ' Check_Warnings runs on every parse, including input that was rejected and replaced with
        ' 0.
        _BindingData.Check_Warnings()
    End Sub

    ''' <summary>
    ''' Only rejects non-numeric or negative input by setting 0. Any other value passes through as
    ''' typed, not converted by ToInt, and Check_Warnings is not called.
    ''' </summary>
    Private Sub TextEdit_ParseEditValue_Quantity_To_10(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeAdapterEndSleeves.ParseEditValue, txeAdapterShrinkSleeves.ParseEditValue
        If Not IsNumeric(e.Value) OrElse ToInt(e.Value) < 0 Then
            e.Value = 0
        End If
        e.Handled = True
    End Sub

    Private Sub txeCableLength_ParseEditValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeCableLength.ParseEditValue
        If Not IsNumeric(e.Value) OrElse ToInt(e.Value) < 0 Then
            e.Value = 0
        Else
            ' Rounds the length up to the next multiple of 50. For example, 120 gives 120/50 =
            ' 2.4, the ceiling is 3, and 3*50 = 150. An input of 100 stays 100, and 0 stays 0.
            e.Value = ToInt(Math.Ceiling(ToInt(e.Value) / 50) * 50)
        End If
        e.Handled = True
    End Sub

    Private Sub txeDistributor_ParseEditValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ConvertEditValueEventArgs) Handles txeDistributors.ParseEditValue
        ' Zero is caught by the first branch here rather than the second, but it gives the same
        ' result of 0.
        If Not IsNumeric(e.Value) OrElse ToInt(e.Value) <= 0 Then
            e.Value = 0
        Else
            e.Value = ToInt(e.Value)
        End If
        e.Handled = True
    End Sub

    Private Sub TextEdit_Click(sender As Object, e As EventArgs) Handles _
        txeCountRepeater.Click,
        txeLightSwitches.Click,
        txeAddressDevices.Click,
        txeAdapterShrinkSleeves.Click,
        txeAdapterEndSleeves.Click,
        txeCableLength.Click,
        txeDistributors.Click,
        txeAdditionalASEPModules.Click
        ' Selecting the whole text on click means the next keystroke replaces the value instead of
        ' being inserted into it.
        CType(sender, DevExpress.XtraEditors.TextEdit).SelectAll()
    End Sub

    Private Sub chkTPRemoteSoftware_CheckStateChanged(sender As Object, e As EventArgs) Handles chkTPRemoteSoftware.CheckedChanged
        ' Writes the checkbox state straight into _BindingData, because the EditValue binding
        ' would normally update it only on validation. This way Check_Warnings sees the new value
        ' at once.
        _BindingData.TPRemoteSoftware = chkTPRemoteSoftware.Checked
        _BindingData.Check_Warnings()
    End Sub

#End Region

End Class
