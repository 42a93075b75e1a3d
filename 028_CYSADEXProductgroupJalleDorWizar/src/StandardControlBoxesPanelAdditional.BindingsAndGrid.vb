' Binds a panel of three tab pages (standard control boxes, loose components, displays and
' controllers) and one shared grid to the binding data's list of ELNOLOREasyControlBox items.
' AddDataBindings wires the lookups, counters and button states. Each tab's Add button builds an
' item from that tab's inputs and inserts it at the focused position. Apply asks for confirmation
' and then overwrites the focused item. Focusing a row runs SetFentarioNetData, which uses InitTab
' to load the item back into the tab for its type and to refresh its product picture. The focused
' data-source index from GetRowIndex is the shared anchor for inserting, overwriting, default
' naming and deleting.
Imports System.Linq
Imports CYSADEX.Productgroup.XAirControl.Common
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CommonServiceLocator
Imports CYSADEX.Core.Services.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraTab
Imports System.Data
Imports CYSADEX.Core.Services
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms

Partial Friend Class StandardControlBoxesPanelAdditional
    Inherits AbstractSubPanel

#Region "Methods"

    ''' <summary>
    ''' Works on a ToList snapshot, so removals made by DeleteELNOLOREasyControlBoxData during the
    ''' loop cannot disturb the iteration. Every item in the snapshot is passed in, whatever its
    ''' InsertedManually flag.
    ''' </summary>
    Private Sub DeleteAllInsertedRows()
        Dim lists = _BindingData.ELNOLOREasyControlBoxes.ToList
        For i As Integer = 0 To lists.Count - 1
            _BindingData.DeleteELNOLOREasyControlBoxData(CType(lists(i), ELNOLOREasyControlBox))
        Next

        ' HasChanges is forced only when the list ends up empty; otherwise the flag stays as the
        ' delete calls left it.
        If _BindingData.ELNOLOREasyControlBoxes.Count = 0 Then
            _BindingData.HasChanges = True
        End If
        ' The grid shows the list object directly, so it has to be told to re-read it after the
        ' removals.
        gridBoxesAndComponents.RefreshDataSource()
    End Sub

    ''' <inheritdoc />
    Protected Overrides Sub AddDataBindings()
        ' Both count editors get this display formatter; their values start at 1 below and are
        ' kept at 1 or more by ParseNumericEditValue.
        txeSCBCount.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter()
        txeLooseComponentCount.Properties.DisplayFormat.Format = New ZeroToEmptyStringFormatter()

        ' Reopens the tab stored in the binding data; tcProductTypes_SelectedPageChanged writes
        ' the index back whenever the page changes.
        tcProductTypes.SelectedTabPageIndex = _BindingData.SelectedELNOLORControlBoxessTabPageIndex

        ' disable some properties of the grid view
        gridViewBoxesAndComponents.OptionsView.ShowGroupPanel = False
        ' Sorting and filtering are off so that visible row handles match data-source positions.
        ' AddToGrid and btnDelete_Click rely on this when they set FocusedRowHandle from a
        ' data-source index, such as index + 1 or RowCount - 1.
        gridViewBoxesAndComponents.OptionsCustomization.AllowFilter = False
        gridViewBoxesAndComponents.OptionsCustomization.AllowSort = False
        gridViewBoxesAndComponents.OptionsSelection.MultiSelect = False
        gridViewBoxesAndComponents.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
        gridViewBoxesAndComponents.OptionsSelection.EnableAppearanceFocusedCell = False
        gridViewBoxesAndComponents.FocusRectStyle = DrawFocusRectStyle.RowFullFocus
        gridViewBoxesAndComponents.OptionsBehavior.Editable = False

        'bind lue in Standard Control box tab to all standard Control Boxes
        lueSCBController.Properties.DataSource = ELNOLOREasyControl.GetJalleDorTNCECController
        lueSCBController.Properties.DisplayMember = "identifier"
        lueSCBController.Properties.ValueMember = "identifier"
        lueSCBController.Properties.Columns.Clear()
        lueSCBController.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueSCBController.Properties.Columns.Add(New LookUpColumnInfo("display_name"))
        ' Cleared so that no controller is preselected when the panel is bound.
        lueSCBController.EditValue = Nothing

        ' Removing before adding keeps a single subscription when AddDataBindings runs more than
        ' once; each lookup below repeats this pattern.
        RemoveHandler lueSCBController.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged
        AddHandler lueSCBController.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged

        'bind lue in Standard Control Boxes and relay module-tab to all standard Control Boxes
        lueSCBRelayModule.Properties.DataSource = ELNOLOREasyControl.GetJalleDorTNCEC
        lueSCBRelayModule.Properties.DisplayMember = "identifier"
        lueSCBRelayModule.Properties.ValueMember = "identifier"
        lueSCBRelayModule.Properties.Columns.Clear()
        lueSCBRelayModule.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueSCBRelayModule.Properties.Columns.Add(New LookUpColumnInfo("display_name"))
        ' DropDownRows equals the number of items, so the whole list shows without scrolling.
        lueSCBRelayModule.Properties.DropDownRows = ELNOLOREasyControl.GetJalleDorTNCEC.Count
        RemoveHandler lueSCBRelayModule.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged
        AddHandler lueSCBRelayModule.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged

        'bind "Loose Components"-lue
        lueLooseComponentsDP.Properties.DataSource = ELNOLOREasyControl.GetJalleDorELNOLOREasyControlLooseComponents
        lueLooseComponentsDP.Properties.DisplayMember = "identifier"
        lueLooseComponentsDP.Properties.ValueMember = "identifier"
        lueLooseComponentsDP.Properties.Columns.Clear()
        lueLooseComponentsDP.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueLooseComponentsDP.Properties.Columns.Add(New LookUpColumnInfo("display_name"))
        lueLooseComponentsDP.Properties.DropDownRows = ELNOLOREasyControl.GetJalleDorELNOLOREasyControlLooseComponents.Count

        RemoveHandler lueLooseComponentsDP.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged
        AddHandler lueLooseComponentsDP.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged

        'bind lue in Displays & Controls -tab
        lueDACControllerDP.Properties.DataSource = ELNOLOREasyControl.GetJalleDorELNOLOREasyControlLooseDisplay
        lueDACControllerDP.Properties.DisplayMember = "identifier"
        lueDACControllerDP.Properties.ValueMember = "identifier"
        lueDACControllerDP.Properties.Columns.Clear()
        lueDACControllerDP.Properties.Columns.Add(New LookUpColumnInfo("identifier"))
        lueDACControllerDP.Properties.Columns.Add(New LookUpColumnInfo("display_name"))
        lueDACControllerDP.Properties.DropDownRows = ELNOLOREasyControl.GetJalleDorELNOLOREasyControlLooseDisplay.Count

        RemoveHandler lueDACControllerDP.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged
        AddHandler lueDACControllerDP.EditValueChanged, AddressOf UpdateMedia_LueEditValueChanged

        ' Hides the controller network group and both Ethernet layout items.
        lgControllerNet.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lciDACControllerEthernet.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        lciLooseComponentsEthernet.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ' A new entry starts with a quantity of 1.
        txeSCBCount.EditValue = 1
        txeLooseComponentCount.EditValue = 1

        ' The four-column table is created only when the binding data has none, so an existing
        ' table and its rows survive a rebind.
        If _BindingData.ELNOLORControls Is Nothing Then
            _ELNOLORControls = New DataTable
            _ELNOLORControls.TableName = "ELNOLORControls"
            _ELNOLORControls.Columns.Add("Object")
            _ELNOLORControls.Columns.Add("Type")
            _ELNOLORControls.Columns.Add("Name")
            _ELNOLORControls.Columns.Add("Quantity")
            _BindingData.ELNOLORControls = _ELNOLORControls
        End If

        gridBoxesAndComponents.MainView = gridViewBoxesAndComponents
        ' Resetting to Nothing first makes the grid rebind even when the same list object is
        ' assigned again.
        gridBoxesAndComponents.DataSource = Nothing
        gridBoxesAndComponents.DataSource = _BindingData.ELNOLOREasyControlBoxes
        ' Uses the parent's BindingContext, so this grid shares currency managers with the rest of
        ' the parent's bindings.
        gridBoxesAndComponents.BindingContext = Parent.BindingContext

        ' Every binding is cleared before it is added, because WinForms rejects a second binding
        ' to the same property; this lets AddDataBindings be called repeatedly.
        txeControllerMinCount.DataBindings.Clear()
        txeControllerMinCount.DataBindings.Add("EditValue", _BindingData, "MinimumCountMasterController")

        txeControllerCount.DataBindings.Clear()
        txeControllerCount.DataBindings.Add("EditValue", _BindingData, "CountSelectedController")

        txeSlavesCount.DataBindings.Clear()
        txeSlavesCount.DataBindings.Add("EditValue", _BindingData, "TotalModuleCount")

        txeCountEASYASEPModulesFD.DataBindings.Clear()
        txeCountEASYASEPModulesFD.DataBindings.Add("EditValue", _BindingData, "CountASEPModulesFDAbsolut")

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

        btnSCBApply.DataBindings.Clear()
        ' Apply and Delete buttons follow HasELNOLOREasyControlBoxes. OnPropertyChanged keeps them
        ' in step with the data.
        btnSCBApply.DataBindings.Add("Enabled", _BindingData, "HasELNOLOREasyControlBoxes", False, DataSourceUpdateMode.OnPropertyChanged)

        ' Same rule as Apply above: enabled only while HasELNOLOREasyControlBoxes is true.
        btnLCApply.DataBindings.Clear()
        btnLCApply.DataBindings.Add("Enabled", _BindingData, "HasELNOLOREasyControlBoxes", False, DataSourceUpdateMode.OnPropertyChanged)

        btnDACApply.DataBindings.Clear()
        btnDACApply.DataBindings.Add("Enabled", _BindingData, "HasELNOLOREasyControlBoxes", False, DataSourceUpdateMode.OnPropertyChanged)

        btnDelete.DataBindings.Clear()
        btnDelete.DataBindings.Add("Enabled", _BindingData, "HasELNOLOREasyControlBoxes", False, DataSourceUpdateMode.OnPropertyChanged)

        btnDeleteAll.DataBindings.Clear()
        btnDeleteAll.DataBindings.Add("Enabled", _BindingData, "HasELNOLOREasyControlBoxes", False, DataSourceUpdateMode.OnPropertyChanged)

        ' translate grid column captions
        CYSADEX.Productgroup.JalleDor.Common.Translate.TranslateGridViewColumns(gridViewBoxesAndComponents, _sPrefixForTranslation)

        ' Runs after translation and relies on the view having a column named Type.
        gridViewBoxesAndComponents.Columns("Type").Visible = False

    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Re-reads the list so the grid repaints with the new size.
        gridBoxesAndComponents.RefreshDataSource()
    End Sub

    Private Sub tcProductTypes_SelectedPageChanged(sender As Object, e As TabPageChangedEventArgs) Handles tcProductTypes.SelectedPageChanged
        ' Stores the tab index so AddDataBindings can restore it later.
        _BindingData.SelectedELNOLORControlBoxessTabPageIndex = tcProductTypes.SelectedTabPageIndex
        ' Integer.MinValue is the grid's invalid row handle, so a manual tab switch clears the
        ' focus. Add then appends at the end instead of inserting at a row of another type, and
        ' Apply asks for a row first.
        gridViewBoxesAndComponents.FocusedRowHandle = Integer.MinValue
    End Sub


    ''' <summary>
    ''' UpdateMedia_LueEditValueChanged for Standard Control Boxes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpdateMedia_LueEditValueChanged(sender As Object, e As EventArgs)
        ' A cleared or empty lookup leaves the picture as it is.
        If CType(sender, LookUpEdit).EditValue IsNot Nothing AndAlso CType(sender, LookUpEdit).EditValue.ToString <> "" Then
            Dim _code As String = Nothing
            _code = CType(sender, LookUpEdit).EditValue.ToString
            ' When the display is installed in a control box, the photo key carries the
            ' "ELNOLOR-SVD-" prefix, in line with the prefixed order code built in
            ' GetConfiguredDacData.
            If CType(sender, LookUpEdit).Name = "lueDACControllerDP" Then
                If chkDACInstalledInControllBox.Checked = True Then
                    _code = "ELNOLOR-SVD-" & CType(sender, LookUpEdit).EditValue.ToString
                End If
            End If
            ' The viewer that gets the picture depends on the selected tab, not on which lookup
            ' raised the event.
            UpDateMediaCollection(_code)
        End If
    End Sub

    Private Sub TextFields_ParseEditValue(sender As Object, e As ConvertEditValueEventArgs) Handles txeSCBCount.ParseEditValue, txeLooseComponentCount.ParseEditValue
        ' Both count editors share one parse rule, so every quantity that reaches CInt in
        ' GetConfiguredSCBData or GetConfiguredLcData is a whole number of 1 or more.
        ParseNumericEditValue(e)
    End Sub

    ''' <summary>
    ''' A click into either count selects its text, so a new value replaces it.
    ''' </summary>
    Private Sub TextEdit_Click(sender As Object, e As EventArgs) Handles txeSCBCount.Click, txeLooseComponentCount.Click
        CType(sender, TextEdit).SelectAll()
    End Sub

#Region "popup ADD buttons"

    ''' <summary>
    ''' PopupButton Add clicked for SCB- Grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSCBAdd_Click(sender As Object, e As EventArgs) Handles btnSCBAdd.Click
        ' Nothing is added until a relay module is picked; its identifier becomes the item's order
        ' code.
        If lueSCBRelayModule.EditValue IsNot Nothing Then
            Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = GetConfiguredSCBData()
            AddToGrid(_cELNOLOREasyControlBoxData, True)
        End If
    End Sub

    Private Sub btnSCBApply_Click(sender As Object, e As EventArgs) Handles btnSCBApply.Click
        ' GetFocusedDataSourceRowIndex is negative when no row is focused, for example right after
        ' a tab switch.
        If gridViewBoxesAndComponents.GetFocusedDataSourceRowIndex() < 0 Then
            XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLSelectRecordBefore")), "Easy Product Finder", MessageBoxButtons.OK)
            Return
        End If
        If XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLOverwriteSelectedItem")), "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If
        ' Built from the current tab's inputs and written over the focused item whatever that
        ' item's type is, so a loose component row can become a box.
        Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = GetConfiguredSCBData()
        UpdateGrid(_cELNOLOREasyControlBoxData, True)
    End Sub


    ''' <summary>
    ''' PopupButton Add clicked for DAC Grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDACAdd_Click(sender As Object, e As EventArgs) Handles btnDACAdd.Click
        ' Nothing is added until a display or controller is picked.
        If lueDACControllerDP.EditValue IsNot Nothing Then
            Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = GetConfiguredDacData()
            AddToGrid(_cELNOLOREasyControlBoxData, True)
        End If
    End Sub

    Private Sub btnDACApply_Click(sender As Object, e As EventArgs) Handles btnDACApply.Click
        Dim _sOrdercode As String = String.Empty

        ' When no row is focused, the user is asked to select a record and nothing is
        ' overwritten.
        If gridViewBoxesAndComponents.GetFocusedDataSourceRowIndex() < 0 Then
            XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLSelectRecordBefore")), "Easy Product Finder", MessageBoxButtons.OK)
            Return
        End If

        If XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLOverwriteSelectedItem")), "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If

        ' The rebuilt item takes the focused row's index through UpdateGrid; quantity stays 1 for
        ' displays.
        Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = GetConfiguredDacData()
        UpdateGrid(_cELNOLOREasyControlBoxData, True)

    End Sub


    ''' <summary>
    ''' PopupButton Add clicked for LC- Grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnLCAdd_Click(sender As Object, e As EventArgs) Handles btnLCAdd.Click
        ' Nothing is added until a loose component is picked.
        If lueLooseComponentsDP.EditValue IsNot Nothing Then
            Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = GetConfiguredLcData()
            AddToGrid(_cELNOLOREasyControlBoxData, True)
        End If
    End Sub

    Private Sub btnLCApply_Click(sender As Object, e As EventArgs) Handles btnLCApply.Click
        If gridViewBoxesAndComponents.GetFocusedDataSourceRowIndex() < 0 Then
            XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLSelectRecordBefore")), "Easy Product Finder", MessageBoxButtons.OK)
            Return
        End If
        If XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLOverwriteSelectedItem")), "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If

        ' Replaces the focused item with a loose component built from this tab.
        Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = GetConfiguredLcData()
        UpdateGrid(_cELNOLOREasyControlBoxData, True)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' Integer.MinValue means nothing is focused, so the button does nothing.
        If gridViewBoxesAndComponents.FocusedRowHandle <> Integer.MinValue Then
            Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = CType(gridViewBoxesAndComponents.GetFocusedRow, ELNOLOREasyControlBox)
            ' The index is read before deleting, because the grid moves focus once the item is
            ' gone.
            Dim _iFocusedRow As Integer = GetRowIndex()
            _BindingData.DeleteELNOLOREasyControlBoxData(_cELNOLOREasyControlBoxData)
            gridBoxesAndComponents.RefreshDataSource()

            ' Clamps focus to the new last row. With 3 items and index 2 focused, the count drops
            ' to 2, 2 equals 2, so focus goes to 1. With index 0 focused, focus is left to the
            ' grid.
            If _iFocusedRow > 0 Then
                If _iFocusedRow = _BindingData.ELNOLOREasyControlBoxesCount Then
                    _iFocusedRow -= 1
                End If
                gridViewBoxesAndComponents.FocusedRowHandle = _iFocusedRow
            End If
            ' Reloads the tab inputs for whichever row is now focused and refreshes the Delete and
            ' display Add buttons.
            SetFentarioNetData()
            ' HasChanges is forced when ControlBoxDataSource is empty after the delete.
            If _BindingData.ControlBoxDataSource.Count = 0 Then
                _BindingData.HasChanges = True
            End If
            ' Warnings are re-evaluated after each single delete.
            _BindingData.Check_Warnings()
        End If
    End Sub

    ''' <summary>
    ''' FocusedRowChanged for Grid gridViewControlBoxes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnFocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridViewBoxesAndComponents.FocusedRowChanged
        ' Each change of focus reloads the matching tab from the newly focused item.
        SetFentarioNetData()
    End Sub

    Private Sub SetFentarioNetData()
        ' Caches the focused item in _cELNOLOREasyControlBox for InitTab. It is Nothing when no
        ' row is focused, and InitTab then does nothing.
        _cELNOLOREasyControlBox = CType(gridViewBoxesAndComponents.GetFocusedRow, ELNOLOREasyControlBox)
        'wrong sequency may results to wrong focus in grid Standard Control Boxes or less Lc and DAC
        ' the division in three tab pages give you the opportunity for highly flexible attach items 
        RemoveHandler tcProductTypes.SelectedPageChanged, AddressOf tcProductTypes_SelectedPageChanged
        ' InitTab may switch tabs. With the handler detached, that switch does not reset
        ' FocusedRowHandle to Integer.MinValue and lose the row the user just chose.
        InitTab()
        ' Stored here by hand because the detached handler would normally do it.
        _BindingData.SelectedELNOLORControlBoxessTabPageIndex = tcProductTypes.SelectedTabPageIndex
        AddHandler tcProductTypes.SelectedPageChanged, AddressOf tcProductTypes_SelectedPageChanged

        ' Delete is enabled only while the list holds at least one item.
        If _BindingData.ELNOLOREasyControlBoxesCount = 0 Then
            btnDelete.Enabled = False
        Else
            btnDelete.Enabled = True
        End If

        ' Only one display item may exist. While any item of type display is in the list, the
        ' display Add button is off. For example, one display and two boxes give a count of 1, so
        ' Add is disabled, while Apply can still overwrite rows.
        Dim _listDP As List(Of ELNOLOREasyControlBox) = (From x In _BindingData.ELNOLOREasyControlBoxes Where x.Type = ELNOLOREasyControlBox.eType.display).ToList
        Dim _lCounterDP As Integer = (From _x As ELNOLOREasyControlBox In _listDP Select _x).Count()

        If _lCounterDP > 0 Then
            btnDACAdd.Enabled = False
        Else
            btnDACAdd.Enabled = True
        End If

    End Sub

#End Region

#Region "_Helper"

    ''' <summary>
    ''' translated the sPhrase
    ''' </summary>
    ''' <param name="_s">translate the content of the string</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Translate(_s As String) As String
        ' Resolves the translating service through the service locator on every call.
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(_s)
    End Function

#End Region

    ''' <summary>
    ''' Formats given value into a numeric value
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ParseNumericEditValue(e As ConvertEditValueEventArgs)
        ' Anything non-numeric or below 1 becomes 1: "abc" gives 1, "0" gives 1, "-3" gives 1 and
        ' "5" gives 5. Handled = True makes the editor keep the converted value.
        If IsNumeric(e.Value) AndAlso ToInt(e.Value) >= 1 Then
            e.Value = ToInt(e.Value)
        Else
            e.Value = 1
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Sets Visibility False/True All MeV but who Visible is ready here
    ''' </summary>
    ''' <param name="_code">Update Media here</param>
    ''' <remarks></remarks>
    Private Sub UpDateMediaCollection(ByVal _code As String)
        ' The service is resolved on every call; the key is an order code, with the display prefix
        ' added or stripped by the caller.
        Dim _MediaServices As IMediaService = ServiceLocator.Current.GetInstance(Of IMediaService)()
        Dim _sCurrentTab As String = tcProductTypes.SelectedTabPage.Name
        ' Compares tab page names. If the selected tab matches none of the three pages, no viewer
        ' changes.
        Select Case _sCurrentTab
            Case tpStandardControlBoxes.Name
                mevSCBProduct.Media = _MediaServices.GetMediaCollectionByPhotoKey(_code)
                mevSCBProduct.Refresh()
            Case tpLooseComponents.Name
                mevLCProduct.Media = _MediaServices.GetMediaCollectionByPhotoKey(_code)
                mevLCProduct.Refresh()
            Case tpDisplaysAndControllers.Name
                mevDACProduct.Media = _MediaServices.GetMediaCollectionByPhotoKey(_code)
                mevDACProduct.Refresh()
        End Select
    End Sub

#Region "3 Tabpages Standard Control Box Tab, Dac Tab , Lc Tab"

    ' Methods used to fill the grid.
    ''' <summary>
    ''' add insertedmanually Data 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddToGrid(data As ELNOLOREasyControlBox, _IsInsertedManually As Boolean)
        ' With no focused row, GetRowIndex gives 0, but that branch uses RowCount - 1 instead.
        Dim _iFocusedRow As Integer = GetRowIndex()
        ' The flag is set on the caller's item before it is handed to the binding data.
        data.InsertedManually = _IsInsertedManually

        ' With no focus, the item goes to index RowCount - 1 and focus moves to the last row; on
        ' an empty grid that index is -1. Otherwise the focused index is passed, and focus moves
        ' to the next row: with index 2 focused, Add gets 2 and focus goes to 3.
        If gridViewBoxesAndComponents.FocusedRowHandle = Integer.MinValue Then
            _BindingData.AddELNOLOREasyControlBoxData(data, gridViewBoxesAndComponents.RowCount - 1)
            gridViewBoxesAndComponents.FocusedRowHandle = gridViewBoxesAndComponents.RowCount - 1
        Else
            _BindingData.AddELNOLOREasyControlBoxData(data, _iFocusedRow)
            gridViewBoxesAndComponents.FocusedRowHandle = _iFocusedRow + 1
        End If

        gridBoxesAndComponents.RefreshDataSource()
    End Sub

    ''' <summary>
    ''' update insertedmanually Data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateGrid(data As ELNOLOREasyControlBox, _IsInsertedManually As Boolean)

        ' Index 0 when nothing is focused, since GetRowIndex clamps negative values.
        Dim _iFocusedRow As Integer = GetRowIndex()
        data.InsertedManually = _IsInsertedManually
        ' Overwrites the item at the focused index; the Apply buttons call this only while a row
        ' is focused.
        _BindingData.UpdateELNOLOREasyControlBoxData(data, _iFocusedRow)
        gridBoxesAndComponents.RefreshDataSource()
    End Sub

    Private Function GetConfiguredSCBData() As ELNOLOREasyControlBox
        ' Used only for the default name. With index 3 focused and no name typed, the name becomes
        ' the item's DisplayName followed by " 3".
        Dim _iRowIndex As Integer = GetRowIndex()
        Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = Nothing
        ' The quantity is the count editor's text through CInt; ParseNumericEditValue keeps that
        ' text a whole number of 1 or more.
        _cELNOLOREasyControlBoxData = New ELNOLOREasyControlBox(ELNOLOREasyControlBox.eType.box, txeControlboxName.Text.ToString, lueSCBRelayModule.EditValue.ToString, CInt(txeSCBCount.Text.ToString))
        If txeControlboxName.Text = "" Then
            _cELNOLOREasyControlBoxData.Name = String.Format("{0} {1}", _cELNOLOREasyControlBoxData.DisplayName.ToString, _iRowIndex)
        End If
        Return _cELNOLOREasyControlBoxData
    End Function

    Private Function GetConfiguredLcData() As ELNOLOREasyControlBox
        ' Same default naming as GetConfiguredSCBData, using the loose component name field.
        Dim _iRowIndex As Integer = GetRowIndex()
        Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = Nothing
        _cELNOLOREasyControlBoxData = New ELNOLOREasyControlBox(ELNOLOREasyControlBox.eType.loose, txeLooseComponetsName.Text.ToString, lueLooseComponentsDP.EditValue.ToString, CInt(txeLooseComponentCount.Text.ToString))
        If txeLooseComponetsName.Text = "" Then
            _cELNOLOREasyControlBoxData.Name = String.Format("{0} {1}", _cELNOLOREasyControlBoxData.DisplayName.ToString, _iRowIndex)
        End If
        Return _cELNOLOREasyControlBoxData
    End Function

    Private Function GetConfiguredDacData() As ELNOLOREasyControlBox
        Dim _iRowIndex As Integer = GetRowIndex()
        Dim _cELNOLOREasyControlBoxData As ELNOLOREasyControlBox = Nothing
        ' Built first from the lookup; replaced below when the display is installed in a control
        ' box.
        _cELNOLOREasyControlBoxData = New ELNOLOREasyControlBox(ELNOLOREasyControlBox.eType.display, txeDisplayName.Text.ToString, lueDACControllerDP.EditValue.ToString, 1)
        ' When installed in a control box, the order code is always "ELNOLOR-SVD-TP070EC",
        ' whatever is chosen in the lookup. The quantity of a display is always 1.
        If chkDACInstalledInControllBox.Checked = True Then
            _cELNOLOREasyControlBoxData = New ELNOLOREasyControlBox(ELNOLOREasyControlBox.eType.display, txeDisplayName.Text.ToString, "ELNOLOR-SVD-TP070EC", 1)
        End If
        ' An empty display name falls back to DisplayName plus the focused index, as on the other
        ' tabs.
        If txeDisplayName.Text = "" Then
            _cELNOLOREasyControlBoxData.Name = String.Format("{0} {1}", _cELNOLOREasyControlBoxData.DisplayName.ToString, _iRowIndex)
        End If
        Return _cELNOLOREasyControlBoxData
    End Function

    ''' <summary>
    ''' Get the current selected data from dac Tab. Only uses for high lighting.
    ''' </summary>
    ''' <returns>Selected ControlPanelData</returns>
    ''' <remarks></remarks>
    Private Function GetConfiguredDacDataForImage() As ControlPanelData
        ' Config panel data
        Dim _bIsVirtualMasterConncet As Boolean
        ' Picks the lookup to read from IsDPCrossLinking: LayoutVisibility.Always uses the display
        ' lookup and counts as a virtual master connection; any other value uses the Ethernet
        ' lookup.
        Dim _oSelectControlPanel As ControlPanelItem

        If _BindingData.IsDPCrossLinking = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
            _bIsVirtualMasterConncet = True
            ' TryCast yields Nothing unless the edit value is a ControlPanelItem, and the function
            ' then returns Nothing.
            _oSelectControlPanel = TryCast(lueDACControllerDP.EditValue, ControlPanelItem)
        Else
            _bIsVirtualMasterConncet = False
            _oSelectControlPanel = TryCast(lueDACControllerEthernet.EditValue, ControlPanelItem)
        End If
        Dim _oControlPanelData As ControlPanelData = Nothing
        If _oSelectControlPanel IsNot Nothing Then
            ' The first constructor argument is False and the order code comes from the chosen
            ' panel item.
            _oControlPanelData = New ControlPanelData(False, _oSelectControlPanel.Ordercode, _bIsVirtualMasterConncet)
            _oControlPanelData.ControlPanelItem = _oSelectControlPanel
        End If
        Return _oControlPanelData
    End Function

    ''' <summary>
    ''' role the RowIndex with DataSourceRowIndex plus 1 to get
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRowIndex() As Integer
        ' Negative results, as when no row is focused, are clamped to 0, so callers always receive
        ' a usable list index.
        Dim _rowIndex As Integer = gridViewBoxesAndComponents.GetFocusedDataSourceRowIndex()
        If _rowIndex < 0 Then
            _rowIndex = 0
        End If
        Return _rowIndex
    End Function

    ''' <summary>
    ''' initialising the individual Tabs
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTab()
        ' Fills only the tab that matches the item's type and leaves the other tabs' inputs
        ' unchanged. Setting a lookup's EditValue also raises UpdateMedia_LueEditValueChanged.
        If _cELNOLOREasyControlBox IsNot Nothing Then
            Dim tnctabpage As XtraTabPage = Nothing
            Dim _s As String = String.Empty
            ' The media key for boxes and loose components is the stored order code itself.
            _s = _cELNOLOREasyControlBox.OrderCode

            If _cELNOLOREasyControlBox.Type = ELNOLOREasyControlBox.eType.box Then
                txeControlboxName.Text = _cELNOLOREasyControlBox.Name
                tcProductTypes.SelectedTabPage = tpStandardControlBoxes
                lueSCBRelayModule.EditValue = _cELNOLOREasyControlBox.OrderCode
                txeSCBCount.EditValue = _cELNOLOREasyControlBox.Quantity
                tnctabpage = tpStandardControlBoxes
            End If
            If _cELNOLOREasyControlBox.Type = ELNOLOREasyControlBox.eType.loose Then
                txeLooseComponetsName.Text = _cELNOLOREasyControlBox.Name
                tcProductTypes.SelectedTabPage = tpLooseComponents
                lueLooseComponentsDP.EditValue = _cELNOLOREasyControlBox.OrderCode
                txeLooseComponentCount.EditValue = _cELNOLOREasyControlBox.Quantity
                tnctabpage = tpLooseComponents
            End If
            If _cELNOLOREasyControlBox.Type = ELNOLOREasyControlBox.eType.display Then
                txeDisplayName.Text = _cELNOLOREasyControlBox.Name
                tcProductTypes.SelectedTabPage = tpDisplaysAndControllers
                ' The "ELNOLOR-SVD-" prefix marks a display installed in a control box. It is
                ' stripped for the lookup and restores the checkbox, reversing what
                ' GetConfiguredDacData builds.
                If _cELNOLOREasyControlBox.OrderCode.StartsWith("ELNOLOR-SVD-") Then
                    lueDACControllerDP.EditValue = _cELNOLOREasyControlBox.OrderCode.Replace("ELNOLOR-SVD-", String.Empty)
                    chkDACInstalledInControllBox.Checked = True
                Else
                    lueDACControllerDP.EditValue = _cELNOLOREasyControlBox.OrderCode
                    chkDACInstalledInControllBox.Checked = False
                End If
                tnctabpage = tpDisplaysAndControllers
                ' For displays, the media key is the code without the prefix; for example, a
                ' stored "ELNOLOR-SVD-" followed by a code gives just that code.
                _s = _cELNOLOREasyControlBox.OrderCode.Replace("ELNOLOR-SVD-", String.Empty)
            End If

            ' Selecting the tab before UpDateMediaCollection routes the picture to that tab's
            ' viewer, because the viewer is chosen from the selected page.
            If tnctabpage IsNot Nothing Then
                tcProductTypes.SelectedTabPage = tnctabpage
                UpDateMediaCollection(_s)
            End If

        End If
    End Sub

#End Region

    ''' <inheritdoc />
    Public Overrides Sub UpdatePanel()
        ' Only re-reads the list; inputs and bindings are left as they are.
        gridBoxesAndComponents.RefreshDataSource()
    End Sub

    Private Sub btnDeleteAll_Click(sender As Object, e As EventArgs) Handles btnDeleteAll.Click
        ' Answering No leaves every item in place.
        If XtraMessageBox.Show(Translate(String.Format("ELNOLORMsgTNCEASYCONTROLRemoveAllData")), "Easy Product Finder", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If
        ' Deletes every item in the list, then forces HasChanges and refreshes the grid.
        DeleteAllInsertedRows()
    End Sub

#End Region


End Class
