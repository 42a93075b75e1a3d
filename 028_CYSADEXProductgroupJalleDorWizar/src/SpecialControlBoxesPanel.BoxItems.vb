' Keeps the special control box tab pages and their item editors in step with the
' SpecialControlBox objects held in each page's Tag and in _BindingData.SpecialControlBoxes. Add
' and delete requests go through the second ApplySpecialControlBoxItems overload. It creates the
' first box on demand, then adds, increments, decrements or removes an item matched by order code,
' and reruns the rule, size, grid and count refreshes. SetValues copies the selected box back into
' the editors and button states and ends in RefreshTabPage. RefreshTabPage rebuilds the named box
' item's description from the component list and rebinds _exdg to the selected box, sorted by item
' type. Nearly every step reads the box from SelectedTabPage.Tag, so the selected page must carry
' a SpecialControlBox(Of SpecialControlBoxItem) before these methods run.
Imports DevExpress.XtraEditors

Partial Public Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' Does nothing when no tab page exists. Otherwise _tp.Tag must hold a SpecialControlBox. The
    ''' later label, button and refresh steps read tcControlBoxes.SelectedTabPage rather than _tp.
    ''' </summary>
    Public Sub SetValues(ByVal _tp As DevExpress.XtraTab.XtraTabPage)

        If tcControlBoxes.TabPages.Count = 0 Then

        Else
            ' Counters are cleared first, so an item type missing from this box shows 0 instead of
            ' the value left over from the previously shown box.
            ResetSpecialControlBoxItems()

            txeReserveModulesSpace.Enabled = True
            txeReserveModulesSpace.Text = CType(_tp.Tag, SpecialControlBox(Of SpecialControlBoxItem)).ReserveModulesSpace.ToString
            ' Each editor row shows one item per type: if a box holds several items of one type,
            ' the last one enumerated sets the lookup and the label. Count editors go back to 1 so
            ' the next add or delete acts on one unit, and the label shows the stored quantity.
            ' The controller row covers both sgcontroller and dbcontroller.
            For Each iItem As SpecialControlBoxItem In CType(_tp.Tag, SpecialControlBox(Of SpecialControlBoxItem))
                Select Case iItem.ItemType
                    Case SpecialControlBoxItem.eItemType.powersupply
                        lueASiPowerSupply.EditValue = iItem.OrderCode
                        txeASIPowerSupplyCount.EditValue = 1
                        lblASIPowerSupply.Text = iItem.Quantity.ToString
                    Case SpecialControlBoxItem.eItemType.sgcontroller, SpecialControlBoxItem.eItemType.dbcontroller
                        lueController.EditValue = iItem.OrderCode
                        txeControllerCount.EditValue = 1
                        lblController.Text = iItem.Quantity.ToString
                    Case SpecialControlBoxItem.eItemType.switch
                        lueSwitchingPowerSupply.EditValue = iItem.OrderCode
                        txeSwitchingPowerSupplyCount.EditValue = 1
                        lblSwitchingPowerSupply.Text = iItem.Quantity.ToString
                    Case SpecialControlBoxItem.eItemType.display
                        lueDisplays.EditValue = iItem.OrderCode
                        txeDisplaysCount.EditValue = 1
                        lblDisplays.Text = iItem.Quantity.ToString
                    Case SpecialControlBoxItem.eItemType.repeater
                        lueRepeater.EditValue = iItem.OrderCode
                        txeRepeaterCount.EditValue = 1
                        lblRepeater.Text = iItem.Quantity.ToString
                    Case SpecialControlBoxItem.eItemType.relay
                        lueRelay.EditValue = iItem.OrderCode
                        txeRelayCount.EditValue = 1
                        lblRelay.Text = iItem.Quantity.ToString
                    Case SpecialControlBoxItem.eItemType.cable
                        lueCable.EditValue = iItem.OrderCode
                        txeCableCount.EditValue = 1
                        lblCable.Text = iItem.Quantity.ToString
                End Select
            Next

            Dim i As Int32 = 0
            ' Pages are renumbered tcp1, tcp2, ... in tab order on every call, so names stay
            ' contiguous after a page has been disposed. Captions are taken from each box's name.
            For Each tp As DevExpress.XtraTab.XtraTabPage In Me.tcControlBoxes.TabPages
                tp.Name = String.Format("tcp{0}", i + 1)
                i += 1
                tp.Text = CType(tp.Tag, SpecialControlBox(Of SpecialControlBoxItem)).SpecialControlBoxName
            Next

            If Me.tcControlBoxes.TabPages.Count = 0 Then
                btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation & btnDeleteControlBox.Name.ToString), "").Replace("[]", "")
            Else
                btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation & btnDeleteControlBox.Name.ToString), tcControlBoxes.SelectedTabPage.Text.ToString)
            End If
            lblSelectedControlBox.Text = String.Format(Translate("TNClblSelectedControlBox"), tcControlBoxes.SelectedTabPage.Text.ToString)


            ' A delete button is enabled only when its label shows a quantity other than "0",
            ' while the add buttons stay enabled.
            If lblDisplays.Text = "0" Then
                btnAddDisplays.Enabled = True
                btnDeleteDisplays.Enabled = False
            Else
                btnAddDisplays.Enabled = True
                btnDeleteDisplays.Enabled = True
            End If

            If lblController.Text = "0" Then
                btnAddControlBox.Enabled = True
                btnDeleteController.Enabled = False
            Else
                btnAddControlBox.Enabled = True
                btnDeleteController.Enabled = True
            End If

            If lblRepeater.Text = "0" Then
                btnAddRepeater.Enabled = True
                btnDeleteRepeater.Enabled = False
            Else
                btnAddRepeater.Enabled = True
                btnDeleteRepeater.Enabled = True
            End If

            If lblRelay.Text = "0" Then
                btnAddRelay.Enabled = True
                btnDeleteRelay.Enabled = False
            Else
                btnAddRelay.Enabled = True
                btnDeleteRelay.Enabled = True
            End If

            ' Outside expert mode both power-supply rows are locked whatever their quantity. In
            ' expert mode they follow the same zero-label rule as the other rows.
            If _BindingData.ExpertMode Then
                If lblSwitchingPowerSupply.Text = "0" Then
                    btnAddSwitchingPowerSupply.Enabled = True
                    btnDeleteSwitchingPowerSupply.Enabled = False
                Else
                    btnAddSwitchingPowerSupply.Enabled = True
                    btnDeleteSwitchingPowerSupply.Enabled = True
                End If

                If lblASIPowerSupply.Text = "0" Then
                    btnAddASIPowerSupply.Enabled = True
                    btnDeleteASIPowerSupply.Enabled = False
                Else
                    btnAddASIPowerSupply.Enabled = True
                    btnDeleteASIPowerSupply.Enabled = True
                End If
            Else
                btnAddSwitchingPowerSupply.Enabled = False
                btnDeleteSwitchingPowerSupply.Enabled = False

                btnAddASIPowerSupply.Enabled = False
                btnDeleteASIPowerSupply.Enabled = False
            End If

            RefreshTabPage()

        End If


    End Sub

    ''' <summary>
    ''' fügt die neue Kompontente hinzu
    ''' </summary>
    ''' <param name="_itemtype"></param>
    ''' <param name="_type"></param>
    ''' <param name="_lue"></param>
    ''' <param name="_txe"></param>
    ''' <remarks></remarks>
    Private Sub ApplySpecialControlBoxItems(ByVal _itemtype As SpecialControlBoxItem.eItemType, ByVal _type As String, ByVal _lue As String, ByVal _txe As Integer, ByVal _Space As String, ByVal _bdelete As Boolean)
        ' The description is the translated _Orderdetails_ text, with its <_Infotext_> placeholder
        ' replaced by the translated _Infotext_ text for the same order code. The count passes
        ' through Convert.ToInt16, so a value above 32767 throws an OverflowException.
        Dim sci As New SpecialControlBoxItem(_itemtype, _type, _lue.ToString, Translate("_Orderdetails_" & _lue.ToString).Replace("<_Infotext_>", Translate("_Infotext_" & _lue.ToString)), Convert.ToInt16(_txe.ToString))
        sci.Space = _Space

        ' The item is appended to the selected page's box without looking for an existing item
        ' with the same order code, whereas the other overload merges quantities.
        CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).Add(sci)
        Me.tcControlBoxes.SelectedTabPage.Tag = CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem))
        _BindingData.ChangeCountProperty()

    End Sub


    ''' <summary>
    ''' Wenn die Lines oder die TP nicht vorhanden ist sie anlegen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="_type"></param>
    ''' <remarks></remarks>
    Private Sub ApplySpecialControlBoxItems(ByVal sender As Object, ByVal _itemtype As SpecialControlBoxItem.eItemType, ByVal _type As String, ByVal _lue As DevExpress.XtraEditors.LookUpEdit, ByVal _txe As DevExpress.XtraEditors.TextEdit, ByVal _bDelete As Boolean)
        ' Wenn ein Item aus der Liste gewählt wurde, dieses hinzufügen
        If _lue.EditValue IsNot Nothing Then
            ' The sender must be a SimpleButton. It is disabled below once its item has been
            ' removed from the box.
            Dim addButton As DevExpress.XtraEditors.SimpleButton = sender
            Dim sci As SpecialControlBoxItem = Nothing
            Dim scb As SpecialControlBox(Of SpecialControlBoxItem)
            ' Es gibt noch keine Tabpage also zuerst anlegen
            If Me.tcControlBoxes.TabPages.Count = 0 Then
                ' First use: no page exists yet, so a page and a box are built together, and the
                ' box starts with the chosen item.
                Dim newtp As New DevExpress.XtraTab.XtraTabPage
                Dim newscb As New SpecialControlBox(Of SpecialControlBoxItem)
                sci = New SpecialControlBoxItem(_itemtype, _type, _lue.EditValue.ToString, Translate("_Orderdetails_" & _lue.EditValue.ToString), Convert.ToInt16(_txe.Text.ToString))
                newscb.Add(sci)
                ' The caption number comes from the fresh page's TabIndex + 1. It is formatted
                ' again after the page has been added to the tab control.
                newscb.SpecialControlBoxName = String.Format(Translate("TNCtpTabPageCaption"), newtp.TabIndex + 1)
                '<tp color>
                newtp.BackColor = tcControlBoxes.BackColor
                newtp.Padding = New Padding(16)
                newtp.Name = String.Format("tcp{0}", newtp.TabIndex + 1)
                newtp.Size = New System.Drawing.Size(500, 500)
                newtp.Tag = newscb
                ' _exdg is one control shared by all pages. Adding it to newtp.Controls moves it
                ' off any earlier parent and onto the new page.
                _exdg.Name = newscb.SpecialControlBoxName
                _exdg.DataSource = Nothing
                _exdg.DataSource = From i As SpecialControlBoxItem In newscb Order By i.ItemType
                _exdg.RefreshDataSource()
                newtp.Controls.Add(_exdg)
                Me.tcControlBoxes.TabPages.Add(newtp)
                newscb.SpecialControlBoxName = String.Format(Translate("TNCtpTabPageCaption"), newtp.TabIndex + 1)
                newtp.Text = newscb.SpecialControlBoxName
                Me.tcControlBoxes.SelectedTabPage = newtp
                ' The same box object is referenced from the page Tag and from
                ' _BindingData.SpecialControlBoxes, so later edits made through the Tag reach the
                ' binding data.
                _BindingData.SpecialControlBoxes.Add(newscb)

                If Me.lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never Then Me.lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                SetValues(tcControlBoxes.SelectedTabPage)
                CreateSpecialControlBoxItemRules()
                GetSpecialControlBoxSize()
                ' Every grid on the selected page is rebound to its box, sorted by item type.
                ' Clearing DataSource first forces a fresh binding.
                For Each ctrl As Control In tcControlBoxes.SelectedTabPage.Controls
                    If TypeOf ctrl Is DevExpress.XtraGrid.GridControl Then
                        CType(ctrl, DevExpress.XtraGrid.GridControl).DataSource = Nothing
                        CType(ctrl, DevExpress.XtraGrid.GridControl).DataSource = From i As SpecialControlBoxItem In CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)) Order By i.ItemType
                    End If
                Next

                Me.btnDeleteControlBox.Enabled = True
                _BindingData.ChangeCountProperty()
                RefreshTabPage()
                Return
            End If
            ' Das Item suchen
            scb = Me.tcControlBoxes.SelectedTabPage.Tag
            ' The match is by order code only: the first hit in item-type order wins, and neither
            ' _itemtype nor _type takes part in it.
            For Each _sci As SpecialControlBoxItem In scb.Items.OrderBy(Function(i) i.ItemType)
                If _sci.OrderCode = _lue.EditValue.ToString Then
                    sci = _sci
                    Exit For
                End If
            Next
            ' How about deleting things
            Dim _Menge As SpecialControlBoxItem

            Select Case _bDelete
                Case True
                    If _bDelete = True Then ' delete 
                        ' If it is not at the list, do nothing!
                        If sci Is Nothing Then
                            XtraMessageBox.Show(String.Format(Translate("TNCmsgDeleteControlBoxItemNotFound"), _lue.EditValue.ToString).ToString, System.String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return
                        End If
                        ' Für die Menge 0 oder kleiner frage ob das Element entfernt werden soll oder Reduziere die Anzahl 
                        If sci.Quantity - Convert.ToInt16(_txe.Text.ToString) <= 0 Then
                            If XtraMessageBox.Show(String.Format(Translate("TNCmsgDeleteControlBoxItem"), Translate("ELNOLORSpecialItem" & sci.ItemType.ToString), sci.OrderCode.ToString).ToString, System.String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                scb.Remove(sci)
                                addButton.Enabled = False
                                ' Removing the last item offers to remove the whole box as well.
                                ' If the user answers No, the box is left empty and the panel
                                ' is refreshed below.
                                If CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).Count = 0 Then
                                    ' Kontrollschrank ist leer und kann entfernt werden
                                    ' Hier diesen SPcSchrank aus der Liste entfernen
                                    If XtraMessageBox.Show(String.Format(Translate("TNCmsgDeleteEmptyControlBox"), tcControlBoxes.SelectedTabPage.Text.ToString).ToString, System.String.Empty, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                        ' The box is dropped from the binding list before its page
                                        ' is disposed, because the box is reached only through the
                                        ' selected page's Tag.
                                        _BindingData.SpecialControlBoxes.Remove(Me.tcControlBoxes.SelectedTabPage.Tag)
                                        Me.tcControlBoxes.SelectedTabPage.Dispose()
                                        Me.btnDeleteControlBox.Enabled = False
                                        ' Editors are cleared for the removed box. If no pages
                                        ' remain, the method returns early, because every
                                        ' following step reads SelectedTabPage.Tag.
                                        ResetSpecialControlBoxItems()
                                        ' alle ControlBoxe entfernt, also nichts weiter tun
                                        If Me.tcControlBoxes.TabPages.Count = 0 Then Return
                                    End If
                                End If
                            End If
                        Else
                            ' Partial delete: only the quantity is lowered, and the item stays in
                            ' the box.
                            _Menge = sci
                            _Menge.Quantity -= Convert.ToInt16(_txe.Text.ToString)
                        End If
                    End If
                Case False
                    ' An unknown order code is added as a new item with the entered count. A known
                    ' one only has its quantity raised, so 2 plus an entered 3 gives 5.
                    If sci Is Nothing Then
                        sci = New SpecialControlBoxItem(_itemtype, _type, _lue.EditValue.ToString, Translate("_Orderdetails_" & _lue.EditValue.ToString), Convert.ToInt16(_txe.Text.ToString))
                        scb.Add(sci)
                    Else
                        _Menge = sci
                        _Menge.Quantity += Convert.ToInt16(_txe.Text.ToString)
                    End If
            End Select

            ' After any change, the rules and the box size are recomputed before the grid is
            ' rebound and the counts are pushed to _BindingData.
            CreateSpecialControlBoxItemRules()
            GetSpecialControlBoxSize()
            _exdg.DataSource = From i As SpecialControlBoxItem In CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)) Order By i.ItemType
            _exdg.RefreshDataSource()
            ' The grid is hidden when the user kept an emptied box, and it is shown again as soon
            ' as the box has items.
            If CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).Items.Count = 0 Then
                _exdg.Visible = False
            Else
                _exdg.Visible = True
                _exdg.Name = CType(Me.tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).SpecialControlBoxName
            End If
            Me.btnDeleteControlBox.Enabled = True
            _BindingData.ChangeCountProperty()
            ' SetValues itself ends in RefreshTabPage, so the description and the grid are rebuilt
            ' once more by the call after it.
            SetValues(tcControlBoxes.SelectedTabPage)
            RefreshTabPage()
        End If
    End Sub


    ''' <summary>
    ''' Returns every count editor to 1 and every quantity label to "0". SetValues relies on this
    ''' before it fills in the rows that the selected box actually has.
    ''' </summary>
    Private Sub ResetSpecialControlBoxItems()
        Me.txeASIPowerSupplyCount.EditValue = 1
        Me.lblASIPowerSupply.Text = "0"

        Me.txeControllerCount.EditValue = 1
        Me.lblController.Text = "0"


        Me.txeSwitchingPowerSupplyCount.EditValue = 1
        Me.lblSwitchingPowerSupply.Text = "0"

        Me.txeDisplaysCount.EditValue = 1
        Me.lblDisplays.Text = "0"

        Me.txeRepeaterCount.EditValue = 1
        Me.lblRepeater.Text = "0"

        Me.txeRelayCount.EditValue = 1
        Me.lblRelay.Text = "0"

        Me.txeCableCount.EditValue = 1
        Me.lblCable.Text = "0"

        ' Only the display, controller, repeater and relay lookups are handed to
        ' ControlsToCheckCountOfItems.
        ControlsToCheckCountOfItems(New DevExpress.XtraEditors.LookUpEdit() {lueDisplays, lueController, lueRepeater, lueRelay})

    End Sub


    ''' <summary>
    ''' Es wird lediglich die NamedBox übergeben und angezeigt
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshTabPage()
        Dim _named_sgc As SpecialControlBoxItem = Nothing, sDetails As String = "", tp As DevExpress.XtraTab.XtraTabPage
        ' With no pages there is no selected box, so nothing is refreshed.
        If tcControlBoxes.TabPages.Count <> 0 Then
            tp = tcControlBoxes.SelectedTabPage

            ' Every item except the specialcontrolbox one adds a "- quantity x ordercode" line.
            ' The specialcontrolbox item is kept aside, and if there are several, the last one
            ' wins.
            For Each sci As SpecialControlBoxItem In CType(tp.Tag, SpecialControlBox(Of SpecialControlBoxItem)).OrderBy(Function(i) i.ItemType)
                If Not sci.ItemType = SpecialControlBoxItem.eItemType.specialcontrolbox Then sDetails &= String.Format("- {0} x {1}" & vbCrLf, sci.Quantity.ToString, sci.OrderCode)

                Select Case sci.ItemType
                    Case SpecialControlBoxItem.eItemType.specialcontrolbox
                        _named_sgc = sci
                End Select

            Next

            ' The translated text must contain at least one "|", because part 1 is always read.
            ' Part 0 is put in front only for CLP crosslinking, so "A|B" yields "B", or "AB" under
            ' CLP.
            Dim sAdditionalParts() As String = Split(Translate("_ELNOLORAdditionalTextEthernet5pSwitch"), "|")
            Dim sAdditional As String = sAdditionalParts(1)
            If _BindingData.SelectedCrossLinkItem.CrossLink = CYSADEX.Productgroup.JalleDor.Common.CrossLinking.CLP Then
                sAdditional = sAdditionalParts(0) & sAdditional
            End If

            sDetails &= sAdditional & vbCrLf
            ' sDetails can't be empty here, because the additional text and a line break were just
            ' appended. Adding another break and then deleting every double CRLF strips the
            ' trailing one: "- 2 x X" CRLF "B" CRLF becomes "- 2 x X" CRLF "B".
            If sDetails <> "" Then
                sDetails &= vbCrLf
                sDetails = sDetails.Replace(vbCrLf & vbCrLf, "")
            End If

            ' The named box's description template gets both placeholders filled: <_Infotext_>
            ' with its info text, and <_Components_> with the list built above.
            If _named_sgc IsNot Nothing Then _named_sgc.Description = Translate("_Orderdetails_" & _named_sgc.OrderCode.ToString).Replace("<_Infotext_>", Translate("_Infotext_" & _named_sgc.OrderCode.ToString)).Replace("<_Components_>", sDetails)
            ' The grid is rebound after the description changes, so the named item shows the
            ' updated text.
            _exdg.DataSource = From i As SpecialControlBoxItem In CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)) Order By i.ItemType
            _exdg.RefreshDataSource()
            _BindingData.ChangeCountProperty()

            ' Column captions are translated again after each rebind, using the panel's
            ' translation prefix.
            CYSADEX.Productgroup.JalleDor.Common.Translate.TranslateGridViewColumns(_gv, _sPrefixForTranslation)

            ' Page warnings come last, once the selected box and its counts are final.
            Me.Set_Tabpage_Warnings()
        End If
    End Sub
End Class
