' Wires the special control-box panel's editors to _BindingData and builds the grid and tab pages
' that list each control box's items. AddDataBindings binds three count text boxes, sets up seven
' lookup editors from catalogue data sources, and cross-links each editor with its buttons, label
' and count box through Tag. It then finds the sibling results panel, hides the cable controls,
' disables the power-supply controls and hands over to Init. Init rebuilds the grid view and one
' tab page per control box, with EditValueChanged handlers detached during the rebuild and
' reattached on both exit paths. InitializePriceSettings reads the price flags from the settings
' service and then recalculates the tab-page data.
Option Explicit On
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Filtering
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout.Customization
Imports CYSADEX.Core.Services.UI.Formulas
Imports CYSADEX.Core.Settings.UserFilesAndDirectories
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Productgroup.JalleDor.Wizards.Data.Common
Imports CYSADEX.Productgroup.JalleDor.Wizards.Data.Base
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Utilities


Partial Public Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

#Region "Private Attributes"


#End Region

#Region "Constructor"


#End Region

#Region "Properties"


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Must run only once the panel sits inside a page of an XtraTabControl, because the
    ''' results-panel search casts Parent.Parent. Every lookup editor gets the same pattern. Its add
    ''' and delete buttons carry the editor in Tag, and the editor's Tag carries a list of buttons,
    ''' label and count box, so shared handlers can reach related controls from the sender alone.
    ''' The method can be called again, because bindings are cleared and handlers removed before
    ''' being added.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()
        'Hide DummyCalculateBox
        lciDummyCalculateBox.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never


        'Controlbox Text boxes

        txeSpecialControllerMinCount.DataBindings.Clear()
        ' Clearing first matters because Windows Forms throws when the same property is bound
        ' twice, which would happen on a second call.
        txeSpecialControllerMinCount.DataBindings.Add("EditValue", _BindingData, "MinimumCountMasterController")

        txeSpecialControllerCount.DataBindings.Clear()
        txeSpecialControllerCount.DataBindings.Add("EditValue", _BindingData, "CountSelectedController")

        txeSlavesCount.DataBindings.Clear()
        txeSlavesCount.DataBindings.Add("EditValue", _BindingData, "TotalModuleCount")

        'LookupEdit
        lueDisplays.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorDPDisplays
        ' Display and value member are both "identifier", so EditValue holds the same identifier
        ' string the user sees. The space_consuming_in_controlbox column is added but hidden, so
        ' the drop-down only lists identifiers.
        lueDisplays.Properties.DisplayMember = "identifier"
        lueDisplays.Properties.ValueMember = "identifier"
        ' Displays, controller and relay show _sNullText when nothing is selected, while repeater,
        ' power supplies and cable show an empty string.
        lueDisplays.Properties.NullText = _sNullText
        lueDisplays.Properties.Columns.Clear()
        lueDisplays.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueDisplays.Properties.Columns.Add(New LookUpColumnInfo("space_consuming_in_controlbox"))
        lueDisplays.Properties.Columns("space_consuming_in_controlbox").Visible = False
        ' The list opens only on double-click, not on a single click in the editor.
        lueDisplays.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        ' Removing before adding leaves exactly one subscription per event even if this method
        ' runs repeatedly. RemoveHandler on a delegate that is not attached does nothing.
        RemoveHandler lueDisplays.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueDisplays.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueDisplays.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueDisplays.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        ' Both buttons point back to the editor they act on, and the editor's Tag below lists the
        ' companion controls in a fixed order: add, delete, label, count box.
        btnAddDisplays.Tag = lueDisplays
        btnDeleteDisplays.Tag = lueDisplays
        Dim lc As New List(Of Object)()
        lc.Clear()
        lc.AddRange({btnAddDisplays, btnDeleteDisplays, lblDisplays, txeDisplaysCount})
        lueDisplays.Tag = lc

        ' Unlike the other editors, the controller list also shows a display_name column next to
        ' the identifier.
        lueController.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorDPController
        lueController.Properties.DisplayMember = "identifier"
        lueController.Properties.ValueMember = "identifier"
        lueController.Properties.NullText = _sNullText
        lueController.Properties.Columns.Clear()
        lueController.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueController.Properties.Columns.Add(New LookUpColumnInfo("display_name"))
        lueController.Properties.Columns.Add(New LookUpColumnInfo("space_consuming_in_controlbox"))
        lueController.Properties.Columns("space_consuming_in_controlbox").Visible = False
        lueController.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        RemoveHandler lueController.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueController.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueController.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueController.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        btnAddController.Tag = lueController
        btnDeleteController.Tag = lueController
        Dim lc1 As New List(Of Object)()
        lc1.Clear()
        lc1.AddRange({btnAddController, btnDeleteController, lblController, txeControllerCount})
        lueController.Tag = lc1

        lueRepeater.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorRepeater
        lueRepeater.Properties.DisplayMember = "identifier"
        lueRepeater.Properties.ValueMember = "identifier"
        lueRepeater.Properties.NullText = ""
        lueRepeater.Properties.Columns.Clear()
        lueRepeater.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueRepeater.Properties.Columns.Add(New LookUpColumnInfo("space_consuming_in_controlbox"))
        lueRepeater.Properties.Columns("space_consuming_in_controlbox").Visible = False
        lueRepeater.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        RemoveHandler lueRepeater.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueRepeater.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueRepeater.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueRepeater.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        btnAddRepeater.Tag = lueRepeater
        btnDeleteRepeater.Tag = lueRepeater
        Dim lc2 As New List(Of Object)()
        lc2.Clear()
        lc2.AddRange({btnAddRepeater, btnDeleteRepeater, lblRepeater, txeRepeaterCount})
        lueRepeater.Tag = lc2

        lueRelay.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorRelais
        lueRelay.Properties.DisplayMember = "identifier"
        lueRelay.Properties.ValueMember = "identifier"
        lueRelay.Properties.NullText = _sNullText
        lueRelay.Properties.Columns.Clear()
        lueRelay.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueRelay.Properties.Columns.Add(New LookUpColumnInfo("space_consuming_in_controlbox"))
        lueRelay.Properties.Columns("space_consuming_in_controlbox").Visible = False
        lueRelay.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        RemoveHandler lueRelay.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueRelay.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueRelay.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueRelay.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        btnAddRelay.Tag = lueRelay
        btnDeleteRelay.Tag = lueRelay
        Dim lc3 As New List(Of Object)()
        lc3.Clear()
        lc3.AddRange({btnAddRelay, btnDeleteRelay, lblRelay, txeRelayCount})
        lueRelay.Tag = lc3

        lueSwitchingPowerSupply.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorSwitch
        lueSwitchingPowerSupply.Properties.DisplayMember = "identifier"
        lueSwitchingPowerSupply.Properties.ValueMember = "identifier"
        lueSwitchingPowerSupply.Properties.NullText = ""
        lueSwitchingPowerSupply.Properties.Columns.Clear()
        lueSwitchingPowerSupply.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueSwitchingPowerSupply.Properties.Columns.Add(New LookUpColumnInfo("space_consuming_in_controlbox"))
        lueSwitchingPowerSupply.Properties.Columns("space_consuming_in_controlbox").Visible = False
        lueSwitchingPowerSupply.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        ' ReadOnly combined with AllowDropDownWhenReadOnly False stops the user from changing the
        ' selection even through the drop-down, so the value can only come from code.
        lueSwitchingPowerSupply.Properties.AllowDropDownWhenReadOnly = DefaultBoolean.False
        lueSwitchingPowerSupply.Properties.ReadOnly = True
        RemoveHandler lueSwitchingPowerSupply.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueSwitchingPowerSupply.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueSwitchingPowerSupply.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueSwitchingPowerSupply.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        btnAddSwitchingPowerSupply.Tag = lueSwitchingPowerSupply
        btnDeleteSwitchingPowerSupply.Tag = lueSwitchingPowerSupply
        Dim lc4 As New List(Of Object)()
        lc4.Clear()
        lc4.AddRange({btnAddSwitchingPowerSupply, btnDeleteSwitchingPowerSupply, lblSwitchingPowerSupply, txeSwitchingPowerSupplyCount})
        lueSwitchingPowerSupply.Tag = lc4

        ' The AS-i power supply list has only the identifier column, with no hidden space column.
        lueASiPowerSupply.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorPowerSupply
        lueASiPowerSupply.Properties.DisplayMember = "identifier"
        lueASiPowerSupply.Properties.ValueMember = "identifier"
        lueASiPowerSupply.Properties.NullText = ""
        lueASiPowerSupply.Properties.Columns.Clear()
        lueASiPowerSupply.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueASiPowerSupply.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        lueASiPowerSupply.Properties.AllowDropDownWhenReadOnly = DefaultBoolean.False
        lueASiPowerSupply.Properties.ReadOnly = True
        RemoveHandler lueASiPowerSupply.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueASiPowerSupply.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueASiPowerSupply.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueASiPowerSupply.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        btnAddASIPowerSupply.Tag = lueASiPowerSupply
        btnDeleteASIPowerSupply.Tag = lueASiPowerSupply
        Dim lc5 As New List(Of Object)()
        lc5.Clear()
        lc5.AddRange({btnAddASIPowerSupply, btnDeleteASIPowerSupply, lblASIPowerSupply, txeASIPowerSupplyCount})
        lueASiPowerSupply.Tag = lc5

        lueCable.Properties.DataSource = SpecialContolBoxStuff.GetJalleDorCable
        lueCable.Properties.DisplayMember = "identifier"
        lueCable.Properties.ValueMember = "identifier"
        lueCable.Properties.NullText = ""
        lueCable.Properties.Columns.Clear()
        lueCable.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueCable.Properties.Columns.Add(New LookUpColumnInfo("space_consuming_in_controlbox"))
        lueCable.Properties.Columns("space_consuming_in_controlbox").Visible = False
        lueCable.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.DoubleClick
        RemoveHandler lueCable.KeyDown, AddressOf LookUpEdit_KeyDown
        RemoveHandler lueCable.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor
        AddHandler lueCable.KeyDown, AddressOf LookUpEdit_KeyDown
        AddHandler lueCable.MouseMove, AddressOf LookUpEdit_MouseMove_And_Change_Cursor

        btnAddCable.Tag = lueCable
        btnDeleteCable.Tag = lueCable
        Dim lc6 As New List(Of Object)()
        lc6.Clear()
        lc6.AddRange({btnAddCable, btnDeleteCable, lblCable, txeCableCount})
        lueCable.Tag = lc6

        ' The cast throws if Parent.Parent is not an XtraTabControl. Controls.Item(0) throws on a
        ' page without controls. The first page whose first child is a ResultsPanel is kept with
        ' its page. If none matches, both fields keep their earlier values.
        For Each cp As DevExpress.XtraTab.XtraTabPage In CType(Parent.Parent, DevExpress.XtraTab.XtraTabControl).TabPages
            If TypeOf cp.Controls.Item(0) Is ResultsPanel Then
                _tpResultPanel = CType(cp.Controls.Item(0), ResultsPanel)
                _tpResultPanelTabPage = cp
                Exit For
            End If
        Next
        ' The cable editor is still fully configured above, but all of its layout items are
        ' hidden, so the user never sees it.
        lciCable.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lciCableCount.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lciaddCable.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lciDeleteCable.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lciCableLabel.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' Disables AS-i Power Supply
        txeASIPowerSupplyCount.Enabled = False
        ' Together with the read-only lookups above, disabling these controls means neither power
        ' supply can be added, removed or counted by hand from this panel.
        btnAddASIPowerSupply.Enabled = False
        btnDeleteASIPowerSupply.Enabled = False
        lblASIPowerSupply.Enabled = False
        txeSwitchingPowerSupplyCount.Enabled = False
        btnAddSwitchingPowerSupply.Enabled = False
        btnDeleteSwitchingPowerSupply.Enabled = False
        lblSwitchingPowerSupply.Enabled = False

        ' Only the four user-editable lookups are passed. The same call is repeated in Init once a
        ' control box page is selected.
        ControlsToCheckCountOfItems({lueDisplays, lueController, lueRepeater, lueRelay})

        Init()

    End Sub


    ''' <summary>
    ''' Any previous grid control is disposed before replacement, so only one exists at a time. It
    ''' takes _gv as its main view, so _gv must already be built, as Init ensures. The fixed size
    ''' only matters until the control is docked into a tab page.
    ''' </summary>
    Private Sub Create_GridControl()
        If _exdg IsNot Nothing Then _exdg.Dispose()
        _exdg = New GridControl()
        _exdg.MainView = _gv
        _exdg.Dock = DockStyle.Fill
        _exdg.Size = New Size(500, 500)
        _exdg.Visible = True
    End Sub

    ''' <summary>
    ''' Handlers are detached first so that the programmatic changes made during the rebuild, such
    ''' as selecting a tab and SetValues, do not fire EditValueChanged logic. The delete button and
    ''' reserve-space box start disabled and are enabled only if at least one control box exists.
    ''' </summary>
    Private Sub Init()

        RemoveHandler_EditValueChanged()
        txeReserveModulesSpace.Enabled = False
        btnDeleteControlBox.Enabled = False

        ' A fresh GridView is created on every call. Each column's FieldName must name a property
        ' of the items in the bound control box, or that column stays empty.
        _gv = New DevExpress.XtraGrid.Views.Grid.GridView
        Dim gcQuantity As New DevExpress.XtraGrid.Columns.GridColumn
        With gcQuantity
            .Caption = "Quantity"
            .FieldName = "Quantity"
            .Name = "colQuantity"
            .Visible = True
            .VisibleIndex = 0
        End With
        Dim gcArticleNumber As New DevExpress.XtraGrid.Columns.GridColumn
        With gcArticleNumber
            .Caption = "Order Code"
            .FieldName = "OrderCode"
            .Name = "colOrderCode"
            .Visible = True
            .VisibleIndex = 1
        End With
        Dim gcdescription As New DevExpress.XtraGrid.Columns.GridColumn
        With gcdescription
            .Caption = "Description"
            .FieldName = "Description"
            .Name = "colDescription"
            .Visible = True
            .VisibleIndex = 2
        End With
        Dim gcRequiredSpace As New DevExpress.XtraGrid.Columns.GridColumn
        With gcRequiredSpace
            .Caption = "Space"
            .FieldName = "Space"
            .Name = "colSpace"
            .Visible = True
            .VisibleIndex = 3
        End With
        Dim gcPrice As New DevExpress.XtraGrid.Columns.GridColumn
        With gcPrice
            .Caption = "Price"
            .FieldName = "Price"
            .Name = "colPrice"
            .Visible = True
            .VisibleIndex = 4
        End With
        Dim gcLineAmount As New DevExpress.XtraGrid.Columns.GridColumn
        With gcLineAmount
            .Caption = "Line Amount"
            .FieldName = "LineAmount"
            .Name = "colLineAmount"
            .Visible = True
            .VisibleIndex = 5
        End With

        _gv.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {gcQuantity, gcArticleNumber, gcdescription, gcRequiredSpace, gcPrice, gcLineAmount})
        _gv.OptionsView.ShowGroupPanel = False

        ' The grid is display-only: no filtering, sorting or editing, and a single full row is
        ' highlighted as the focus.
        _gv.OptionsCustomization.AllowFilter = False
        _gv.OptionsCustomization.AllowSort = False
        _gv.OptionsBehavior.Editable = False
        _gv.OptionsBehavior.EditingMode = GridEditingMode.EditFormInplace
        _gv.OptionsSelection.MultiSelect = False
        _gv.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
        _gv.OptionsSelection.EnableAppearanceFocusedCell = False
        _gv.FocusRectStyle = DrawFocusRectStyle.RowFullFocus

        AddHandler _gv.MouseMove, AddressOf GridView_MouseMove_And_UpdateMadia
        AddHandler _gv.FocusedRowChanged, AddressOf GridView_FocusedRowChanged
        AddHandler _gv.ShowingEditor, AddressOf GridView_ShowingEditor
        AddHandler _gv.ShowingPopupEditForm, AddressOf GridView_ShowingPopupEditForm
        AddHandler _gv.CustomColumnDisplayText, AddressOf GridView_CustomColumnDisplayText
        ' Translation runs after the columns are added so that it sees all six of them.
        CYSADEX.Productgroup.JalleDor.Common.Translate.TranslateGridViewColumns(_gv, _sPrefixForTranslation)
        Create_GridControl()

        ' The pages are copied to a list first because the collection is emptied before each old
        ' page is disposed.
        Dim oldPages As List(Of DevExpress.XtraTab.XtraTabPage) = tcControlBoxes.TabPages.Cast(Of DevExpress.XtraTab.XtraTabPage)().ToList()
        tcControlBoxes.TabPages.Clear()
        For Each oldPage As DevExpress.XtraTab.XtraTabPage In oldPages
            oldPage.Dispose()
        Next
        lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ' Each control box gets its own page with the box stored in Tag, which later casts to
        ' SpecialControlBox rely on. The layout item stays hidden unless at least one page is
        ' created.
        For Each controlbox As SpecialControlBox(Of SpecialControlBoxItem) In _BindingData.SpecialControlBoxes
            Dim xtcp As New DevExpress.XtraTab.XtraTabPage()
            xtcp.BackColor = tcControlBoxes.BackColor
            xtcp.Padding = New Padding(16)
            ' The tab name and the default caption both use the page's position, counted from 1.
            xtcp.Name = String.Format("tcp{0}", tcControlBoxes.TabPages.Count + 1)
            tcControlBoxes.TabPages.Add(xtcp)
            If controlbox.SpecialControlBoxName = "" Then
                ' Count, read just after the Add, is the new page's 1-based position. For example,
                ' the third unnamed box gets a caption formatted with 3. The caption is written
                ' back into SpecialControlBoxName, so the default name stays fixed on later
                ' rebuilds even if pages move.
                xtcp.Text = String.Format(Translate("TNCtpTabPageCaption"), tcControlBoxes.TabPages.Count)
                controlbox.SpecialControlBoxName = String.Format(Translate("TNCtpTabPageCaption"), tcControlBoxes.TabPages.Count) ' Fill value into data
            Else
                xtcp.Text = controlbox.SpecialControlBoxName
            End If
            xtcp.Tag = controlbox
        Next

        ' Warnings are set even when no control box exists.
        Set_Tabpage_Warnings()

        'REM: If no Control Boxes added we must exit sub
        If tcControlBoxes.TabPages.Count = 0 Then
            ' On this early exit the grid control is never placed on a page, and the delete button
            ' and reserve-space box stay disabled, but handlers must still be reattached.
            AddHandler_EditValueChanged()
            Exit Sub
        End If

        lciControlBoxes.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        ' The single grid control is moved onto the first page. It shows that box's items sorted
        ' by ItemType; OrderBy returns a sorted sequence, so the box itself is not reordered.
        tcControlBoxes.SelectedTabPage = tcControlBoxes.TabPages(0)
        tcControlBoxes.SelectedTabPage.Controls.Add(_exdg)
        _exdg.DataSource = CType(tcControlBoxes.SelectedTabPage.Tag, SpecialControlBox(Of SpecialControlBoxItem)).OrderBy(Function(i) i.ItemType)
        _exdg.RefreshDataSource()

        ControlsToCheckCountOfItems({lueDisplays, lueController, lueRepeater, lueRelay})
        SetValues(tcControlBoxes.SelectedTabPage)

        ' The delete button caption names the first page, which is the one just selected.
        btnDeleteControlBox.Text = String.Format(Translate(_sPrefixForTranslation + btnDeleteControlBox.Name.ToString), CStr(tcControlBoxes.TabPages(0).Text.ToString))
        btnDeleteControlBox.Enabled = True
        txeReserveModulesSpace.Enabled = True

        ' The selection label repeats the selected page's caption, and the product image is
        ' cleared until a grid row supplies one.
        lblSelectedControlBox.Text = String.Format(Translate("TNClblSelectedControlBox"), tcControlBoxes.SelectedTabPage.Text.ToString)
        pbxProductImage.Image = My.Resources.empty

        AddHandler_EditValueChanged()

    End Sub

    ''' <summary>
    ''' If the service comes back as Nothing, the three price flags keep their previous values and
    ''' Set_Tabpage_Data is not called. The same settings object is requested once per flag.
    ''' </summary>
    Sub InitializePriceSettings()
        Dim settingsService As CYSADEX.Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
        If settingsService IsNot Nothing Then
            _ShowPrices = settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsPricesData)(Nothing).ShowPrices
            _ApplyRebate = settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsPricesData)(Nothing).ApplyRebate
            _ApplySurcharge = settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsPricesData)(Nothing).ApplySurcharge
            'Price Calculation
            Set_Tabpage_Data()
        End If
    End Sub
#End Region

End Class
