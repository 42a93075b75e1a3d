' Handles grid edit-form hooks, cleans up input in the count fields, switches the power-supply
' controls for expert mode, shows product-image previews, and calculates prices for the control
' box on the selected tab page. Each tab page of tcControlBoxes carries a SpecialControlBox(Of
' SpecialControlBoxItem) in its Tag. The reserve-space handlers, the calculation and the price
' write-back all read and change that object. Reserve-space edits and ChangeButtonEnables call
' btnDummyCalculateBox_Click with a Nothing EventArgs, which recalculates without the breakdown
' dialog. Mouse movement over lookups or grid rows feeds an order code to UpdateMedia, which
' fetches the picture through the media service.
#Region "Imports "

Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Productgroup.JalleDor.Common.SpecialContolBoxStuff
Imports System.Reflection
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Calculations.XAir
Imports CYSADEX.Core.Model
Imports FentarioPrices
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.EditForm.Helpers
Imports DevExpress.XtraGrid.EditForm.Helpers.Controls
Imports System.Windows.Forms
Imports DevExpress.XtraLayout
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.JalleDor.Common.CommissioningData
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Services.UI.BaseSinglePartnerContact.EventArguments
Imports CYSADEX.Core.UI.Extensions

#End Region

Partial Public Class SpecialControlBoxesPanel
   Inherits AbstractSubPanel


#Region "Events"

   ''' <summary>
   ''' Walks the popup edit form's control tree three levels deep: container, then panel, then
   ''' buttons. It attaches editFormUpdateButton_Click to each SimpleButton it finds there. Removing
   ''' the handler before adding it keeps one subscription per button when the same form is shown
   ''' again.
   ''' </summary>
   Private Sub GridView_ShowingPopupEditForm(sender As Object, e As ShowingPopupEditFormEventArgs)

      For Each ctl As Control In e.EditForm.Controls
         If TypeOf ctl Is EditFormContainer Then
            For Each innerCtl As Control In ctl.Controls
               If TypeOf innerCtl Is PanelControl Then
                  For Each innerInnerControl As Control In innerCtl.Controls
                     If TypeOf innerInnerControl Is SimpleButton Then
                        RemoveHandler TryCast(innerInnerControl, SimpleButton).Click, AddressOf editFormUpdateButton_Click
                        AddHandler TryCast(innerInnerControl, SimpleButton).Click, AddressOf editFormUpdateButton_Click
                     End If
                  Next
               End If
            Next
         End If
      Next

   End Sub

   Private Sub GridView_ShowingEditor(sender As Object, e As CancelEventArgs)

   End Sub

   ''' <summary>
   ''' GridView does not expose its edit-form controller publicly, so it is reached by reflection.
   ''' Invoking EnsureEditFormController first makes sure the controller exists before the
   ''' EditFormController property is read. The remove-then-add pair keeps a single CloseEditForm
   ''' subscription across repeated showings.
   ''' </summary>
   Private Sub GridView_EditFormShowing(ByVal sender As Object, ByVal e As EditFormShowingEventArgs)
      GetType(DevExpress.XtraGrid.Views.Grid.GridView).GetMethod("EnsureEditFormController", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(TryCast(sender, GridView), Nothing)
      Dim controller As EditFormController = TryCast(GetType(DevExpress.XtraGrid.Views.Grid.GridView).GetProperty("EditFormController", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(TryCast(sender, GridView), Nothing), EditFormController)
      RemoveHandler controller.CloseEditForm, AddressOf controller_CloseEditForm
      AddHandler controller.CloseEditForm, AddressOf controller_CloseEditForm
   End Sub

   Private Sub editFormUpdateButton_Click(ByVal sender As Object, ByVal e As EventArgs)

   End Sub

   Private Sub EditForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

   End Sub

   Private Sub controller_CloseEditForm(ByVal sender As Object, ByVal e As EventArgs)

   End Sub

   ''' <summary>
   ''' Normalises typed counts to the range 0..1 and marks the parse as handled. For example, "abc"
   ''' or "-2" become 0 and "3" becomes 1. When the result is 0 and the Tag holds a LookUpEdit, that
   ''' lookup's selection is cleared. txeControllerCount is also listed under
   ''' TextEdit_ResetLookupEdit, so both handlers receive its ParseEditValue event.
   ''' </summary>
   Private Sub TextEdit_ParseEditValue(sender As Object, e As ConvertEditValueEventArgs) _
      Handles txeDisplaysCount.ParseEditValue, txeControllerCount.ParseEditValue, txeASIPowerSupplyCount.ParseEditValue

      If Not IsNumeric(e.Value) OrElse ToInt(e.Value) < 0 Then
         e.Value = 0
      Else
         Dim intValue As Integer = ToInt(e.Value)
         If intValue > 1 Then
            e.Value = 1
         ElseIf intValue = 0 AndAlso CType(sender, TextEdit).Tag IsNot Nothing Then
            CType(CType(sender, TextEdit).Tag, LookUpEdit).EditValue = Nothing
         End If
      End If
      e.Handled = True
   End Sub

   ''' <summary>
   ''' Unlike TextEdit_ParseEditValue, this handler applies no upper limit; only non-numeric or
   ''' negative input is forced to 0. A value of 0 clears the LookUpEdit stored in the sender's Tag.
   ''' </summary>
   Private Sub TextEdit_ResetLookupEdit(sender As Object, e As ConvertEditValueEventArgs) Handles _
         txeControllerCount.ParseEditValue, txeRepeaterCount.ParseEditValue, txeSwitchingPowerSupplyCount.ParseEditValue, txeRelayCount.ParseEditValue, txeCableCount.ParseEditValue

      If Not IsNumeric(e.Value) OrElse ToInt(e.Value) < 0 Then
         e.Value = 0
      ElseIf CType(sender, TextEdit).Tag Is Nothing Then
         ' With no Tag, a valid non-negative value leaves the handler before e.Handled is set, so
         ' the editor keeps its own parsing.
         Exit Sub
      ElseIf ToInt(e.Value) = 0 Then
         CType(CType(sender, TextEdit).Tag, LookUpEdit).EditValue = Nothing
      End If

      e.Handled = True


   End Sub

   ''' <summary>
   ''' Applies the reserve space typed into the field when the field loses focus. Nothing happens
   ''' when there are no tabs, or when the text is empty or not an integer.
   ''' </summary>
   Private Sub txeReserveModulesSpace_LostFocus(sender As Object, e As EventArgs) Handles txeReserveModulesSpace.LostFocus

      Dim _iReserveModulesSpace As Integer
      If tcControlBoxes.TabPages.Count = 0 OrElse (Not Integer.TryParse(txeReserveModulesSpace.Text, _iReserveModulesSpace) Or txeReserveModulesSpace.Text = "") Then Exit Sub

      ' The value is stored on the selected box before recalculating, so the silent recalculation
      ' and the size update both see the new reserve space.
      CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).ReserveModulesSpace = Integer.Parse(txeReserveModulesSpace.Text)
      btnDummyCalculateBox_Click(btnDummyCalculateBox, Nothing)
      GetSpecialControlBoxSize()

   End Sub

   ''' <summary>
   ''' Unlocks the ASI and switching power-supply lookups, counts, buttons and labels only in expert
   ''' mode. Outside expert mode the lookups are read-only with no dropdown and an empty null text.
   ''' Inside it they show the panel's _sNullText, which the local variable of the same name takes
   ''' over.
   ''' </summary>
   Private Sub chkExpertMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkExpertMode.CheckedChanged

      Dim boolExpert As Boolean = chkExpertMode.Checked
      Dim _sNullText As String = ""
      If boolExpert Then _sNullText = Me._sNullText

      'ASI Power
      lueASiPowerSupply.Properties.AllowDropDownWhenReadOnly = DefaultBoolean.False
      lueASiPowerSupply.Properties.ReadOnly = Not boolExpert
      lueASiPowerSupply.Properties.NullText = _sNullText
      txeASIPowerSupplyCount.Enabled = boolExpert
      btnAddASIPowerSupply.Enabled = boolExpert
      btnDeleteASIPowerSupply.Enabled = boolExpert
      lblASIPowerSupply.Enabled = boolExpert

      'Switching Power
      lueSwitchingPowerSupply.Properties.AllowDropDownWhenReadOnly = DefaultBoolean.False
      lueSwitchingPowerSupply.Properties.ReadOnly = Not boolExpert
      lueSwitchingPowerSupply.Properties.NullText = _sNullText
      txeSwitchingPowerSupplyCount.Enabled = boolExpert
      btnAddSwitchingPowerSupply.Enabled = boolExpert
      btnDeleteSwitchingPowerSupply.Enabled = boolExpert
      lblSwitchingPowerSupply.Enabled = boolExpert


      ' In expert mode, an Add button is enabled only when its lookup has a selection. A Delete
      ' button is enabled only when its label's text is not "0".
      If boolExpert Then

         If lueSwitchingPowerSupply.EditValue IsNot Nothing Then
            btnAddSwitchingPowerSupply.Enabled = True
         Else
            btnAddSwitchingPowerSupply.Enabled = False
         End If


         If lblSwitchingPowerSupply.Text <> "0" Then
            btnDeleteSwitchingPowerSupply.Enabled = True
         Else
            btnDeleteSwitchingPowerSupply.Enabled = False
         End If


         If lueASiPowerSupply.EditValue IsNot Nothing Then
            btnAddASIPowerSupply.Enabled = True
         Else
            btnAddASIPowerSupply.Enabled = False
         End If

         If lblASIPowerSupply.Text <> "0" Then
            btnDeleteASIPowerSupply.Enabled = True
         Else
            btnDeleteASIPowerSupply.Enabled = False
         End If


      End If

   End Sub

   ''' <summary>
   ''' Re-applies the editable and auto-select settings to the four main lookups, then recalculates
   ''' silently. The Nothing EventArgs keeps the breakdown dialog closed.
   ''' </summary>
   Private Sub ChangeButtonEnables(_sbtn As SimpleButton)
      ControlsToCheckCountOfItems(lueDisplays, lueController, lueRepeater, lueRelay)
      btnDummyCalculateBox_Click(btnDummyCalculateBox, Nothing)
   End Sub

#End Region

#Region "Functionality"

   Public Overrides Sub UpdatePanel()
      Init()
   End Sub

   ''' <summary>
   ''' Loads the display and controller choices that match the selected cross link.
   ''' ControllerAssemblyForDatapoints gets the DP lists and every other value gets the TCP lists.
   ''' The lookups are then refreshed so a single remaining choice is preselected.
   ''' </summary>
   Public Sub UpDateLookUpEditControllerNet()

      If _BindingData.SelectedCrossLinkItem.CrossLink = CrossLinking.ControllerAssemblyForDatapoints Then
         lueDisplays.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorDPDisplays
         lueController.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorDPController
      Else
         lueDisplays.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorTCPDisplays
         lueController.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorTCPController
      End If

      ControlsToCheckCountOfItems(lueDisplays, lueController, lueRepeater, lueRelay)

   End Sub

   ''' <summary>
   ''' Makes each lookup editable with its dropdown allowed. When its data source list holds exactly
   ''' one entry, that entry is selected, so the user does not have to pick the only option.
   ''' </summary>
   Private Sub ControlsToCheckCountOfItems(ParamArray items() As LookUpEdit)

      For Each item In items
         item.Properties.AllowDropDownWhenReadOnly = DefaultBoolean.True
         item.Properties.ReadOnly = False
         If TryCast(item.Properties.DataSource, IList).Count = 1 Then
            item.ItemIndex = 0
         End If
      Next

   End Sub

   ''' <summary>
   ''' Resolves an order code to a picture by using it as the photo key in the media service. It
   ''' shows the first item's small image, or the empty resource when nothing is found, then
   ''' re-translates the image layout item. A Nothing code leaves the current image unchanged.
   ''' </summary>
   Private Sub UpdateMedia(_sOrderCode As String)

      If _sOrderCode IsNot Nothing Then
         Dim _MC As MediaCollection = ServiceLocator.Current.GetInstance(Of IMediaService)().GetMediaCollectionByPhotoKey(_sOrderCode)
         pbxProductImage.Image = If(_MC IsNot Nothing AndAlso _MC.Count > 0, _MC.First().GetSmallImage(), My.Resources.empty)
         Translate(_sPrefixForTranslation & lciProductImage.Name.ToString)
      End If

   End Sub

   Private Sub UpdateMedia(_lue As LookUpEdit)

   End Sub

   ''' <summary>
   ''' Previews the image only while the pointer is over the editor's content area and a value is
   ''' selected. The lookup's EditValue is used as the order code.
   ''' </summary>
   Private Sub LookUpEdit_MouseMove_And_Change_Cursor(sender As Object, e As MouseEventArgs)

      Dim _lue As LookUpEdit = TryCast(sender, LookUpEdit)
      If _lue.GetViewInfo.ContentRect.Contains(e.Location) AndAlso _lue.EditValue IsNot Nothing Then
         UpdateMedia(_lue.EditValue.ToString)
      End If

   End Sub

   ''' <summary>
   ''' Pressing Delete clears the lookup's selection.
   ''' </summary>
   Private Sub LookUpEdit_KeyDown(sender As Object, e As KeyEventArgs)

      If e.KeyCode = Keys.Delete Then

         Dim _lue As LookUpEdit = TryCast(sender, LookUpEdit)

         If _lue.EditValue IsNot Nothing Then
            _lue.EditValue = Nothing
         End If

      End If

   End Sub

   ''' <summary>
   ''' Reads the OrderCode cell of the row under the pointer and previews its image. When that value
   ''' is Nothing, UpdateMedia keeps the previous picture.
   ''' </summary>
   Private Sub GridView_MouseMove_And_UpdateMadia(sender As Object, e As MouseEventArgs)

      Dim _gv As GridView = TryCast(sender, GridView)
      Dim _info As GridHitInfo = _gv.CalcHitInfo(e.Location)
      UpdateMedia(DirectCast(_gv.GetRowCellValue(_info.RowHandle, "OrderCode"), String))

   End Sub

#End Region

#Region "Price Calculation"

   ''' <summary>
   ''' Formats Price and LineAmount cells as currency with two decimals and a euro sign, for example
   ''' 1234.5 shows as "1,234.50 €" with the current culture's separators. A zero amount shows the
   ''' translated "on request" instead. Calls with a ListSourceRowIndex of Integer.MinValue are left
   ''' untouched.
   ''' </summary>
   Private Sub GridView_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs)

      If (e.Column.FieldName = "Price" Or e.Column.FieldName = "LineAmount") AndAlso e.ListSourceRowIndex <> Integer.MinValue Then

         Dim _dPric As Decimal = Convert.ToDecimal(e.Value)
         e.DisplayText = String.Format("{0:#,##0.00 €}", _dPric)
         If _dPric = 0 Then
            Dim _T As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            e.DisplayText = _T.Translate("on request")
         End If

      End If

   End Sub

   Partial Private Class _CalculationRow

   End Class

   ''' <summary>
   ''' Builds a price breakdown for the box on the selected tab and writes the resulting prices back
   ''' onto its items. Rows are produced only when _ShowPrices is set. Every later step depends on
   ''' at least one row, so with prices hidden nothing is changed.
   ''' </summary>
   Private Sub btnDummyCalculateBox_Click(sender As Object, e As EventArgs) Handles btnDummyCalculateBox.Click

      If tcControlBoxes.SelectedTabPage Is Nothing Then Exit Sub

      'Temp control row list, clear after each calculate and test box content
      Dim _rowList As New List(Of _CalculationRow)

      'Get Assembly item
      Dim _assemblingPrices = _BindingData.
         ELNOLORAdditionalPrices.
         Where(Function(i As ELNOLORServicePrice) i.Type = "Assembling")

      ' Both price sets are deferred LINQ queries over ELNOLORAdditionalPrices, so every Count and
      ' Where below evaluates them again.
      Dim _specialControlBoxPrices = _BindingData.
         ELNOLORAdditionalPrices.
         Where(Function(i As ELNOLORServicePrice) i.Type = "SpecialControlBox")


      _rowList.Clear()
      Dim _dSpecialControlBoxPrice As Double = 0, _dAssemblingPrice As Double = 0, dSpecialControlBoxBoxContent As Double = 0

      If _ShowPrices Then

         ' Each item's price is looked up by ServiceName equal to its trimmed order code.
         ' FirstOrDefault gives 0 when no entry matches. Item types not named in the Select Case
         ' add no row and no amount.
         For Each _scbi In CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem))

            ' Resetting per item stops the previous item's price from carrying over when no price
            ' list applies.
            _dSpecialControlBoxPrice = 0


            Select Case _scbi.ItemType

               Case SpecialControlBoxItem.eItemType.specialcontrolbox

                  If _specialControlBoxPrices.Count <> 0 Then
                     ' Box items count toward the box content total and every other type toward
                     ' assembling. An order code without a matching ServiceName is priced
                     ' at 0.
                     _dSpecialControlBoxPrice = _specialControlBoxPrices.Where(Function(c) c.ServiceName = _scbi.OrderCode.ToString.Trim).Select(Function(c) c.ServicePrice).FirstOrDefault
                  End If

                  ' Only specialcontrolbox items add to the box content total. Every other listed
                  ' type adds to the assembling total below.
                  dSpecialControlBoxBoxContent += _scbi.Quantity * _dSpecialControlBoxPrice

                  _rowList.Add(New _CalculationRow With {
                        .Item = _scbi.OrderCode.ToString.Trim,
                        .ItemQuantity = _scbi.Quantity,
                        .Price = _dSpecialControlBoxPrice
                   })

               Case SpecialControlBoxItem.eItemType.sgcontroller, SpecialControlBoxItem.eItemType.dbcontroller

                  If _assemblingPrices.Count <> 0 Then
                     _dSpecialControlBoxPrice = _assemblingPrices.Where(Function(c) c.ServiceName = _scbi.OrderCode.ToString.Trim).Select(Function(c) c.ServicePrice).FirstOrDefault
                  End If

                  _dAssemblingPrice += _scbi.Quantity * _dSpecialControlBoxPrice

                  _rowList.Add(New _CalculationRow With {
                        .Item = _scbi.OrderCode.ToString.Trim,
                        .ItemQuantity = _scbi.Quantity,
                        .Price = _dSpecialControlBoxPrice
                   })

               Case SpecialControlBoxItem.eItemType.relay

                  If _assemblingPrices.Count <> 0 Then
                     _dSpecialControlBoxPrice = _assemblingPrices.Where(Function(c) c.ServiceName = _scbi.OrderCode.ToString.Trim).Select(Function(c) c.ServicePrice).FirstOrDefault
                  End If

                  _dAssemblingPrice += _scbi.Quantity * _dSpecialControlBoxPrice

                  _rowList.Add(New _CalculationRow With {
                        .Item = _scbi.OrderCode.ToString.Trim,
                        .ItemQuantity = _scbi.Quantity,
                        .Price = _dSpecialControlBoxPrice
                   })

               Case SpecialControlBoxItem.eItemType.repeater

                  If _assemblingPrices.Count <> 0 Then
                     _dSpecialControlBoxPrice = _assemblingPrices.Where(Function(c) c.ServiceName = _scbi.OrderCode.ToString.Trim).Select(Function(c) c.ServicePrice).FirstOrDefault
                  End If

                  _dAssemblingPrice += _scbi.Quantity * _dSpecialControlBoxPrice

                  _rowList.Add(New _CalculationRow With {
                        .Item = _scbi.OrderCode.ToString.Trim,
                        .ItemQuantity = _scbi.Quantity,
                        .Price = _dSpecialControlBoxPrice
                   })

               Case SpecialControlBoxItem.eItemType.display

                  If _assemblingPrices.Count <> 0 Then
                     _dSpecialControlBoxPrice = _assemblingPrices.Where(Function(c) c.ServiceName = _scbi.OrderCode.ToString.Trim).Select(Function(c) c.ServicePrice).FirstOrDefault
                  End If

                  _dAssemblingPrice += _scbi.Quantity * _dSpecialControlBoxPrice

                  _rowList.Add(New _CalculationRow With {
                        .Item = _scbi.OrderCode.ToString.Trim,
                        .ItemQuantity = _scbi.Quantity,
                        .Price = _dSpecialControlBoxPrice
                   })

               Case SpecialControlBoxItem.eItemType.switch


                  If _assemblingPrices.Count <> 0 Then
                     _dSpecialControlBoxPrice = _assemblingPrices.Where(Function(c) c.ServiceName = _scbi.OrderCode.ToString.Trim).Select(Function(c) c.ServicePrice).FirstOrDefault
                  End If

                  _dAssemblingPrice += _scbi.Quantity * _dSpecialControlBoxPrice

                  _rowList.Add(New _CalculationRow With {
                        .Item = _scbi.OrderCode.ToString.Trim,
                        .ItemQuantity = _scbi.Quantity,
                        .Price = _dSpecialControlBoxPrice
                   })

            End Select

         Next

         'Add new item for each switch
         If _assemblingPrices.Where(Function(i As ELNOLORServicePrice) i.ServiceName = "EthernetSwitch-5p").Count > 0 AndAlso _BindingData.SelectedCrossLinkItem.CrossLink = CrossLinking.ControllerAssemblyForTCP Then
            ' First finds an entry here because the Count check just before it found at least one.
            _dSpecialControlBoxPrice = _assemblingPrices.Where(Function(i As ELNOLORServicePrice) i.ServiceName = "EthernetSwitch-5p").First.ServicePrice
            _dAssemblingPrice += 1 * _dSpecialControlBoxPrice
            ' The switch is added once per calculation with quantity 1, and only for the TCP cross
            ' link, regardless of the items in the box.
            _rowList.Add(New _CalculationRow With {.Item = "EthernetSwitch-5p", .ItemQuantity = 1, .Price = _dSpecialControlBoxPrice})
         End If


      End If

      If _rowList.Count <> 0 Then

         'Including "SpecialControlBox", rounded up to the next multiple of 5
         Dim iVKU As Integer = CInt(_dAssemblingPrice + dSpecialControlBoxBoxContent)
         ' Example: assembling 97.40 plus box content 25.00 gives 122.40, CInt gives 122, and 122
         ' + 5 - 2 = 125. An exact multiple such as 120 gives 120 + 5 - 0 = 125. CInt rounds
         ' halves to even, so 122.5 becomes 122.
         Dim _iNewGS = iVKU + 5 - (iVKU Mod 5)


         _rowList.Add(New _CalculationRow With {
                     .Item = "Total for Assembling",
                     .ItemQuantity = 1,
                     .Price = _dAssemblingPrice
                     })

         _rowList.Add(New _CalculationRow With {
                  .Item = "Total for SpecialControlBox",
                  .ItemQuantity = 1,
                  .Price = dSpecialControlBoxBoxContent
                  })

         _rowList.Add(New _CalculationRow With {
                  .Item = "Total EK",
                  .ItemQuantity = 1,
                  .Price = _dAssemblingPrice + dSpecialControlBoxBoxContent
                  })


         ' The selling total is twice the rounded figure; in the example above, 125 becomes 250.
         _rowList.Add(New _CalculationRow With {
                      .Item = "Total VK ",
                      .ItemQuantity = 1,
                      .Price = _iNewGS * 2
                                      })

         ' Write-back: box items receive the selling total. Other items receive the
         ' ProductPriceDictionary price for their trimmed order code, and keep their current price
         ' when the dictionary is missing or has no such key.
         For Each _scbi In CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem))

            Select Case _scbi.ItemType
               Case SpecialControlBoxItem.eItemType.specialcontrolbox
                  _scbi.Price = _iNewGS * 2
               Case Else
                  If _BindingData.ProductPriceDictionary IsNot Nothing AndAlso _BindingData.ProductPriceDictionary.ContainsKey(_scbi.OrderCode.ToString.Trim) Then
                     _scbi.Price = _BindingData.ProductPriceDictionary(_scbi.OrderCode.ToString.Trim)
                  End If
            End Select

         Next

         ' Refreshes the grid so the prices just written onto the items are shown.
         _exdg.RefreshDataSource()

         ' Only a real button click passes a non-Nothing EventArgs. Internal callers pass Nothing
         ' to recalculate and write prices without opening the dialog.
         If e IsNot Nothing Then

            'Display content of controlbox
            Dim _cbTestForm As New Form With {
               .Text = "special controlbox calculation",
               .StartPosition = FormStartPosition.CenterScreen,
               .Padding = New Padding(16),
               .Size = New Size(600, 400)
            }

            ' The DataGridView builds its columns from the _CalculationRow properties. The modal
            ' form shows the item rows followed by the four total rows.
            Dim _dtgFooBar As New DataGridView

            With _dtgFooBar
               .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
               .ReadOnly = True
               .AllowUserToAddRows = False
               .DataSource = _rowList
               .Dock = DockStyle.Fill
            End With

            _cbTestForm.Controls.Add(_dtgFooBar)
            _cbTestForm.ShowDialog()
         End If

      End If


   End Sub

   ''' <summary>
   ''' Same as the LostFocus handler, but triggered by pressing Enter in the field. It stops on any
   ''' other key, when there are no tabs, or when the text is not an integer.
   ''' </summary>
   Private Sub txeReserveModulesSpace_KeyDown(sender As Object, e As KeyEventArgs) Handles txeReserveModulesSpace.KeyDown

      Dim _iReserveModulesSpace As Integer
      If Not e.KeyCode = Keys.Enter OrElse tcControlBoxes.TabPages.Count = 0 OrElse (Not Integer.TryParse(txeReserveModulesSpace.Text, _iReserveModulesSpace) Or txeReserveModulesSpace.Text = "") Then Exit Sub

      CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).ReserveModulesSpace = Integer.Parse(txeReserveModulesSpace.Text)
      btnDummyCalculateBox_Click(btnDummyCalculateBox, Nothing)
      GetSpecialControlBoxSize()

   End Sub

   ''' <summary>
   ''' Runs after the controller selection changes. GetSelectedDataRow returns the data-source
   ''' object behind the new value, which is cast to ELNOLOR_AccessoriesLegacy.
   ''' </summary>
   Private Sub lueController_EditValueChanged(sender As Object, e As EventArgs) Handles lueController.EditValueChanged

      Dim accESS As ELNOLOR_AccessoriesLegacy = DirectCast(CType(sender, LookUpEdit).GetSelectedDataRow, ELNOLOR_AccessoriesLegacy)

   End Sub

   ''' <summary>
   ''' Runs before the controller selection changes, so GetSelectedDataRow still returns the row for
   ''' the old value.
   ''' </summary>
   Private Sub lueController_EditValueChanging(sender As Object, e As EventArgs) Handles lueController.EditValueChanging

      Dim accESS As ELNOLOR_AccessoriesLegacy = DirectCast(CType(sender, LookUpEdit).GetSelectedDataRow, ELNOLOR_AccessoriesLegacy)

   End Sub

#End Region

End Class
