' Works out how much row (R) and terminal (K) space the devices in the selected tab's special
' control box take up and picks a cabinet for them. Each device's per-unit space comes from the
' "space_consuming_in_controlbox" column of the lookup editor for its type. The totals are raised
' by the reserve percentage and used to query the accessories repository, first for sale cabinets
' and then for non-sale ones. The chosen cabinet goes back into the box through
' ApplySpecialControlBoxItems. The _splitindex field and _BindingData.SelectedASiPower, both
' shared with the rest of the class, decide which fields of each space string are read.
Imports DevExpress.XtraLayout.Utils
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models

Partial Public Class SpecialControlBoxesPanel
    Inherits CYSADEX.Productgroup.JalleDor.Wizards.AbstractSubPanel

#Region "Get Special Controlbox Size"

    ''' <summary>
    ''' Get Special Controlbox Size
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetSpecialControlBoxSize()
        ' Recalculates the R and K space of the selected tab's box, chooses a cabinet and sets the
        ' reserve warning. The selected tab's Tag must hold a SpecialControlBox, and an empty box
        ' leaves everything unchanged.
        ' With no tab pages, the box list is hidden and the delete caption is formatted with
        ' an empty argument, with a leftover "[]" stripped.
        If tcControlBoxes.TabPages.Count = 0 Then
            lciControlBoxes.Visibility = LayoutVisibility.Never
            btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation & btnDeleteControlBox.Name.ToString), "").Replace("[]", "")
            Return
        End If

        ' The cast throws InvalidCastException if the Tag holds any other type, and
        ' SelectedTabPage must not be Nothing at this point.
        Dim controlBox As SpecialControlBox(Of SpecialControlBoxItem) = CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem))

        If controlBox.Count <> 0 Then

            ' Only these three summary labels are blanked here; the other per-category labels are
            ' overwritten after the loop anyway.
            lblControlK.Text = ""
            lblRelayK.Text = ""
            lblSwitchK.Text = ""

            ' Removes any cabinet item left by an earlier run, so it is not counted as a device
            ' and a new one can be applied below. Empty-cabinet items stay until one of the
            ' branches further down removes them.
            For Each item In controlBox.Items.OrderBy(Function(i) i.ItemType)
                Select Case item.ItemType
                    Case SpecialControlBoxItem.eItemType.specialcontrolbox
                        controlBox.Remove(item)
                End Select
            Next

            ' Clears the warning state up front. Only the non-sale branch at the end can set it
            ' again, so every other outcome leaves the tab without a warning.
            controlBox.NotEnoughSpace = False
            tcControlBoxes.SelectedTabPage.Image = My.Resources.empty
            tcControlBoxes.SelectedTabPage.Tooltip = String.Empty

            ' Reserve thresholds in rows and terminals, used only by the remaining-space text and
            ' the warning check in the last branch.
            Dim reserve_row As Integer = 135
            Dim reserve_k As Integer = 70

            Dim control_r As Integer = 0
            Dim control_k As Integer = 0
            Dim relay_r As Integer = 0
            Dim relay_k As Integer = 0
            Dim repeater_r As Integer = 0
            Dim repeater_k As Integer = 0
            Dim switch_r As Integer = 0
            Dim switch_k As Integer = 0
            Dim display_r As Integer = 0
            Dim display_k As Integer = 0
            Dim asi_power_r As Integer = 0
            Dim asi_power_k As Integer = 0
            Dim i_power_supply As Integer = 0
            Dim i_controller As Integer = 0
            Dim i_switching_power_supply As Integer = 0
            Dim i_relay As Integer = 0
            Dim i_displays As Integer = 0
            Dim i_repeater As Integer = 0


            ' For this ASi power selection the row reserve grows to 177 and the split index
            ' becomes 1. This method never sets _splitindex to any other value or resets it, so
            ' later calls keep whatever value it last held.
            If _BindingData.SelectedASiPower = "ELNOLOR-A1258" Then
                reserve_row = 177
                _splitindex = 1
            End If

            ' Each counted type uses the same steps. The item's order code is loaded into its
            ' lookup editor so GetColumnValue reads that product's row. The space string is split
            ' on "|", the R size is taken at _splitindex and the K size at _splitindex + 1, and
            ' both are multiplied by the quantity. Item types with no Case are ignored.
            For Each item In controlBox
                Select Case item.ItemType
                    Case SpecialControlBoxItem.eItemType.powersupply
                        ' EditValue must be set before GetColumnValue, because the column value is
                        ' read from the row this selects.
                        lueASiPowerSupply.EditValue = item.OrderCode
                        lblASIPowerSupply.Text = item.Quantity.ToString()
                        i_power_supply += item.Quantity

                        Dim powersize() As String
                        ' A non-numeric field throws FormatException and too few fields throw
                        ' IndexOutOfRangeException. Example: "2|3|4|5" with _splitindex = 1 gives
                        ' R = 3 and K = 4, so a quantity of 2 adds 6 R and 8 K.
                        powersize = Split(lueASiPowerSupply.GetColumnValue("space_consuming_in_controlbox").ToString, "|", , CompareMethod.Binary)
                        asi_power_r = asi_power_r + (Integer.Parse(powersize(_splitindex)) * Integer.Parse(lblASIPowerSupply.Text))
                        asi_power_k = asi_power_k + (Integer.Parse(powersize(_splitindex + 1)) * Integer.Parse(lblASIPowerSupply.Text))

                        ' Shows the unit size and the line total. For the example above this is
                        ' "R: 3 (6) / K: 4 (8)".
                        item.Space = String.Format("R: {0} ({1}) / K: {2} ({3})", Integer.Parse(powersize(_splitindex)), Integer.Parse(powersize(_splitindex)) * Integer.Parse(lblASIPowerSupply.Text), Integer.Parse(powersize(_splitindex + 1)), Integer.Parse(powersize(_splitindex + 1)) * Integer.Parse(lblASIPowerSupply.Text))

                    ' Both controller kinds share one editor and add to the same control totals
                    ' and controller count. The label shows only the last item's quantity, while
                    ' the totals add up every item.
                    Case SpecialControlBoxItem.eItemType.sgcontroller, SpecialControlBoxItem.eItemType.dbcontroller
                        lueController.EditValue = item.OrderCode
                        lblController.Text = item.Quantity.ToString()

                        ' Controllers are counted both in the grand total and, together with
                        ' relays, in the count that picks the display option.
                        i_controller += item.Quantity

                        Dim controllerSize() As String
                        controllerSize = Split(lueController.GetColumnValue("space_consuming_in_controlbox").ToString, "|", , CompareMethod.Binary)
                        control_r = control_r + (Integer.Parse(controllerSize(_splitindex)) * Integer.Parse(lblController.Text))
                        control_k = control_k + (Integer.Parse(controllerSize(_splitindex + 1)) * Integer.Parse(lblController.Text))

                        item.Space = String.Format("R: {0} ({1}) / K: {2} ({3})", Integer.Parse(controllerSize(_splitindex)), Integer.Parse(controllerSize(_splitindex)) * Integer.Parse(lblController.Text), Integer.Parse(controllerSize(_splitindex + 1)), Integer.Parse(controllerSize(_splitindex + 1)) * Integer.Parse(lblController.Text))

                    Case SpecialControlBoxItem.eItemType.switch
                        lueSwitchingPowerSupply.EditValue = item.OrderCode
                        lblSwitchingPowerSupply.Text = item.Quantity.ToString()

                        i_switching_power_supply += item.Quantity

                        Dim switchSize() As String
                        switchSize = Split(lueSwitchingPowerSupply.GetColumnValue("space_consuming_in_controlbox").ToString, "|", , CompareMethod.Binary)
                        switch_r = switch_r + (Integer.Parse(switchSize(_splitindex)) * Integer.Parse(lblSwitchingPowerSupply.Text))
                        switch_k = switch_k + (Integer.Parse(switchSize(_splitindex + 1)) * Integer.Parse(lblSwitchingPowerSupply.Text))

                        item.Space = String.Format("R: {0} ({1}) / K: {2} ({3})", Integer.Parse(switchSize(_splitindex)), Integer.Parse(switchSize(_splitindex)) * Integer.Parse(lblSwitchingPowerSupply.Text), Integer.Parse(switchSize(_splitindex + 1)), Integer.Parse(switchSize(_splitindex + 1)) * Integer.Parse(lblSwitchingPowerSupply.Text))

                    Case SpecialControlBoxItem.eItemType.display
                        lueDisplays.EditValue = item.OrderCode
                        lblDisplays.Text = item.Quantity.ToString()

                        i_displays += item.Quantity

                        Dim displaySize() As String
                        displaySize = Split(lueDisplays.GetColumnValue("space_consuming_in_controlbox").ToString, "|", , CompareMethod.Binary)
                        display_r = display_r + (Integer.Parse(displaySize(_splitindex)) * Integer.Parse(lblDisplays.Text))
                        display_k = display_k + (Integer.Parse(displaySize(_splitindex + 1)) * Integer.Parse(lblDisplays.Text))

                        item.Space = String.Format("R: {0} ({1}) / K: {2} ({3})", Integer.Parse(displaySize(_splitindex)), Integer.Parse(displaySize(_splitindex)) * Integer.Parse(lblDisplays.Text), Integer.Parse(displaySize(_splitindex + 1)), Integer.Parse(displaySize(_splitindex + 1)) * Integer.Parse(lblDisplays.Text))

                    Case SpecialControlBoxItem.eItemType.repeater
                        lueRepeater.EditValue = item.OrderCode
                        lblRepeater.Text = item.Quantity.ToString()

                        i_repeater += item.Quantity

                        Dim repeaterSize() As String
                        repeaterSize = Split(lueRepeater.GetColumnValue("space_consuming_in_controlbox").ToString, "|", , CompareMethod.Binary)
                        repeater_r = repeater_r + (Integer.Parse(repeaterSize(_splitindex)) * Integer.Parse(lblRepeater.Text))
                        repeater_k = repeater_k + (Integer.Parse(repeaterSize(_splitindex + 1)) * Integer.Parse(lblRepeater.Text))

                        item.Space = String.Format("R: {0} ({1}) / K: {2} ({3})", Integer.Parse(repeaterSize(_splitindex)), Integer.Parse(repeaterSize(_splitindex)) * Integer.Parse(lblRepeater.Text), Integer.Parse(repeaterSize(_splitindex + 1)), Integer.Parse(repeaterSize(_splitindex + 1)) * Integer.Parse(lblRepeater.Text))

                    Case SpecialControlBoxItem.eItemType.relay
                        lueRelay.EditValue = item.OrderCode
                        lblRelay.Text = item.Quantity.ToString()

                        i_relay += item.Quantity

                        Dim relaySize() As String
                        relaySize = Split(lueRelay.GetColumnValue("space_consuming_in_controlbox").ToString, "|", , CompareMethod.Binary)
                        relay_r = relay_r + (Integer.Parse(relaySize(_splitindex)) * Integer.Parse(lblRelay.Text))
                        relay_k = relay_k + (Integer.Parse(relaySize(_splitindex + 1)) * Integer.Parse(lblRelay.Text))

                        item.Space = String.Format("R: {0} ({1}) / K: {2} ({3})", Integer.Parse(relaySize(_splitindex)), Integer.Parse(relaySize(_splitindex)) * Integer.Parse(lblRelay.Text), Integer.Parse(relaySize(_splitindex + 1)), Integer.Parse(relaySize(_splitindex + 1)) * Integer.Parse(lblRelay.Text))

                    ' Cables only update their editor and label; they add no space and no count,
                    ' so a box holding only cables returns early below.
                    Case SpecialControlBoxItem.eItemType.cable
                        lueCable.EditValue = item.OrderCode
                        lblCable.Text = item.Quantity.ToString()

                End Select

            Next

            lblASIPowerK.Text = String.Format("ASIPower R: {0} K: {1}", asi_power_r, asi_power_k)
            lblDisplayK.Text = String.Format("Display R: {0} K: {1}", display_r, display_k)
            lblControlK.Text = String.Format("Control R: {0} K: {1}", control_r, control_k)
            lblRelayK.Text = String.Format("Relay R: {0} K: {1} ", relay_r, relay_k)
            lblSwitchK.Text = String.Format("Switch R: {0} K: {1} ", switch_r, switch_k)
            lblRepeaterK.Text = String.Format("Repeater R: {0} K: {1} ", repeater_r, repeater_k)

            Dim occupied_space_row As Integer = asi_power_r + control_r + switch_r + repeater_r + relay_r + display_r
            Dim occupied_space_k As Integer = asi_power_k + control_k + switch_k + repeater_k + relay_k + display_k

            ' Adds the reserve percentage to the occupied space. The text is parsed with
            ' AllowDecimalPoint only, so a sign or thousands separator throws. Example: 41 R with
            ' 10 gives 45.1, and CInt turns it into 45; CInt rounds .5 to the even number, so 44.5
            ' becomes 44.
            Dim reserve_total_r As Integer = CInt(occupied_space_row + occupied_space_row * Decimal.Parse(txeReserveModulesSpace.Text, System.Globalization.NumberStyles.AllowDecimalPoint) / 100)
            Dim reserve_total_k As Integer = CInt(occupied_space_k + occupied_space_k * Decimal.Parse(txeReserveModulesSpace.Text, System.Globalization.NumberStyles.AllowDecimalPoint) / 100)

            ' Shows occupied space and space including reserve side by side, for example "Total R:
            ' 41 / 45".
            lblTotalK.Text = String.Format("Total R: {0} / {1} K: {2} / {3} ", occupied_space_row, reserve_total_r, occupied_space_k, reserve_total_k)

            ' Number of controllers plus relays; it picks the display option for sale cabinets.
            Dim i_control_relay_devices As Integer = i_controller + i_relay
            Dim i_sum_all As Integer = i_power_supply + i_controller + i_switching_power_supply + i_relay + i_displays + i_repeater

            ' With no counted devices the labels are still refreshed, but no cabinet is chosen,
            ' and the cabinet removed above is not replaced.
            If i_sum_all = 0 Then
                Return
            End If

            ' The first search covers sale cabinets whose net space is strictly greater than the
            ' space including reserve, in both R and K.
            Dim filter As New List(Of IWhereCondition)
            filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cabinet_identifier, "special_controlbox"))
            filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.ck_is_sale, True))
            filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.net_space_in_r, reserve_total_r.ToString.Replace(",", ".")))
            filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.net_space_in_k, reserve_total_k.ToString.Replace(",", ".")))

            Dim found As Boolean = False
            ' Picks the display option. With displays present, 2 or fewer controllers and relays
            ' need option 2 and up to 8 need option 8; everything else needs -1. Example: 1
            ' display, 3 controllers and 2 relays make 5, so option 8.
            If i_displays > 0 And i_control_relay_devices <= 2 And Not found Then
                filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 2))
                found = True
            ElseIf i_displays > 0 And i_control_relay_devices <= 8 And Not found Then
                filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 8))
                found = True
            End If

            If Not found Then
                filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, -1))
                found = True
            End If

            Dim combinedFilter As IWhereCondition = _
                    New AndCondition(filter)

            ' The repository is resolved through the service locator, and all conditions are
            ' combined with AND.
            Dim searchResult = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(combinedFilter)

            ' Sorted by ascending sort value; every branch below uses only the first row.
            Dim listSearchRepoResult As List(Of ELNOLOR_AccessoriesLegacy) = _
                searchResult _
                .OrderBy(Function(p) p.sort) _
                .ToList()

            ' Default text and no tab image; both are replaced only when a cabinet is found.
            lblSpecialControlBox.Text = "No Special ControlBox selectable"
            tcControlBoxes.SelectedTabPage.Image = Nothing

            If listSearchRepoResult.Count > 0 Then
                ' The German captions show the internal sort value, cabinet type (Comment) and
                ' dimensions (display_name) of the chosen cabinet.
                lblSpecialControlBox.Text = String.Format("Intern:  {0}" & vbLf & "Schaltschranktyp:  {1}" & vbLf & "Abmessung:  {2}", listSearchRepoResult.FirstOrDefault.sort.ToString(), listSearchRepoResult.FirstOrDefault.Comment.ToString(), listSearchRepoResult.FirstOrDefault.display_name.ToString())
                tcControlBoxes.SelectedTabPage.Image = Nothing
                Dim sale_option_text As String = String.Format("R: {0} / K: {1}", listSearchRepoResult.FirstOrDefault.net_space_in_r.ToString(), listSearchRepoResult.FirstOrDefault.net_space_in_k.ToString())
                ' Removes any empty-cabinet placeholder before adding the real cabinet, so the box
                ' does not hold both.
                For Each item In controlBox.Items.OrderBy(Function(i) i.ItemType)
                    If item.ItemType = SpecialControlBoxItem.eItemType.emptyspecialcontrolbox Then
                        controlBox.Remove(item)
                    End If
                Next
                ' Adds one cabinet item with the cabinet's net R and K space as its option text.
                ' This branch never sets the space warning.
                ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.specialcontrolbox, "specialcontrolbox", listSearchRepoResult.FirstOrDefault.identifier, 1, sale_option_text, False)
            Else
                ' If no sale cabinet fits, the search is rebuilt for non-sale cabinets with the
                ' same space limits.
                filter.Clear()

                filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.cabinet_identifier, "special_controlbox"))
                filter.Add(New EqualCondition(ELNOLOR_AccessoriesLegacy.Column.ck_is_sale, False))
                filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.net_space_in_r, reserve_total_r.ToString.Replace(",", ".")))
                filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.net_space_in_k, reserve_total_k.ToString.Replace(",", ".")))

                Dim found2 As Boolean = False
                ' Picks the display-option bound from the total device count; the first matching
                ' tier wins. Example: 11 devices fail the 5 and 10 tiers and match the 12 tier, so
                ' option_number_of_displays must exceed 11. Above 28 devices, any option above -1
                ' is accepted.
                If i_sum_all <= 5 And Not found2 Then
                    filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 4))
                    found2 = True
                End If

                If i_sum_all <= 10 And Not found2 Then
                    filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 9))
                    found2 = True
                End If

                If i_sum_all <= 12 And Not found2 Then
                    filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 11))
                    found2 = True
                End If

                If i_sum_all <= 17 And Not found2 Then
                    filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 16))
                    found2 = True
                End If

                If i_sum_all <= 28 And Not found2 Then
                    filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, 27))
                    found2 = True
                End If

                If Not found2 Then
                    filter.Add(New GreaterThanCondition(ELNOLOR_AccessoriesLegacy.Column.option_number_of_displays, -1))
                    found2 = True
                End If

                combinedFilter = _
                        New AndCondition(filter)

                Dim searchResult_empty_special = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITNC_AccessoriesRepository)().Where(combinedFilter)

                Dim listSearchRepoResult_no_empty_special = searchResult_empty_special.OrderBy(Function(p) p.sort).ToList()

                ' When no cabinet of either kind fits, a single empty-cabinet placeholder with a
                ' fixed order code is added instead; any earlier one is removed first so there is
                ' never more than one.
                If listSearchRepoResult_no_empty_special.Count = 0 Then

                    For Each item In controlBox.Items.OrderBy(Function(i) i.ItemType)
                        If item.ItemType = SpecialControlBoxItem.eItemType.emptyspecialcontrolbox Then
                            controlBox.Remove(item)
                        End If
                    Next

                    ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.emptyspecialcontrolbox, "empty specialcontrolbox", "AE0000.000", 1, "", False)
                Else
                    lblSpecialControlBox.Text = "No Special ControlBox selectable"
                    tcControlBoxes.SelectedTabPage.Image = Nothing
                    ' Besides the cabinet data (gross space_in_r/space_in_k here), the text shows
                    ' the row and terminal reserves and what is left of each. Example: occupied 40
                    ' R with 50 including reserve leaves 135 - (50 - 40) = 125.
                    lblSpecialControlBox.Text = String.Format("Intern:  {0}" & vbLf & "Schaltschranktyp:  {1}" & vbLf & "Abmessung:  {2}" & vbLf & "R: {3} / K: {4}", listSearchRepoResult_no_empty_special.FirstOrDefault.sort.ToString(), listSearchRepoResult_no_empty_special.FirstOrDefault.Comment.ToString(), listSearchRepoResult_no_empty_special.FirstOrDefault.display_name.ToString(), listSearchRepoResult_no_empty_special.FirstOrDefault.space_in_r.ToString(), listSearchRepoResult_no_empty_special.FirstOrDefault.space_in_k.ToString()) _
                    & vbLf & String.Format("Reserve Controller+Netztteil Reihe:  {0}" & vbLf & "Reserve Controller+Netztteil Klemme:  {1}" & vbLf & "Noch Platz auf Reihe:  {2}" & vbLf & "Noch Platz auf Klemme:  {3}", reserve_row.ToString(), reserve_k.ToString(), (reserve_row - (reserve_total_r - occupied_space_row)), (reserve_k - (reserve_total_k - occupied_space_k)))

                    tcControlBoxes.SelectedTabPage.Image = Nothing
                    ' The option text uses net space, unlike the gross space shown in the label
                    ' above.
                    Dim option_text As String = String.Format("R: {0} / K: {1}", listSearchRepoResult_no_empty_special.FirstOrDefault.net_space_in_r.ToString(), listSearchRepoResult_no_empty_special.FirstOrDefault.net_space_in_k.ToString())

                    ' Removes both cabinet kinds so that only the cabinet applied on the next line
                    ' stays in the box.
                    For Each item In controlBox.Items.OrderBy(Function(i) i.ItemType)
                        If item.ItemType = SpecialControlBoxItem.eItemType.specialcontrolbox Or item.ItemType = SpecialControlBoxItem.eItemType.emptyspecialcontrolbox Then
                            controlBox.Remove(item)
                        End If
                    Next

                    ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.specialcontrolbox, "specialcontrolbox", listSearchRepoResult_no_empty_special.FirstOrDefault.identifier, 1, option_text, False)

                    ' Warns when the margin added by the reserve percentage is below the fixed
                    ' reserve in either R or K. Example: 400 R at 50% gives a margin of 200, which
                    ' covers 135, but 100 K at 50% gives 50, which is below 70, so the box is
                    ' flagged.
                    If reserve_row > (reserve_total_r - occupied_space_row) Or reserve_k > (reserve_total_k - occupied_space_k) Then
                        controlBox.NotEnoughSpace = True
                        tcControlBoxes.SelectedTabPage.Image = My.Resources.Warning18
                        tcControlBoxes.SelectedTabPage.Tooltip = String.Format(Translate("ELNOLORMsgClassicControlWarning23"))
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class
