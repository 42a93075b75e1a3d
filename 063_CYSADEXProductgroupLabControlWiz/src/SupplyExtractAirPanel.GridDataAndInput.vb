' Fills and refreshes the lab control panel's lookup combos, its result grid of volume flow
' controllers and its room balance overview grid from `_bindingData`, and writes edited values
' back into `_bindingData`. `BulkUpdateControls` sets layout visibility and enabled states and
' calls `UpdateVisibleColumns` to pick the min/max column set. `UpdateResultGridData` rebuilds
' `_resultTable` and focuses the row that matches the current order code. `UpdateResultGridPrices`
' and `UpdateResultGridPartially` overwrite cells in place, but only after
' `TablesAreMatchingPartially` confirms that both tables hold the same Series/Dimension rows in
' the same order; all three raise `_ResultUpdateInProgress` while they write. Volume flow inputs
' are checked for ascending order in `Validating`, and each control's `Validated` or
' `EditValueChanged` handler pushes its value into `_bindingData`.
Imports CommonServiceLocator

Partial Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Implementation of Framework Methods"

    ''' <summary>
    ''' Replaces a combo's item list and keeps the caller's selection (passed `ByRef`) when it is
    ''' still in the new list; otherwise it falls back to `defaultItem`. The old value is copied
    ''' before anything changes, because rebinding below may alter what `currentItem` refers to.
    ''' </summary>
    Private Sub SetComboContent(Of I)(ByRef currentItem As I, defaultItem As I, items As I(), combo As DevExpress.XtraEditors.LookUpEditBase, bindingMember As String, displayMember As String)
        'Save current data
        Dim tmpCurrentItem As I = currentItem

        'Reload all data
        If combo.Properties.DataSource IsNot Nothing AndAlso TypeOf (combo.Properties.DataSource) Is IDisposable Then DirectCast(combo.Properties.DataSource, IDisposable).Dispose()
        ' The bindings are cleared before `Add`, because WinForms rejects a second binding to the
        ' same `EditValue` property when this method runs again for the same combo.
        combo.DataBindings.Clear()
        combo.Properties.DataSource = items
        ' `DataSourceUpdateMode.Never` keeps the combo from writing back into `_bindingSource`;
        ' user choices reach the data through the `EditValueChanged` handlers at the end of this
        ' file instead.
        combo.DataBindings.Add("EditValue", _bindingSource, bindingMember, False, DataSourceUpdateMode.Never)
        combo.Properties.DisplayMember = displayMember
        'Configure LookUpColumnInfos
        If TypeOf combo Is DevExpress.XtraEditors.LookUpEdit Then
            CType(combo, DevExpress.XtraEditors.LookUpEdit).Properties.Columns.Clear()
            CType(combo, DevExpress.XtraEditors.LookUpEdit).Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(displayMember))
            ' The drop-down gets one row per item so the whole list shows without scrolling; an
            ' empty array gives zero rows.
            CType(combo, DevExpress.XtraEditors.LookUpEdit).Properties.DropDownRows = items.Count
            CType(combo, DevExpress.XtraEditors.LookUpEdit).Properties.ShowHeader = False
        End If

        'Try to restore old data, or use defaultItem
        If tmpCurrentItem IsNot Nothing AndAlso items.Contains(tmpCurrentItem) Then
            ' The previous item is kept only if it is non-null and found in the new array by
            ' default equality.
            currentItem = tmpCurrentItem
        Else
            ' Also taken when the previous item was `Nothing`, so a fresh combo always starts on
            ' `defaultItem`.
            currentItem = defaultItem
        End If
    End Sub

    ''' <summary>
    ''' Applies every visibility and enabled flag from `_bindingData` to the layout items in one
    ''' pass, so it can be called again after any data change without depending on earlier state.
    ''' </summary>
    Private Sub BulkUpdateControls()
        'Update visible columns of result and overview grid
        UpdateVisibleColumns()
        'Update visibility of result column data
        colVEmerge.Visible = _bindingData.IsVolumeFlowEmergeColumnVisible
        ' The result grid's emergency and standby columns follow the binding data's column flags,
        ' which are separate from the input field flags used below.
        colVStandby.Visible = _bindingData.IsVolumeFlowStandbyColumnVisible
        'Update current view
        SetLayoutControlVisibility(lciDiversityControl, _bindingData.IsDiversityControlVisible, _bindingData.DiversityControlVisibility)
        SetLayoutControlVisibility(lciDiversityFactor, _bindingData.IsDiversityFactorVisible, _bindingData.DiversityFactorVisibility)
        SetContentVisibility(lciInfoDiversityFactor, _bindingData.IsDiversityFactorVisible, _bindingData.DiversityFactorVisibility)
        SetLayoutControlVisibility(lciVolumeflow2, _bindingData.IsVolumeflow2Visible, _bindingData.Volumeflow2Visibility)
        SetLayoutControlVisibility(lciVolumeflow3, _bindingData.IsVolumeflow3Visible, _bindingData.Volumeflow3Visibility)
        SetLayoutControlVisibility(lciVolumeflowEmerge, _bindingData.IsVolumeflowEmergeVisible, _bindingData.VolumeflowEmergeVisibility)
        SetLayoutControlVisibility(lciVolumeflowStandby, _bindingData.IsVolumeflowStandbyVisible, _bindingData.VolumeflowStandbyVisibility)
        SetLayoutControlVisibility(lciAdditionalFunctions, _bindingData.IsAdditionalFunctionsVisible, _bindingData.AdditionalFunctionsVisibility)
        SetLayoutControlVisibility(lciControlComponent, _bindingData.IsControlComponentsVisible, _bindingData.ControlComponentsVisibility)
        SetLayoutControlVisibility(lciControlPanels, _bindingData.IsControlPanelsVisible, _bindingData.ControlPanelsVisibility)
        SetLayoutControlVisibility(lciDeviceFunctions, _bindingData.IsDeviceFunctionsVisible, _bindingData.DeviceFunctionsVisibility)
        SetLayoutControlVisibility(lciVolumeflowType, _bindingData.IsVolumeflowTypeVisible, _bindingData.VolumeflowTypeVisibility)
        SetLayoutControlVisibility(lciPaValue, _bindingData.IsLciPaValueVisible, _bindingData.PaValueVisibility)
        SetLayoutControlVisibility(lciExtItemText, _bindingData.IsExtItemTextVisible, _bindingData.ExtItemTextVisibility)
        ' The item is visible only when the emergency volume flow is visible and the part
        ' visibility is `ALWAYS`; the mode passed is fixed at `SOMETIMES`. The call comes before
        ' the variable supply/extract air check on the next line, so that check can still force
        ' the item to `Never`.
        SetLayoutControlVisibility(lciAirSupplyExtractPartVInc, _bindingData.IsVolumeflowEmergeVisible AndAlso _bindingData.AirSupplyExtractPartVisibility = ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS, ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)
        'Special care for kind of airflow controllers = variable supply/extract air
        If _bindingData.DeviceFunctionContext = NamedBaseData.Context.VariableSupplyExtractAir Then lciAirSupplyExtractPartVInc.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        ' Mirrors the increased-operation item for reduced operation, gated on standby visibility,
        ' but without the variable supply/extract air override.
        SetLayoutControlVisibility(lciAirSupplyExtractPartVRed, _bindingData.IsVolumeflowStandbyVisible AndAlso _bindingData.AirSupplyExtractPartVisibility = ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS, ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)
        'Remove empty captions of volumeflowControllers
        lciVolumeflowControllers.TextVisible = False
        'Update the current view
        SetControlEnabled(lciDiversityFactor, _bindingData.IsDiversityFactorEnabled)
        SetControlEnabled(lciCompleteShutOff, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciVRed, _bindingData.IsEditAreaEnabled)
        ' Increased operation stays locked while diversity control is checked, matching what
        ' `chkDiversityControl_CheckedChanged` does when the box is toggled.
        SetControlEnabled(lciVinc, _bindingData.IsEditAreaEnabled AndAlso Not chkDiversityControl.Checked)
        SetControlEnabled(lciDiversityControl, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciCopyFumeCupboard, _bindingData.IsCopyFumeCupboardEnabled)
        SetControlEnabled(lciDeleteFumeCupboard, _bindingData.IsDeleteFumeCupboardEnabled)
        SetControlEnabled(lciNewFumeCupboard, _bindingData.IsNewFumeCupboardEnabled)
        SetControlEnabled(lciVolumeflowControllersGrid, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciPaValue, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciQuantity, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciAirSupplyExtractPart, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciAirSupplyExtractPartVInc, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciAirSupplyExtractPartVRed, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciVolumeflow1, _bindingData.IsVolumeflow1Enabled)
        SetControlEnabled(lciVolumeflow2, _bindingData.IsVolumeflow2Enabled)
        SetControlEnabled(lciVolumeflow3, _bindingData.IsVolumeflow3Enabled)
        SetControlEnabled(lciVolumeflowEmerge, _bindingData.IsVolumeflowEmergeEnabled)
        SetControlEnabled(lciVolumeflowStandby, _bindingData.IsVolumeflowStandbyEnabled)
        SetControlEnabled(lciAdditionalFunctions, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciConnectionType, _bindingData.IsConnectionTypeEnabled)
        SetControlEnabled(lciControllerTypes, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciControlPanels, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciControlPanelAdapter, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciDeviceFunctions, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciFumeCupboards, _bindingData.IsFumeCupboardsEnabled)
        SetControlEnabled(lciSupplyExtractAirTypes, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciVolumeflowType, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciCompleteShutOffInfo, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciSelectedProdukt, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciVolumeflowControllersSplit, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciCustomerName, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciName, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciOrdercode, _bindingData.IsEditAreaEnabled)
        SetControlEnabled(lciExtItemSelection, _bindingData.IsExtItemSelectionEnabled)
        ' The overview panel's expanded height grows by 23 (259 against 236) when the diversity
        ' factor row is visible.
        scpVolumeflowOverview.ExpandedSize = New Size(0, If(_bindingData.IsDiversityFactorVisible, 259, 236))
        ' The three volume flow captions come from the binding data on every bulk update, so they
        ' can change with the selected device context.
        translateProperty(lciVolumeflow1.Text, _bindingData.VolumeFlow1Label, Nothing, True, Nothing, Nothing, Nothing)
        translateProperty(lciVolumeflow2.Text, _bindingData.VolumeFlow2Label, Nothing, True, Nothing, Nothing, Nothing)
        translateProperty(lciVolumeflow3.Text, _bindingData.VolumeFlow3Label, Nothing, True, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shows either the plain min/max columns or the four extended range columns, never both,
    ''' depending on `HasExtendedVolumeflowRange`.
    ''' </summary>
    Private Sub UpdateVisibleColumns()
        Dim hasMinMaxRanges As Boolean = _bindingData.HasExtendedVolumeflowRange
        'Set Visisble for all columns
        Me.colVolumeflowMin.Visible = Not hasMinMaxRanges
        Me.colVolumeFlowMax.Visible = Not hasMinMaxRanges
        Me.colVolumeFlowMinMin.Visible = hasMinMaxRanges
        Me.colVolumeFlowMaxMin.Visible = hasMinMaxRanges
        Me.colVolumeFlowMinMax.Visible = hasMinMaxRanges
        Me.colVolumeFlowMaxMax.Visible = hasMinMaxRanges
        ' The price column depends on the price service's answer, not on any binding data.
        Me.colPrice.Visible = ServiceLocator.Current.GetInstance(Of Core.Services.Prices.IPriceService).DoGetPrices(False)
        'maintain order of visible columns always
        If colSeries.Visible Then colSeries.VisibleIndex = 0
        If colDimension.Visible Then colDimension.VisibleIndex = 1
        If colVolumeflowMin.Visible Then colVolumeflowMin.VisibleIndex = 2
        If colVolumeFlowMax.Visible Then colVolumeFlowMax.VisibleIndex = 3
        If colVolumeFlowMinMin.Visible Then colVolumeFlowMinMin.VisibleIndex = 4
        If colVolumeFlowMaxMin.Visible Then colVolumeFlowMaxMin.VisibleIndex = 5
        If colVolumeFlowMinMax.Visible Then colVolumeFlowMinMax.VisibleIndex = 6
        If colVolumeFlowMaxMax.Visible Then colVolumeFlowMaxMax.VisibleIndex = 7
        If colGeneratedNoise.Visible Then colGeneratedNoise.VisibleIndex = 8
        If colRadiatedNoise.Visible Then colRadiatedNoise.VisibleIndex = 9
        If colPrice.Visible Then colPrice.VisibleIndex = 10
    End Sub
    ''' <summary>
    ''' Does nothing until the grid view has a data source; otherwise it refills the result table,
    ''' focuses the row matching the order code and decides whether to run the focused-row logic by
    ''' hand.
    ''' </summary>
    Private Sub UpdateResultGridData()
        Log.Debug(" UpdateResultGridData() started")
        If gridViewVolumeflowControllers.DataSource IsNot Nothing Then
            gridVolumeflowControllers.BeginUpdate()
            Dim OrderCode As Core.Model.IOC.IOrderCode = _bindingData.OrderCode 'this prop automatically calls 'UpdateUIByOrdercode() to update a lot of info label
            ' Read once here so the row matching below uses one consistent dimension value.
            Dim dimension As String = _bindingData.Dimension
            Dim currentRow As DataRow = Nothing
            'Set UpdateInProgress to disable several update-events
            _ResultUpdateInProgress = True

            'Empty table before reloading data
            _resultTable.Clear()

            'BULLETPROOF! Merging tables can throw an ArgumentException if the metadata of the ColumnCollections don't match!
            If _bindingData.ResultGrid IsNot Nothing Then
                ' `Merge` fills the cleared `_resultTable` in place, so the same table object
                ' stays in use instead of being replaced.
                _resultTable.Merge(_bindingData.ResultGrid)
                Me.updateSystemOfUnitsInResultGrid(ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService))
                If OrderCode IsNot Nothing Then
                    Dim row As DataRow
                    ' The extended search applies only to series "RN-2014" when option "00" of
                    ' part "01" carries signature key "S"; in that case a row must also have both
                    ' `VolumeFlowMin` and `VolumeFlowMax` acceptable for the current dimension.
                    Dim extendedOrdercodeSearch As Boolean = (OrderCode.Serie = "RN-2014" AndAlso OrderCode.GetPart("01").GetOption("00").CurrentSignature.SignaturKey.Equals("S"))
                    If extendedOrdercodeSearch Then
                        row = (From r As DataRow In _resultTable
                               Where (LabControlHelper.GetIntValueFromDecimalString(r("Series")) = LabControlHelper.GetIntValueFromDecimalString(OrderCode.Serie)) _
                                     AndAlso LabControlHelper.IsVolumeFlowValueOK(dimension, r("VolumeFlowMin")) _
                                     AndAlso LabControlHelper.IsVolumeFlowValueOK(dimension, r("VolumeFlowMax"))
                               Select r).FirstOrDefault
                    Else
                        ' In the normal case, the first row whose Series column, read as an
                        ' integer, equals the order code's series is taken.
                        row = (From r As DataRow In _resultTable
                               Where OrderCode.Serie = LabControlHelper.GetIntValueFromDecimalString(r("Series"))
                               Select r).FirstOrDefault
                    End If

                    ' `IndexOf` returns -1 when no row matched (`row` is `Nothing`), which sends
                    ' control to the fallback branches.
                    Dim rowid As Integer = _resultTable.Rows.IndexOf(row)
                    If rowid >= 0 Then
                        ' The table index is turned into a grid row handle, because sorting or
                        ' filtering in the view can make the two differ.
                        gridViewVolumeflowControllers.FocusedRowHandle = gridViewVolumeflowControllers.GetRowHandle(rowid)
                    ElseIf _bindingData.KeepUnselectableOrdercode Then
                        ' No matching row, but the order code must be kept: the selection
                        ' highlight is turned off and the order code text is shown in the
                        ' application's warning color.
                        ChangeSelectionAppearance(gridViewVolumeflowControllers, False)
                        Dim settings As Core.Settings.SettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.SettingsService)()
                        Dim warningColor = settings.GetSettings(Of Core.Settings.Data.SettingsApplicationData)(Nothing).WarningColor
                        txeOrdercode.ForeColor = Color.FromArgb(warningColor.Alpha, warningColor.Red, warningColor.Green, warningColor.Blue)
                    End If
                    ' The media are updated for any non-null order code, whether or not a grid row
                    ' matched.
                    SetMedia(OrderCode)
                End If
                ' `currentRow` can be `Nothing` when no row is focused, for example when nothing
                ' matched.
                currentRow = gridViewVolumeflowControllers.GetDataRow(gridViewVolumeflowControllers.FocusedRowHandle)
            End If
            'End of bulletproofing
            _ResultUpdateInProgress = False

            ' The category stays `Nothing` without additional binding data; otherwise it is "SC"
            ' for the supply type name and "EC" for every other type.
            Dim kat As String = Nothing
            If _additionalSupplyExtractAirBindingData IsNot Nothing Then
                kat = If(_additionalSupplyExtractAirBindingData.SupplyExtractAirType.Name = "SupplyExtractAirTypeSupply", "SC", "EC")
            End If
            ' The default indexed property of `_bindingData` decides from series, dimension and
            ' category whether the focused row may be selected.
            Dim focusedRowSelectable As Boolean = currentRow IsNot Nothing AndAlso _bindingData(CStr(currentRow("Series")), CStr(currentRow("Dimension")), kat)
            ' Truth table: with a row and an order code, the handler fires only if the row is not
            ' selectable. With a row but no order code, it always fires. With no row but an order
            ' code, it fires unless `KeepUnselectableOrdercode` is set. With neither, it does not
            ' fire.
            Dim triggerFocusedRowChanged As Boolean = If((_bindingData.KeepUnselectableOrdercode OrElse currentRow IsNot Nothing OrElse OrderCode Is Nothing) AndAlso (currentRow Is Nothing OrElse OrderCode IsNot Nothing), currentRow IsNot Nothing AndAlso Not focusedRowSelectable, True)
            ' Normal colors return only for a selectable focused row, or when there is no order
            ' code, so a warning set earlier in this method stays otherwise.
            If (currentRow IsNot Nothing AndAlso focusedRowSelectable) OrElse OrderCode Is Nothing Then
                ChangeSelectionAppearance(gridViewVolumeflowControllers, True) 'Reset the ForeColor-Settings
                txeOrdercode.ForeColor = Color.Black
            End If
            ' The handler is called directly with a `Nothing` event argument, so it must not rely
            ' on `e`.
            If triggerFocusedRowChanged Then gridViewVolumeflowControllers_FocusedRowChanged(gridViewVolumeflowControllers, Nothing)
            gridVolumeflowControllers.EndUpdate()
            ' Scrolling happens after `EndUpdate` so the grid has its final layout when the
            ' focused row is brought into view.
            gridViewVolumeflowControllers.MakeRowVisible(gridViewVolumeflowControllers.FocusedRowHandle)
        End If
        Log.Debug(" UpdateResultGridData() ready")
    End Sub

    'Updates only prices if no data for available ordercodes was changed
    Private Sub UpdateResultGridPrices()
        Log.Debug(" UpdateResultGridPrices() start ")
        ' Prices are copied row by row by index, which is valid only because the tables were just
        ' confirmed to hold the same rows in the same order.
        If TablesAreMatchingPartially() Then
            gridVolumeflowControllers.BeginUpdate()
            _ResultUpdateInProgress = True
            Dim rowIndex As Integer
            For rowIndex = 0 To _resultTable.Rows.Count - 1
                _resultTable.Rows(rowIndex).Item("Price") = _bindingData.ResultGrid.Rows(rowIndex).Item("Price")
            Next
            _ResultUpdateInProgress = False
            gridVolumeflowControllers.EndUpdate()
        End If
        Log.Debug(" UpdateResultGridPrices() ready ")
    End Sub

    'Updates parts of resultGrid or whole grid only if same orderscodes are contained
    Private Sub UpdateResultGridPartially()
        ' Copies every column except the identifying Series, SeriesAlias and Dimension columns and
        ' Price, so the row identity and the separately refreshed prices stay as they are.
        If TablesAreMatchingPartially() Then
            gridVolumeflowControllers.BeginUpdate()
            _ResultUpdateInProgress = True
            Dim rowIndex As Integer, columnIndex As Integer
            For rowIndex = 0 To _resultTable.Rows.Count - 1
                ' Columns are matched by position, not by name, so `_resultTable` must have at
                ' least as many columns as `ResultGrid`, in the same order.
                For columnIndex = 0 To _bindingData.ResultGrid.Columns.Count - 1
                    If Not {"Series", "SeriesAlias", "Dimension", "Price"}.Contains(_resultTable.Columns(columnIndex).ColumnName) Then _resultTable.Rows(rowIndex).Item(columnIndex) = _bindingData.ResultGrid.Rows(rowIndex).Item(columnIndex)
                Next
            Next
            _ResultUpdateInProgress = False
            gridVolumeflowControllers.EndUpdate()
        End If
    End Sub

    'checks for same ordercodes in both tables
    Private Function TablesAreMatchingPartially() As Boolean

        ' Stays `False` when the grid has no data source, when `ResultGrid` is `Nothing` or when
        ' the row counts differ; the partial updates then do nothing.
        Dim sameOrderCodes As Boolean = False
        If gridViewVolumeflowControllers.DataSource IsNot Nothing Then
            'check if same ordercodes are contained
            If _bindingData.ResultGrid IsNot Nothing AndAlso _bindingData.ResultGrid.Rows.Count = _resultTable.Rows.Count Then
                sameOrderCodes = True
                For rowIndex As Integer = 0 To _resultTable.Rows.Count - 1
                    ' The cells are compared with `Object.Equals`, so the boxed types must match
                    ' too; for example, an `Integer` 5 and a `Decimal` 5 count as different.
                    If Not _bindingData.ResultGrid.Rows(rowIndex).Item("Series").Equals(_resultTable.Rows(rowIndex).Item("Series")) _
                        OrElse Not _bindingData.ResultGrid.Rows(rowIndex).Item("Dimension").Equals(_resultTable.Rows(rowIndex).Item("Dimension")) Then
                        sameOrderCodes = False
                        Exit For
                    End If
                Next
            End If
        End If
        Return sameOrderCodes
    End Function

    ''' <summary>
    ''' Refreshes the overview only when its visibility is `ALWAYS` and a room balance overview
    ''' exists; otherwise the grid and the dictionary keep their previous content.
    ''' </summary>
    Private Sub UpdateOverviewGridData()
        'MVD-6396: Display overview only if information is available
        If ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS.Equals(_bindingData.VolumeFlowOverviewVisibility) AndAlso
            _bindingData.RoomBalanceOverview IsNot Nothing Then
            gridViewVolumeflowOverview.BeginUpdate()
            If gridVolumeflowOverview.DataSource IsNot Nothing AndAlso TypeOf (gridVolumeflowOverview.DataSource) Is IDisposable Then DirectCast(gridVolumeflowOverview.DataSource, IDisposable).Dispose()
            gridVolumeflowOverview.DataBindings.Clear()
            ' Expanded, the panel shows the whole room balance; collapsed, it shows a one-element
            ' array holding only the required air.
            If scpVolumeflowOverview.Expanded Then
                gridVolumeflowOverview.DataSource = _bindingData.RoomBalanceOverview
            Else
                gridVolumeflowOverview.DataSource = New RoomBalance.IStaticBalance() {_bindingData.RequiredAir}
            End If
            Me.updateSystemOfUnitsInOverviewGrid(ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService))
            gridViewVolumeflowOverview.EndUpdate()
            ' The dictionary is rebuilt after the data source is replaced, so it always matches
            ' the rows just bound.
            UpdateOverviewDicionary()
        End If

    End Sub
    ''' <summary>
    ''' Indexes the overview rows by balance type, each entry holding the four unit values under the
    ''' keys "VminUV", "VmaxUV", "VReducedOperationUV" and "VIncreasedOperationUV".
    ''' </summary>
    Private Sub UpdateOverviewDicionary()
        If _overviewDictionary Is Nothing Then
            _overviewDictionary = New Dictionary(Of RoomBalance.IStaticBalance.EBalanceType, IDictionary(Of String, Core.Math.UnitValue))
        Else
            ' The existing dictionary object is cleared and reused rather than replaced.
            _overviewDictionary.Clear()
        End If
        ' The data source must implement `ICollection(Of IStaticBalance)`; the one-element array
        ' set in the collapsed case does.
        For Each valueDataSource As RoomBalance.IStaticBalance In DirectCast(gridVolumeflowOverview.DataSource, ICollection(Of RoomBalance.IStaticBalance))
            If Not _overviewDictionary.ContainsKey(valueDataSource.BalanceType) Then
                _overviewDictionary.Add(valueDataSource.BalanceType, New Dictionary(Of String, Core.Math.UnitValue))
            End If
            ' `Add` throws if two rows share a balance type, because the second row would add
            ' "VminUV" to the same inner dictionary again.
            _overviewDictionary(valueDataSource.BalanceType).Add("VminUV", valueDataSource.VminUV)
            _overviewDictionary(valueDataSource.BalanceType).Add("VmaxUV", valueDataSource.VmaxUV)
            _overviewDictionary(valueDataSource.BalanceType).Add("VReducedOperationUV", valueDataSource.VReducedOperationUV)
            _overviewDictionary(valueDataSource.BalanceType).Add("VIncreasedOperationUV", valueDataSource.VIncreasedOperationUV)
        Next
    End Sub

    Private Sub inpVolumeflow_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles inpVolumeflowEmerge.Validating, inpVolumeflowStandby.Validating, inpVolumeflow3.Validating, inpVolumeflow2.Validating, inpVolumeflow1.Validating
        ' Skips the check when another handler has already cancelled, and checks only when the
        ' typed value, converted to the internal unit, differs from the stored internal value.
        If Not e.Cancel Then

            ' One handler serves all five volume flow inputs, but the ordering check below looks
            ' only at flows 1 to 3, even for the emergency and standby inputs.
            Dim edit As Core.Forms.InputControl = CType(sender, Core.Forms.InputControl)
            Dim value As Double = edit.InternalValue
            Dim valueAsInternalUnit As Double = edit.EditValueAsInternalUnit
            If Not value.Equals(valueAsInternalUnit) Then
                'value is changed
                e.Cancel = Not AreVolumeFlowsValid()
                ' On success the error text and background are reset, removing any marking left by
                ' an earlier failed check.
                If Not e.Cancel Then
                    edit.ErrorTextID = String.Empty
                    edit.BackColor = Color.FromKnownColor(KnownColor.Transparent)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flow 1 is always included, and flows 2 and 3 only while they are visible, so hidden fields
    ''' cannot block validation.
    ''' </summary>
    Private Function AreVolumeFlowsValid() As Boolean
        Dim values As New List(Of Double)
        values.Add(inpVolumeflow1.EditValueAsInternalUnit)
        If _bindingData.IsVolumeflow2Visible Then values.Add(inpVolumeflow2.EditValueAsInternalUnit)
        If _bindingData.IsVolumeflow3Visible Then values.Add(inpVolumeflow3.EditValueAsInternalUnit)

        Return AreValuesIncreasing(values.ToArray)
    End Function

    Private Function AreValuesIncreasing(values As Double()) As Boolean
        For i As Integer = 1 To values.Count - 1
            ' Each neighbouring pair must not decrease; equal values pass, and `NaN` on either
            ' side skips that pair. For example, [100, NaN, 90] passes, because neither pair is
            ' compared, while [100, 90] fails.
            If Not (Double.IsNaN(values(i - 1)) OrElse Double.IsNaN(values(i)) OrElse values(i - 1) <= values(i)) Then Return False
        Next
        ' Zero or one value always passes.
        Return True
    End Function


    Private Sub chkCompleteShutOff_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteShutOff.CheckedChanged
        ' Check boxes write to the binding data as soon as they change, unlike the numeric inputs,
        ' which wait for `Validated`.
        _bindingData.CompleteShutOff = chkCompleteShutOff.Checked
    End Sub

    Private Sub chkVRed_CheckedChanged(sender As Object, e As EventArgs) Handles chkVRed.CheckedChanged
        _bindingData.VRedPossible = chkVRed.Checked
    End Sub

    Private Sub chkVInc_CheckedChanged(sender As Object, e As EventArgs) Handles chkVInc.CheckedChanged
        _bindingData.VIncPossible = chkVInc.Checked
    End Sub

    Private Sub chkDiversityControl_CheckedChanged(sender As Object, e As EventArgs) Handles chkDiversityControl.CheckedChanged
        _bindingData.DiversityControl = chkDiversityControl.Checked
        ' Checking diversity control disables increased operation and clears `VIncPossible` in the
        ' binding data; the `chkVInc` check state itself is left as it is.
        chkVInc.Enabled = Not chkDiversityControl.Checked
        If chkDiversityControl.Checked Then _bindingData.VIncPossible = False
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on every `EditValue` change, and the allowed types are
    ''' recomputed from the current room system and device context each time.
    ''' </summary>
    Private Sub lueSupplyExtractAirTypes_Validated(sender As Object, e As EventArgs) Handles lueSupplyExtractAirTypes.EditValueChanged
        Me.setComboValue(Of SupplyExtractAirTypeData)(sender, SupplyExtractAirTypeData.Values(_bindingData.RoomSystem, _bindingData.DeviceFunctionContext), _bindingData.SupplyExtractAirType)
    End Sub

    Private Sub inpDiversityFactor_Validated(sender As Object, e As EventArgs) Handles inpDiversityFactor.Validated
        ' `Validated` runs only when `Validating` was not cancelled, so only accepted values reach
        ' the binding data.
        _bindingData.RoomDiversityFactor = inpDiversityFactor.InternalValue
    End Sub

    Private Sub inpQuantity_Validated(sender As Object, e As EventArgs) Handles inpQuantity.Validated
        _bindingData.Quantity = inpQuantity.InternalValue
    End Sub

    Private Sub inpAirExtractPart_Validated(sender As Object, e As EventArgs) Handles inpAirSupplyExtractPart.Validated
        _bindingData.AirSupplyExtractPart = inpAirSupplyExtractPart.InternalValue
    End Sub

    Private Sub inpAirExtractPartVInc_Validated(sender As Object, e As EventArgs) Handles inpAirSupplyExtractPartVInc.Validated
        _bindingData.AirSupplyExtractPartVInc = inpAirSupplyExtractPartVInc.InternalValue
    End Sub

    Private Sub inpAirExtractPartVred_Validated(sender As Object, e As EventArgs) Handles inpAirSupplyExtractPartVRed.Validated
        _bindingData.AirSupplyExtractPartVRed = inpAirSupplyExtractPartVRed.InternalValue
    End Sub

    Private Sub inpPaValue_Validated(sender As Object, e As EventArgs) Handles inpPaValue.Validated
        ' `CInt` rounds half to even, so 2.5 is stored as 2 and 3.5 as 4.
        _bindingData.PaValue = CInt(inpPaValue.InternalValue)
    End Sub

    Private Sub inpVolumeflow1_Validated(sender As Object, e As EventArgs) Handles inpVolumeflow1.Validated
        ' Only the internal value is stored, so the binding data always holds the internal unit,
        ' not what is displayed.
        _bindingData.Volumeflow1 = inpVolumeflow1.InternalValue
    End Sub

    Private Sub inpVolumeflow2_Validated(sender As Object, e As EventArgs) Handles inpVolumeflow2.Validated
        _bindingData.Volumeflow2 = inpVolumeflow2.InternalValue
    End Sub

    Private Sub inpVolumeflow3_Validated(sender As Object, e As EventArgs) Handles inpVolumeflow3.Validated
        _bindingData.Volumeflow3 = inpVolumeflow3.InternalValue
    End Sub

    Private Sub inpVolumeflowStandby_Validated(sender As Object, e As EventArgs) Handles inpVolumeflowStandby.Validated
        _bindingData.VolumeflowStandby = inpVolumeflowStandby.InternalValue
    End Sub

    Private Sub inpVolumeflowEmerge_Validated(sender As Object, e As EventArgs) Handles inpVolumeflowEmerge.Validated
        _bindingData.VolumeflowEmerge = inpVolumeflowEmerge.InternalValue
    End Sub

    Private Sub lueFumeCupboards_Validated(sender As Object, e As EventArgs) Handles lueFumeCupboards.EditValueChanged
        ' The list passed is a fresh snapshot of `SupplyExtractAirItems`, taken at the moment of
        ' the change.
        Me.setComboValue(Of AbstractSupplyExtractAirData)(sender, SupplyExtractAirItems.ToArray, CurrentSupplyExtractAirItem)
    End Sub

    Private Sub lueDeviceFunctions_Validated(sender As Object, e As EventArgs) Handles lueDeviceFunctions.EditValueChanged
        Me.setComboValue(Of DeviceFunctionData)(sender, DeviceFunctionData.Values(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.DeviceFunctionContext, _assistentData.Room.RoomPressureControl), _bindingData.DeviceFunction)
    End Sub

    Private Sub lueControlComponents_Validated(sender As Object, e As EventArgs) Handles lueControlComponents.EditValueChanged
        Me.setComboValue(Of ControlComponentData)(sender, ControlComponentData.Values(_bindingData.RoomSystem, _bindingData.Quantity, _assistentData.RmfExists), _bindingData.ControlComponent)
    End Sub

    Private Sub lueAdditionalFunctions_Validated(sender As Object, e As EventArgs) Handles lueAdditionalFunctions.EditValueChanged
        ' The current additional function is passed into the list query itself, so the allowed
        ' options can depend on what is already selected.
        Me.setComboValue(Of AdditionalFunctionData)(sender, AdditionalFunctionData.Values(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.Quantity, _assistentData.RmfExists, _assistentData.FumeCupboardWithFHExists, _bindingData.AdditionalFunction), _bindingData.AdditionalFunction)
    End Sub

    Private Sub lueControlPanels_Validated(sender As Object, e As EventArgs) Handles lueControlPanels.EditValueChanged
        Me.setComboValue(Of ControlPanelData)(sender, ControlPanelData.Values(_bindingData.RoomSystem, _bindingData.ControlPanelContext), _bindingData.ControlPanel)
    End Sub

    Private Sub lueControlPanelAdapter_Validated(sender As Object, e As EventArgs) Handles lueControlPanelAdapter.EditValueChanged
        ' The adapter list is computed from both the current adapter and the current control
        ' panel, so changing the panel can change which adapters are offered.
        Me.setComboValue(Of ControlPanelAdapterData)(sender, ControlPanelAdapterData.Values(_bindingData.ControlPanelAdapter, _bindingData.ControlPanel), _bindingData.ControlPanelAdapter)
    End Sub

#End Region

End Class
