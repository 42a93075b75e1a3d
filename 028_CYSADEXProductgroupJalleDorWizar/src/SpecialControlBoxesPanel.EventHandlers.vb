' Handles the events of the special control box panel, where each tab page stands for one special
' control box whose Tag holds a SpecialControlBox collection that is also kept in
' _BindingData.SpecialControlBoxes. The add and delete buttons for each component type go through
' ApplySpecialControlBoxItems, then UpdateMedia and mostly ChangeButtonEnables.
' CreateSpecialControlBoxItemRules rebuilds the automatic switch and ASi power supply items of the
' selected tab from its controllers, displays and repeaters. Dragging a tab reorders the pages,
' and the drop rebuilds the binding list in tab order. Clicks in the item grid record the selected
' item and allow inline editing for the empty box placeholder only.
Imports CYSADEX.Productgroup.JalleDor.Common
Imports DevExpress.XtraTab
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports DevExpress.XtraTab.ViewInfo
Imports System.Math
Imports System.Text.RegularExpressions
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports CYSADEX.Core.Services.UI

Partial Public Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

#Region "Methods"

    ''' <summary>
    ''' Works only on the selected tab's box, and only when expert mode is off and a tab exists.
    ''' Controllers and displays add to iControllerQuantity, while single controllers count once and
    ''' double controllers twice toward iRepeaterQuantity, as do repeaters. For example, 2 single
    ''' controllers, 1 double controller and 3 displays give 2+1+3 = 6 controllers and 2*1+1*2 = 4
    ''' repeaters. The switching supply is picked from the first total and the ASi supply quantity
    ''' is the second.
    ''' </summary>
    Private Sub CreateSpecialControlBoxItemRules()

        If chkExpertMode.Checked = False AndAlso tcControlBoxes.TabPages.Count <> 0 Then

            Dim iControllerQuantity As Integer = 0
            Dim iRepeaterQuantity As Integer = 0
            ' _splitindex picks which pair of the pipe-separated space_consuming_in_controlbox
            ' fields is read: 0 reads fields 0 and 1, and 1 (for ELNOLOR-A1258) reads fields 1 and
            ' 2.
            _splitindex = 0
            If _BindingData.SelectedASiPower = "ELNOLOR-A1258" Then
                _splitindex = 1
            End If

            Dim mySWITCHSpecialControlBoxItem As SpecialControlBoxItem = Nothing
            Dim myPOWERSUPPLYSpecialControlBoxItem As SpecialControlBoxItem = Nothing

            ' The selected tab's Tag must hold a SpecialControlBox, or the CType throws.
            Dim SpecialControlBox As SpecialControlBox(Of SpecialControlBoxItem) = CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem))
            For Each item In SpecialControlBox

                Select Case item.ItemType

                    Case SpecialControlBoxItem.eItemType.powersupply
                        myPOWERSUPPLYSpecialControlBoxItem = item

                    Case SpecialControlBoxItem.eItemType.sgcontroller, SpecialControlBoxItem.eItemType.dbcontroller
                        iControllerQuantity += item.Quantity

                        Select Case item.ItemType
                            Case SpecialControlBoxItem.eItemType.sgcontroller
                                iRepeaterQuantity += item.Quantity * 1
                            Case SpecialControlBoxItem.eItemType.dbcontroller
                                iRepeaterQuantity += item.Quantity * 2
                        End Select
                    Case SpecialControlBoxItem.eItemType.display
                        iControllerQuantity += item.Quantity
                    Case SpecialControlBoxItem.eItemType.switch
                        mySWITCHSpecialControlBoxItem = item
                    Case SpecialControlBoxItem.eItemType.repeater
                        iRepeaterQuantity += item.Quantity
                End Select
            Next
            'Einen vorhanden Schalter im Sonderschrank entfernen, wenn vorher einer automatich hinzugefügt wurde um die Fehelermeldung immer aktuell zu halten.

            If Not mySWITCHSpecialControlBoxItem Is Nothing Then
                SpecialControlBox.Remove(mySWITCHSpecialControlBoxItem)
            End If

            'Einen vorhanden ASIPOWERSUPPLY im Sonderschrank entfernen, wenn vorher einer automatich hinzugefügt wurde um die Fehelermeldung immer aktuell zu halten.

            If Not myPOWERSUPPLYSpecialControlBoxItem Is Nothing Then
                SpecialControlBox.Remove(myPOWERSUPPLYSpecialControlBoxItem)
            End If

            Dim sSpaceConsumingInControlbox() As String = Nothing
            Dim sCountText As String = Nothing

            ' Old switch warnings are cleared on every run, so the warning only remains while the
            ' total is above 10, and the tab icon follows whatever errors are left.
            _tpResultPanel.clearErrors("SwitchWarnings")
            _tpResultPanelTabPage.Image = Nothing
            If _tpResultPanel.CountErrors > 0 Then
                _tpResultPanelTabPage.Image = My.Resources.Warning
            End If

            ' Maps the total to a switching supply, e.g. 4 gives ELNOLOR-D4012. A total of 0 matches
            ' no case, so EditValue is left as it was, and the check at 110 keeps any switch from
            ' being added.
            Select Case iControllerQuantity

                Case Is = 1
                    'Applies rule 2
                    lueSwitchingPowerSupply.EditValue = "ELNOLOR-D1030"

                Case Is = 2
                    'Applies rule 3
                    lueSwitchingPowerSupply.EditValue = "ELNOLOR-D4011"

                Case Is = 3, 4, 5
                    'Applies rule 4
                    lueSwitchingPowerSupply.EditValue = "ELNOLOR-D4012"

                Case Is = 6, 7, 8, 9, 10
                    'Applies rule 5
                    lueSwitchingPowerSupply.EditValue = "ELNOLOR-D4013"

                Case Is > 10

                    'Applies rule 6
                    lueSwitchingPowerSupply.EditValue = "ELNOLOR-D4013"
                    ' Above 10 the largest supply is still used, and a warning naming the actual
                    ' count is shown in the result panel.
                    Dim name As String = "SwitchWarnings"
                    Dim icon As Image = My.Resources.Warning
                    Dim message As String = String.Format(Translate("Sie haben {0} relevante Komponenten für Netzteile ausgewählt! 1 Netzteil mit nur 10A wurde automatisch hinzugefügt."), iControllerQuantity)
                    Dim source As String = Translate("Register Sonderschränke")
                    _tpResultPanel.clearErrors("SwitchWarnings")
                    _tpResultPanel.addErrors(icon, message, source, name)
                    _tpResultPanelTabPage.Image = Nothing
                    If _tpResultPanel.CountErrors > 0 Then
                        _tpResultPanelTabPage.Image = My.Resources.Warning
                    End If
            End Select

            If iControllerQuantity > 0 Then

                ' GetColumnValue reads the column from the lookup row matching the EditValue just
                ' set above, then splits that value on "|".
                sSpaceConsumingInControlbox = Split(lueSwitchingPowerSupply.GetColumnValue("space_consuming_in_controlbox").ToString, "|")

                ' The result panel text pairs each space value with that value times the count
                ' label. For example, "2|3|4" with _splitindex 1 and label "2" gives "R: 3 (6) /
                ' K: 4 (8)".
                sCountText = String.Format("R: {0} ({1}) / K: {2} ({3})", {Integer.Parse(sSpaceConsumingInControlbox(_splitindex)), Integer.Parse(sSpaceConsumingInControlbox(_splitindex)) * Integer.Parse(lblSwitchingPowerSupply.Text), Integer.Parse(sSpaceConsumingInControlbox(_splitindex + 1)), Integer.Parse(sSpaceConsumingInControlbox(_splitindex + 1)) * Integer.Parse(lblSwitchingPowerSupply.Text)})
                ' The automatic switch is always added with quantity 1, whatever the controller
                ' total.
                ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.switch, "switch", lueSwitchingPowerSupply.EditValue.ToString, 1, sCountText, False)
            End If

            If iRepeaterQuantity > 0 Then

                ' The ASi supply is always the one chosen in the binding data, with the repeater
                ' total as its quantity.
                lueASiPowerSupply.EditValue = _BindingData.SelectedASiPower

                sSpaceConsumingInControlbox = Split(lueASiPowerSupply.GetColumnValue("space_consuming_in_controlbox").ToString, "|")

                sCountText = String.Format("R: {0} ({1}) / K: {2} ({3})", {Integer.Parse(sSpaceConsumingInControlbox(_splitindex)), Integer.Parse(sSpaceConsumingInControlbox(_splitindex)) * Integer.Parse(lblASIPowerSupply.Text), Integer.Parse(sSpaceConsumingInControlbox(_splitindex + 1)), Integer.Parse(sSpaceConsumingInControlbox(_splitindex + 1)) * Integer.Parse(lblASIPowerSupply.Text)})
                ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.powersupply, "powersupply", lueASiPowerSupply.EditValue.ToString, iRepeaterQuantity, sCountText, False)
            End If

            'Applies rule 7    
            For Each item As SpecialControlBoxItem In SpecialControlBox.Items.OrderBy(Function(i) i.ItemType)
                ' OrderBy buffers the items before yielding the first one, so removing items
                ' inside this loop does not disturb the enumeration. Every box-type and empty-box
                ' item is dropped here.
                If item.ItemType = SpecialControlBoxItem.eItemType.specialcontrolbox Or item.ItemType = SpecialControlBoxItem.eItemType.emptyspecialcontrolbox Then
                    SpecialControlBox.Remove(item)
                End If
            Next

            'Applies rule 9
            If SpecialControlBox.Count = 0 Then

                ' When nothing is left, a single empty-box placeholder is added back, so the tab
                ' never shows an empty list.
                ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.emptyspecialcontrolbox, "empty specialcontrolbox", "AE0000.000", 1, "", False)
            End If

        End If

    End Sub

#End Region


#Region "Rules and Calculations"
    Private Sub lue_EditValueChanged(sender As Object, e As EventArgs)
    End Sub
#End Region

#Region "Controlbox methods (tabpages/ add,delete,select,value switch)"

    ''' <summary>
    ''' At 20 tabs the user is warned and nothing is added.
    ''' </summary>
    Private Sub btnAddControlBox_Click(sender As Object, e As EventArgs) Handles btnAddControlBox.Click

        If tcControlBoxes.TabPages.Count = 20 Then
            MessageBox.Show(Translate("TNCmsgNoMoreControlBox"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' Removing " {0}" leaves the bare caption text, which is used below to recognise tabs that
        ' still carry a generated caption.
        Dim myTabpageCaption As String = Translate("TNCtpTabPageCaption").Replace(" {0}", "")

        _iTabPageIndex = 0
        Dim TabPage As XtraTabPage
        Dim newSpecialControlBox As SpecialControlBox(Of SpecialControlBoxItem)

        ' Finds the highest number in the generated captions, so the new tab gets the next one.
        ' For example, tabs captioned 1 and 3 plus one renamed without digits give 3, and the new
        ' tab is numbered 4. Only the first run of digits in each caption is read.
        For Each xpage As XtraTabPage In tcControlBoxes.TabPages
            Dim MyRegex As Match = Regex.Match(xpage.Text.ToString, "\d+")
            If MyRegex.Value <> String.Empty Then
                If xpage.Text.ToString.IndexOf(myTabpageCaption) <> -1 AndAlso _iTabPageIndex <= CInt(MyRegex.Value) Then
                    _iTabPageIndex = CInt(MyRegex.Value)
                End If
            End If
        Next


        TabPage = New XtraTabPage
        TabPage.BackColor = tcControlBoxes.BackColor
        TabPage.Padding = New Padding(16)
        newSpecialControlBox = New SpecialControlBox(Of SpecialControlBoxItem)
        _iTabPageIndex += 1
        TabPage.Name = String.Format("tcp{0}", _iTabPageIndex)
        TabPage.Size = New System.Drawing.Size(500, 500)
        ' The same box object sits in the Tag and in _BindingData.SpecialControlBoxes. Delete and
        ' drag-drop find it by this reference, so both places must stay in step.
        TabPage.Tag = newSpecialControlBox

        tcControlBoxes.TabPages.Add(TabPage)

        newSpecialControlBox.SpecialControlBoxName = String.Format(Translate("TNCtpTabPageCaption"), _iTabPageIndex) 'Set Tag Data
        TabPage.Text = newSpecialControlBox.SpecialControlBoxName 'Show Text in TabPageHeader
        ' The new tab must be selected before the calls below, because
        ' CreateSpecialControlBoxItemRules and the item methods work on SelectedTabPage.Tag.
        tcControlBoxes.SelectedTabPage = TabPage 'Select TabPage

        _BindingData.SpecialControlBoxes.Add(newSpecialControlBox)

        If lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never Then
            lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If

        ' Gives the new box its empty placeholder first, then resets the inputs, reapplies the
        ' rules and refreshes the display for the new tab.
        ApplySpecialControlBoxItems(SpecialControlBoxItem.eItemType.emptyspecialcontrolbox, "empty specialcontrolbox", "AE0000.000", 1, "", False)

        ResetSpecialControlBoxItems()
        CreateSpecialControlBoxItemRules()
        SetValues(TabPage)
        RefreshTabPage()

        ControlsToCheckCountOfItems({lueDisplays, lueController, lueRepeater, lueRelay})

        btnDeleteControlBox.Enabled = True

    End Sub

    ''' <summary>
    ''' Nothing is changed if the user answers No.
    ''' </summary>
    Private Sub btnDeleteControlBox_Click(sender As Object, e As EventArgs) Handles btnDeleteControlBox.Click
        If XtraMessageBox.Show(String.Format(Translate("TNCmsgDeleteControlBox"), tcControlBoxes.SelectedTabPage.Text.ToString).ToString, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If

        ' Moving _exdg onto the tab control before Dispose keeps it out of the page's child
        ' controls, which Dispose would also dispose.
        tcControlBoxes.Controls.Add(_exdg)

        Dim xPage = tcControlBoxes.SelectedTabPage
        ' The index is read before the page is disposed, because it is needed afterwards to pick
        ' the next tab.
        Dim selectedpage As Integer = xPage.TabControl.SelectedTabPageIndex

        _BindingData.SpecialControlBoxes.Remove(CType(xPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)))
        xPage.Dispose()
        ' The not-enough-space flag is reset, and GetSpecialControlBoxSize below recalculates for
        ' the remaining selection.
        _BindingData.NotEnoughSpace = False

        ' After the last tab is removed, the delete button and the box area are turned off and the
        ' inputs reset, and the size recalculation is skipped.
        If tcControlBoxes.TabPages.Count = 0 Then
            btnDeleteControlBox.Enabled = False

            lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            ResetSpecialControlBoxItems()
            tcControlBoxes.TabPages.Clear()

            Return
        End If
        ' Selects the tab that was left of the deleted one, or the first tab.
        tcControlBoxes.SelectedTabPageIndex = Max(selectedpage - 1, 0)

        SetValues(tcControlBoxes.SelectedTabPage)
        GetSpecialControlBoxSize()
    End Sub

    Private Sub btn_MouseEnter(sender As Object, e As EventArgs) Handles btnAddASIPowerSupply.MouseEnter, btnAddController.MouseEnter, btnDeleteController.MouseEnter, btnAddSwitchingPowerSupply.MouseEnter, btnDeleteSwitchingPowerSupply.MouseEnter, btnAddDisplays.MouseEnter, btnDeleteDisplays.MouseEnter, btnAddRepeater.MouseEnter, btnDeleteRepeater.MouseEnter, btnDeleteASIPowerSupply.MouseEnter, btnAddRelay.MouseEnter, btnDeleteRelay.MouseEnter, btnAddCable.MouseEnter, btnDeleteCable.MouseEnter

    End Sub

    ''' <summary>
    ''' Leaving any add or delete button or lookup clears the product preview image.
    ''' </summary>
    Private Sub btn_MouseLeave(sender As Object, e As EventArgs) Handles btnAddASIPowerSupply.MouseLeave, btnAddController.MouseLeave, btnDeleteController.MouseLeave, btnAddSwitchingPowerSupply.MouseLeave, btnDeleteSwitchingPowerSupply.MouseLeave, btnAddDisplays.MouseLeave, btnDeleteDisplays.MouseLeave, btnAddRepeater.MouseLeave, btnDeleteRepeater.MouseLeave, btnDeleteASIPowerSupply.MouseLeave, btnAddRelay.MouseLeave, btnDeleteRelay.MouseLeave, btnAddCable.MouseLeave, btnDeleteCable.MouseLeave, lueASiPowerSupply.MouseLeave, lueController.MouseLeave, lueSwitchingPowerSupply.MouseLeave, lueDisplays.MouseLeave, lueCable.MouseLeave, lueRelay.MouseLeave, lueRepeater.MouseLeave
        pbxProductImage.Image = My.Resources.empty
    End Sub
#Region "Button Click: Add/Delete"
#Region "asi power supply"
    ''' <summary>
    ''' Each add and delete pair passes the button, item type, type key, lookup, count editor and a
    ''' delete flag. UpdateMedia gets the LookUpEdit held in the button's Tag, so every such button
    ''' needs a LookUpEdit there or the cast throws.
    ''' </summary>
    Private Sub btnAddASIPowerSupply_Click(sender As Object, e As EventArgs) Handles btnAddASIPowerSupply.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.powersupply, "powersupply", lueASiPowerSupply, txeASIPowerSupplyCount, False)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub

    Private Sub btnDeleteASIPowerSupply_Click(sender As Object, e As EventArgs) Handles btnDeleteASIPowerSupply.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.powersupply, "powersupply", lueASiPowerSupply, txeASIPowerSupplyCount, True)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub
#End Region
#Region "Controller"
    ''' <summary>
    ''' Returns early when no controller is chosen. The additional_text column decides single or
    ''' double, which changes how the rules count repeaters. Any other text adds nothing but still
    ''' updates media and button states.
    ''' </summary>
    Private Sub btnAddController_Click(sender As Object, e As EventArgs) Handles btnAddController.Click

        If lueController.EditValue Is Nothing Then
            Return
        End If

        Select Case lueController.GetColumnValue("additional_text").ToString

            Case "single controller"
                ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.sgcontroller, "controller", lueController, txeControllerCount, False)

            Case "double controller"
                ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.dbcontroller, "controller", lueController, txeControllerCount, False)

        End Select

        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)

    End Sub
    ''' <summary>
    ''' Uses the same single/double mapping as the add button, so the matching item type is removed.
    ''' </summary>
    Private Sub btnDeleteController_Click(sender As Object, e As EventArgs) Handles btnDeleteController.Click

        Select Case lueController.GetColumnValue("additional_text").ToString

            Case "single controller"
                ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.sgcontroller, "controller", lueController, txeControllerCount, True)

            Case "double controller"
                ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.dbcontroller, "controller", lueController, txeControllerCount, True)

        End Select

        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)

    End Sub
#End Region
#Region "switch"
    Private Sub btnAddSwitchingPowerSupply_Click(sender As Object, e As EventArgs) Handles btnAddSwitchingPowerSupply.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.switch, "switch", lueSwitchingPowerSupply, txeSwitchingPowerSupplyCount, False)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub
    Private Sub btnDeleteSwitchingPowerSupply_Click(sender As Object, e As EventArgs) Handles btnDeleteSwitchingPowerSupply.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.switch, "switch", lueSwitchingPowerSupply, txeSwitchingPowerSupplyCount, True)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub

#End Region
#Region "Displays"
    Private Sub btnAddDisplays_Click(sender As Object, e As EventArgs) Handles btnAddDisplays.Click


        ' Adding is skipped, media update included, while the display label reads 1. The label
        ' must hold an integer or Integer.Parse throws.
        If Integer.Parse(lblDisplays.Text.ToString) <> 1 Then

            ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.display, "display", lueDisplays, txeDisplaysCount, False)
            UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
            ChangeButtonEnables(sender)
        End If
    End Sub
    Private Sub btnDeleteDisplays_Click(sender As Object, e As EventArgs) Handles btnDeleteDisplays.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.display, "display", lueDisplays, txeDisplaysCount, True)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub
#End Region
#Region "repeater"
    Private Sub btnAddRepeater_Click(sender As Object, e As EventArgs) Handles btnAddRepeater.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.repeater, "repeater", lueRepeater, txeRepeaterCount, False)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub

    Private Sub btnDeleteRepeater_Click(sender As Object, e As EventArgs) Handles btnDeleteRepeater.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.repeater, "repeater", lueRepeater, txeRepeaterCount, True)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub
#End Region
#Region "relay"
    Private Sub btnAddRelay_Click(sender As Object, e As EventArgs) Handles btnAddRelay.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.relay, "relay", lueRelay, txeRelayCount, False)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)

    End Sub
    Private Sub btnDeleteRelay_Click(sender As Object, e As EventArgs) Handles btnDeleteRelay.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.relay, "relay", lueRelay, txeRelayCount, True)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
        ChangeButtonEnables(sender)
    End Sub
#End Region
#Region "cable"
    ''' <summary>
    ''' Unlike the other item types, cable add and delete do not call ChangeButtonEnables.
    ''' </summary>
    Private Sub btnAddCable_Click(sender As Object, e As EventArgs) Handles btnAddCable.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.cable, "cable", lueCable, txeCableCount, False)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))

    End Sub
    Private Sub btnDeleteCable_Click(sender As Object, e As EventArgs) Handles btnDeleteCable.Click
        ApplySpecialControlBoxItems(sender, SpecialControlBoxItem.eItemType.cable, "cable", lueCable, txeCableCount, True)
        UpdateMedia(CType(CType(sender, SimpleButton).Tag, LookUpEdit))
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Every tab switch reloads the panel inputs for the newly selected box.
    ''' </summary>
    Private Sub tcControlBoxes_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcControlBoxes.SelectedPageChanged
        Set_Tabpage_Data()
    End Sub


    Private Sub tcControlBoxes_DoubleClick(sender As Object, e As EventArgs) Handles tcControlBoxes.DoubleClick
        ' Cursor.Position is in screen coordinates, so it is converted to client coordinates
        ' before hit testing.
        Dim p As XtraTabHitInfo = TryCast(sender, XtraTabControl).CalcHitInfo(TryCast(sender, XtraTabControl).PointToClient(Cursor.Position))

        If p.HitTest = XtraTabHitTest.PageHeader Then
            Dim page As XtraTabPage = p.Page

            Dim SPECIALCONTROLBOXNAME As String = ""
            ' InputBox returns an empty string on Cancel, so cancelling or clearing the text keeps
            ' the old name.
            SPECIALCONTROLBOXNAME = InputBox(Translate("TNCinpChangeControlBoxName"), Translate("ELNOLORInpChangeControlBoxNameTitle"), page.Text.ToString)

            If SPECIALCONTROLBOXNAME <> "" Then
                lblSelectedControlBox.Text = String.Format(Translate("TNClblSelectedControlBox"), SPECIALCONTROLBOXNAME.ToString)
                page.Text = SPECIALCONTROLBOXNAME
                CType(page.Tag, SpecialControlBox(Of SpecialControlBoxItem)).SpecialControlBoxName = SPECIALCONTROLBOXNAME

                ' The delete button caption uses the selected tab's text.
                btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation & btnDeleteControlBox.Name.ToString), tcControlBoxes.SelectedTabPage.Text.ToString)
            End If
        End If

    End Sub

#End Region

#Region "TabPage Drag'n Drop"

    ''' <summary>
    ''' Records where the press happened and on which page. A press off any page header clears
    ''' _point, so MouseMove will not start a drag.
    ''' </summary>
    Private Sub tcControlBoxes_MouseDown(sender As Object, e As MouseEventArgs) Handles tcControlBoxes.MouseDown
        Dim ctrl As XtraTabControl = TryCast(sender, XtraTabControl)
        _point = New Point(e.X, e.Y)
        Dim HitInfo As XtraTabHitInfo = ctrl.CalcHitInfo(_point)
        _page = HitInfo.Page

        If HitInfo.Page Is Nothing Then
            _point = Point.Empty
        End If
    End Sub

    Private Sub tcControlBoxes_MouseMove(sender As Object, e As MouseEventArgs) Handles tcControlBoxes.MouseMove
        If e.Button = MouseButtons.Left AndAlso (Not _point = Point.Empty) Then
            ' A drag starts only once the pointer leaves the system drag rectangle around the
            ' press point. For example, with a 4x4 size, a move of 3 pixels on both axes does
            ' nothing, while 5 pixels on X starts the drag.
            If Not Abs(e.X - _point.X) > SystemInformation.DragSize.Width AndAlso Not Abs(e.Y - _point.Y) > SystemInformation.DragSize.Height Then
                Return
            End If
            tcControlBoxes.DoDragDrop(sender, DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' Reorders live while hovering: a page left of the dragged one gets the dragged page at its
    ''' own index, and a page to the right gets it at its index plus one. For example, dragging A
    ''' over C in A, B, C passes index 3.
    ''' </summary>
    Private Sub tcControlBoxes_DragOver(sender As Object, e As DragEventArgs) Handles tcControlBoxes.DragOver
        Dim ctrl As XtraTabControl = TryCast(sender, XtraTabControl)
        If ctrl Is Nothing Then
            Return
        End If

        Dim p As Point = ctrl.PointToClient(New Point(e.X, e.Y))
        Dim hi As XtraTabHitInfo = ctrl.CalcHitInfo(p)
        If hi.Page IsNot Nothing Then

            If Not hi.Page.Equals(_page) Then
                If ctrl.TabPages.IndexOf(hi.Page) < ctrl.TabPages.IndexOf(_page) Then
                    ctrl.TabPages.Move(ctrl.TabPages.IndexOf(hi.Page), _page)
                Else
                    ctrl.TabPages.Move(ctrl.TabPages.IndexOf(hi.Page) + 1, _page)
                End If
            End If
            ' Only page headers accept the drop. Elsewhere the effect is None.
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' The binding list is rebuilt from the final tab order, so _BindingData.SpecialControlBoxes
    ''' matches what the user sees. Pages are renamed tcp1, tcp2 and so on by position. A box with
    ''' no name gets the generated caption with its new position number, and named boxes keep their
    ''' name.
    ''' </summary>
    Private Sub tcControlBoxes_DragDrop(sender As Object, e As DragEventArgs) Handles tcControlBoxes.DragDrop

        _BindingData.SpecialControlBoxes.Clear()
        Dim xpage As XtraTabPage
        For Each xpage In tcControlBoxes.TabPages
            _BindingData.SpecialControlBoxes.Add(CType(xpage.Tag, SpecialControlBox(Of SpecialControlBoxItem)))
        Next

        Dim i = 0
        For Each xpage In tcControlBoxes.TabPages
            xpage.Name = String.Format("tcp{0}", i + 1)
            If CType(xpage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).SpecialControlBoxName = "" Then
                xpage.Text = String.Format(Translate("TNCtpTabPageCaption"), i + 1)
            Else
                xpage.Text = CType(xpage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).SpecialControlBoxName
            End If
            i += 1
        Next

    End Sub

#End Region

#Region "DataGrid"
    ''' <summary>
    ''' Shows media for the focused row's OrderCode cell. DirectCast needs that value to be a String
    ''' or Nothing.
    ''' </summary>
    Private Sub GridView_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        UpdateMedia(DirectCast(_gv.GetRowCellValue(e.FocusedRowHandle, "OrderCode"), String))
    End Sub


    Private Sub _gv_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The item comes from the row's Data column, and the row handle is stored for later
            ' use.
            _SelectedSpecialControlBoxItem = CType(_gv.GetRowCellValue(e.RowHandle, "Data"), SpecialControlBoxItem)
            _iSelectedGrdiViewRowIndex = e.RowHandle

            ' The grid goes back to read-only on every left click, so only the empty placeholder
            ' below can be edited, in an inline edit form with Quantity hidden.
            _gv.OptionsBehavior.Editable = False
            _gv.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Default

            Select Case _SelectedSpecialControlBoxItem.ItemType
                Case SpecialControlBoxItem.eItemType.emptyspecialcontrolbox

                    _gv.OptionsBehavior.Editable = True
                    _gv.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.EditFormInplace
                    If _gv.Columns.ColumnByFieldName("Quantity") IsNot Nothing Then
                        _gv.Columns.ColumnByFieldName("Quantity").OptionsEditForm.Visible = DefaultBoolean.False
                    End If
                    ' Calling RemoveHandler before each AddHandler keeps every handler subscribed
                    ' only once however often rows are clicked. The repeated ShowingPopupEditForm
                    ' pair still leaves one subscription.
                    RemoveHandler _gv.ShowingPopupEditForm, AddressOf GridView_ShowingPopupEditForm
                    AddHandler _gv.ShowingPopupEditForm, AddressOf GridView_ShowingPopupEditForm
                    RemoveHandler _gv.EditFormShowing, AddressOf GridView_EditFormShowing
                    AddHandler _gv.EditFormShowing, AddressOf GridView_EditFormShowing

                    RemoveHandler _gv.ShowingPopupEditForm, AddressOf GridView_ShowingPopupEditForm
                    AddHandler _gv.ShowingPopupEditForm, AddressOf GridView_ShowingPopupEditForm
            End Select
        End If
    End Sub

#End Region


End Class
