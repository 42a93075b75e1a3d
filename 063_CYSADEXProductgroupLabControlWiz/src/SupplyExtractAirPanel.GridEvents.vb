' Event handlers and helpers for the supply/extract air panel. Copying a device item gives the
' copy a unique "Name (n)" suffix. Selecting a row in the volume-flow controller grid rebuilds the
' order code, device limits and product media through GridRowSelected. The overview grid's display
' text and warning colours are derived from the balances in _bindingData and the values in
' _overviewDictionary. Focus handling shares the flags _BindingContextChangedToNothing and
' _ResultUpdateInProgress with other parts of the class, and row selection only reacts once the
' focused-row appearance has been switched on by a click.
Imports System.Text
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Forms.Validation
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports CYSADEX.Core.Forms.Controls.MediaView
Imports CYSADEX.Business.Units
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance

Partial Public Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private Sub cmdCopyFumeCupboard_Click(sender As Object, e As EventArgs) Handles cmdCopyFumeCupboard.Click
        ' The clone and the name list are both taken before the copy is added, so the list holds
        ' only the names that already exist. The clone still carries the original's name, and that
        ' name is in the list, so the copy cannot receive the same number.
        Dim FumeCupboardCopy As AbstractSupplyExtractAirData = DirectCast(CurrentSupplyExtractAirItem.Clone(), AbstractSupplyExtractAirData)
        Dim existingFumeCupboards As List(Of String) = SupplyExtractAirItems.Select(Function(fc) fc.Name).ToList()

        _assistentData.addSupplyExtractAirDevice(FumeCupboardCopy)
        ' The copy becomes the current item before it is renamed, so the new name and the empty Id
        ' go to the copy and leave the original unchanged.
        CurrentSupplyExtractAirItem = FumeCupboardCopy
        CurrentSupplyExtractAirItem.Name = generateCopyName(CurrentSupplyExtractAirItem.Name, txeName.Properties.MaxLength, existingFumeCupboards)
        CurrentSupplyExtractAirItem.Id = Guid.Empty
        _bindingData.AirSupplyExtractPart = 0
    End Sub

    ''' <summary>
    ''' When the data source was detached (see the BindingContextChanged handler), the flag is
    ''' re-evaluated and focus is put back on the previous row, so a rebinding does not move the
    ''' selection. GridRowSelected runs only while the focused-row appearance is on and no result
    ''' update is running.
    ''' </summary>
    Private Sub gridViewVolumeflowControllers_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gridViewVolumeflowControllers.FocusedRowChanged
        If _BindingContextChangedToNothing Then
            _BindingContextChangedToNothing = gridViewVolumeflowControllers.DataSource Is Nothing
            If Not e Is Nothing AndAlso e.PrevFocusedRowHandle >= 0 Then
                gridViewVolumeflowControllers.FocusedRowHandle = e.PrevFocusedRowHandle
            End If
        End If

        If gridViewVolumeflowControllers.OptionsSelection.EnableAppearanceFocusedRow AndAlso _ResultUpdateInProgress = False Then
            'selected row changed
            GridRowSelected()
        End If
    End Sub

    ''' <summary>
    ''' Records whether the grid lost its data source, for the next FocusedRowChanged.
    ''' </summary>
    Private Sub gridVolumeflowControllers_BindingContextChanged(sender As Object, e As EventArgs) Handles gridVolumeflowControllers.BindingContextChanged
        _BindingContextChangedToNothing = gridViewVolumeflowControllers.DataSource Is Nothing
    End Sub

    Private Sub gridViewVolumeflowControllers_Click(sender As Object, e As EventArgs) Handles gridViewVolumeflowControllers.Click
        ' Until the first click, the focused row is not shown as selected. The first click turns
        ' the appearance on, resets the order-code text colour and applies the row, which is why
        ' FocusedRowChanged ignores earlier focus moves.
        If Not gridViewVolumeflowControllers.OptionsSelection.EnableAppearanceFocusedRow Then
            ChangeSelectionAppearance(gridViewVolumeflowControllers, True)
            txeOrdercode.ForeColor = Color.Black
            GridRowSelected()
        End If
    End Sub

    ''' <summary>
    ''' Pushes the focused controller row into _bindingData: order code, dimension, device
    ''' volume-flow limits and noise values. It finishes by refreshing the product media. Without a
    ''' focused row, all of these are cleared to Nothing or 0 and the media view is emptied.
    ''' </summary>
    Private Sub GridRowSelected()
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        Dim row As DataRow = gridViewVolumeflowControllers.GetDataRow(gridViewVolumeflowControllers.FocusedRowHandle)
        If row Is Nothing Then
            _bindingData.OrderCode = Nothing
            _bindingData.Dimension = Nothing
            _bindingData.DeviceVolumeflowMin = 0
            _bindingData.DeviceVolumeflowMax = 0
            _bindingData.DeviceRadiatedNoise = 0
            _bindingData.DeviceGeneratedNoise = 0
        Else
            Dim series As String = CType(row("Series"), String)
            Dim seriesAlias As String = CType(row("SeriesAlias"), String)
            Dim dimension As String = CType(row("Dimension"), String)
            Dim minVolumeflow As UnitValue = CType(row("Vmin"), UnitValue)
            Dim maxVolumeflow As UnitValue = CType(row("Vmax"), UnitValue)
            ' These are read untyped because they may be DBNull; they are checked with IsDBNull
            ' before being cast further down.
            Dim minMinVolumeflow = row("Vminmin") 'no restrictions for TGC/TSC air supply, Vminmin has importance for TGC/TSC air extract
            Dim maxMaxVolumeflow = row("Vmaxmax") 'no restrictions for TGC/TSC air supply, Vmaxmax has importance for TGC/TSC air extract
            Dim radiatedNoise As String = CType(row("RadiatedNoise"), String)
            Dim generatedNoise As String = CType(row("GeneratedNoise"), String)

            ' The order code is rebuilt from the row's series when the binding data's Boolean
            ' default indexer returns False for this series and dimension, or when the current
            ' series is "RN-2014". Otherwise the existing order code is kept and only the
            ' volume-flow options below are updated.
            If Not _bindingData(CType(row("Series"), String), CType(row("Dimension"), String), Nothing) OrElse _bindingData.OrderCode.Serie.Equals("RN-2014") Then
                _bindingData.OrderCode = _bindingData.getOrdercode(series)
                If {"TVJ-Lab-2014", "TVT-Lab-2014", "VME-Lab-2014"}.Contains(_bindingData.OrderCode.Serie) Then
                    ' The dimension has the form "WIDTHxHEIGHT". For example, "600x300" gives
                    ' split = {"600", "300"}, which go into part 02 options 01 and 02. A dimension
                    ' that does not split into exactly two pieces leaves those options unchanged.
                    Dim split As String() = dimension.Split(CType("x", Char))

                    If Not split Is Nothing AndAlso split.Count = 2 Then
                        If _bindingData.OrderCode.Serie = "TVT-Lab-2014" Then
                            TVT_needs_SD(split(0), split(1))
                        End If

                        _bindingData.OrderCode.GetPart("02").GetOption("01").SetCurrent(split(0))
                        _bindingData.OrderCode.GetPart("02").GetOption("02").SetCurrent(split(1))
                    End If
                ElseIf {"TVLK-Lab-2014", "VMLK-Lab-2014"}.Contains(_bindingData.OrderCode.Serie) Then
                    ' These series use "a-b" dimensions, whose second value goes into option 03
                    ' instead of 02.
                    Dim split As String() = dimension.Split(CType("-", Char))
                    If Not split Is Nothing AndAlso split.Count = 2 Then
                        _bindingData.OrderCode.GetPart("02").GetOption("01").SetCurrent(split(0))
                        _bindingData.OrderCode.GetPart("02").GetOption("03").SetCurrent(split(1))
                    End If
                ElseIf {"RN-2014"}.Contains(_bindingData.OrderCode.Serie) Then
                    ' The alias decides part 01 option 00: "RNS" selects "S", every other alias
                    ' selects "none". The whole dimension string goes into part 02 option 01
                    ' unchanged.
                    If "RNS".Equals(seriesAlias) Then
                        _bindingData.OrderCode.GetPart("01").GetOption("00").SetCurrent("S")
                    Else
                        _bindingData.OrderCode.GetPart("01").GetOption("00").SetCurrent("none")
                    End If
                    _bindingData.OrderCode.GetPart("02").GetOption("01").SetCurrent(dimension)
                End If
                _bindingData.Dimension = dimension
            End If
            ' Vmin and Vmax are always written into part 08, whether or not the order code was
            ' rebuilt. Project settings for LabControlPart are applied afterwards, so they act on
            ' the finished order code.
            _bindingData.OrderCode.GetPart("08").GetOption("01").SetCurrentSignatureValue(minVolumeflow.Value, True)
            _bindingData.OrderCode.GetPart("08").GetOption("02").SetCurrentSignatureValue(maxVolumeflow.Value, True)
            CType(projectService.GetProjectItem().Settings(LabControlPart.ToString()), CYSADEX.Core.ProjectSetting).ApplySettings(_bindingData.OrderCode)
            ' A standard controller with a non-constant volume flow takes its device limits from
            ' Vminmin/Vmaxmax. All other combinations use Vmin/Vmax. A DBNull limit becomes NaN,
            ' and the values are converted into _systemOfUnits.
            If ControllerTypeData.STANDARDCONTROLLER.Equals(_bindingData.ControllerType) AndAlso
            Not VolumeflowTypeData.CONSTANT.Equals(_bindingData.VolumeflowType) Then 'Minimum volumeflow = Minimum mimimum volumeflow, Vminmin = 0 -> minimum controller volumeflow is also 0
                _bindingData.DeviceVolumeflowMin = If(IsDBNull(minMinVolumeflow), Double.NaN, CType(minMinVolumeflow, UnitValue).ValueAs(_systemOfUnits))
                _bindingData.DeviceVolumeflowMax = If(IsDBNull(maxMaxVolumeflow), Double.NaN, CType(maxMaxVolumeflow, UnitValue).ValueAs(_systemOfUnits))
            Else
                _bindingData.DeviceVolumeflowMin = If(IsDBNull(minVolumeflow), Double.NaN, minVolumeflow.ValueAs(_systemOfUnits))
                _bindingData.DeviceVolumeflowMax = If(IsDBNull(maxVolumeflow), Double.NaN, maxVolumeflow.ValueAs(_systemOfUnits))
            End If
            ' TryParse writes 0 into the target when the text is not a number, so unparsable noise
            ' values show as 0.
            Double.TryParse(radiatedNoise, _bindingData.DeviceRadiatedNoise)
            Double.TryParse(generatedNoise, _bindingData.DeviceGeneratedNoise)

        End If
        ' Runs for both branches, so the media view always follows the current order code.
        SetMedia(_bindingData.OrderCode)
    End Sub
    ''' <summary>
    ''' Sets part 14 option 01 to "SD" for large TVT sizes and never clears it. Widths 800–1000
    ''' always get it. Widths 500–700 get it only when the height is strictly above 200: 600x250
    ''' does, 600x200 does not. Width 400 gets it only at height 400. For widths 500–700, the height
    ''' must parse as a number, because Double.Parse throws otherwise.
    ''' </summary>
    Private Sub TVT_needs_SD(width As String, height As String)
        Select Case width
            Case "800", "900", "1000"
                _bindingData.OrderCode.GetPart("14").GetOption("01").SetCurrent("SD")
            Case "500", "600", "700"
                If Double.Parse(height) > 200.0 Then
                    _bindingData.OrderCode.GetPart("14").GetOption("01").SetCurrent("SD")
                End If
            Case "400"
                If height = "400" Then
                    _bindingData.OrderCode.GetPart("14").GetOption("01").SetCurrent("SD")
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Stores the expansion state. The three diversity-factor layout items are shown only when the
    ''' panel is expanded and the binding data marks the factor as visible. The overview data is
    ''' then rebuilt, because the grid content depends on Expanded (see CustomColumnDisplayText),
    ''' and the layout is refreshed.
    ''' </summary>
    Private Sub scpVolumeflowOverview_ExpansionChanged(ByVal sender As CYSADEX.Core.Forms.Controls.ContentPanels.SemiCollapsablePanel, ByVal expanded As Boolean) Handles scpVolumeflowOverview.ExpansionChanged
        If Not _bindingData Is Nothing Then
            _bindingData.IsVolumeflowOverviewExpanded = expanded

            If expanded AndAlso _bindingData.IsDiversityFactorVisible Then
                lciDiversityFactor.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                lciInfoDiversityFactor.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                esiDiversityFactor.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                lciDiversityFactor.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                lciInfoDiversityFactor.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                esiDiversityFactor.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            UpdateOverviewGridData()

            lcMain.Refresh()
        End If
    End Sub

    Private Sub sccVolumeflowControllersSplit_SplitGroupPanelCollapsed(sender As Object, e As DevExpress.XtraEditors.SplitGroupPanelCollapsedEventArgs) Handles sccVolumeflowControllersSplit.SplitGroupPanelCollapsed
        ' The binding data keeps the expanded state, which is the inverse of the collapsed flag.
        _bindingData.IsSelectedProductExpanded = Not e.Collapsed
    End Sub

    Private Sub cmdRoomBalance_Click(sender As Object, e As EventArgs) Handles cmdRoomBalance.Click
        Dim printingService As CYSADEX.Core.IPrintingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.IPrintingService)()

        ' DoEvents lets the wait cursor appear before report data is built and printed, which can
        ' take a while.
        Me.FindForm().UseWaitCursor = True
        Application.DoEvents()

        Dim theLLRoomBalanceData As LLRoomBalanceData = Nothing
        Try
            theLLRoomBalanceData = New LLRoomBalanceData(_assistentData)
            printingService.PrintReport(theLLRoomBalanceData.LLRoomDataHeaderTable, theLLRoomBalanceData.ListDetailsTables, CYSADEX.Core.PrintOptions.ReportWithLogo, Me.FindForm().Handle)

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(Me.FindForm(), ex.Message, cmdRoomBalance.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on failure, so the report data is disposed and the wait cursor
            ' reset in both cases.
            If Not theLLRoomBalanceData Is Nothing Then
                theLLRoomBalanceData.Dispose()
            End If
            Me.FindForm().UseWaitCursor = False
        End Try

    End Sub
    Private Sub gridViewVolumeflowControllers_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gridViewVolumeflowControllers.CustomDrawRowIndicator
        ' Hides the focus arrow in the row indicator while the selection appearance is off,
        ' matching the unselected look used before the first click.
        If Not gridViewVolumeflowControllers.OptionsSelection.EnableAppearanceFocusedRow Then
            e.Info.ImageIndex = -1
        End If
    End Sub

    Private Sub gridViewVolumeflowOverview_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gridViewVolumeflowOverview.CustomColumnDisplayText
        If "Description".Equals(e.Column.FieldName) Then
            'translation of description some values
            translateProperty(e.DisplayText, CStr(e.Value), Nothing, False, Nothing, Nothing, Nothing)
        ElseIf TypeOf (e.Value) Is UnitValue Then
            Dim uv As UnitValue = CType(e.Value, UnitValue)
            ' When the overview is expanded, each grid row maps to its own balance by list source
            ' index. When collapsed, every row is checked against RequiredAir.
            Dim b As IStaticBalance = If(scpVolumeflowOverview.Expanded, _bindingData.RoomBalanceOverview(e.ListSourceRowIndex), _bindingData.RequiredAir)

            ' Negative required supply or extract balances are displayed as "0". For example, a
            ' required extract value of -50 shows as 0.
            If uv.Value < 0 AndAlso (IStaticBalance.EBalanceType.RequiredRoomExtractAirBalance.Equals(b.BalanceType) OrElse
                                                                                          IStaticBalance.EBalanceType.RequiredRoomSupplyAirBalance.Equals(b.BalanceType)) Then
                e.DisplayText = "0"
            ElseIf uv.Value = 0 AndAlso IStaticBalance.EBalanceType.RequiredRoomAirBalance.Equals(b.BalanceType) AndAlso _assistentData.Room.ExhaustBalanceOptimization Then
                Dim resultantExhaustBalance As IDictionary(Of String, UnitValue) = Nothing
                _overviewDictionary.TryGetValue(IStaticBalance.EBalanceType.ResultantRoomAirBalance, resultantExhaustBalance)
                If Not resultantExhaustBalance Is Nothing Then
                    e.DisplayText = resultantExhaustBalance("VmaxUV").CurrentValue.ToString()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Colours a UnitValue cell with the configured warning colour when any of the four balance
    ''' checks below reports a mismatch. Otherwise the default appearance is left untouched.
    ''' </summary>
    Private Sub gridViewVolumeflowOverview_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles gridViewVolumeflowOverview.RowCellStyle
        If TypeOf (e.CellValue) Is UnitValue Then
            Dim view As GridView = DirectCast(sender, GridView)
            ' The grid may be sorted, so the row handle is mapped to the data-source index before
            ' the balance is looked up.
            Dim rowIndex As Integer = view.GetDataSourceRowIndex(e.RowHandle)
            Dim collection As ICollection(Of IStaticBalance) = DirectCast(view.DataSource, ICollection(Of IStaticBalance))
            Dim b As IStaticBalance = collection(rowIndex)


            Dim settingsApiService As CYSADEX.Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            Dim warningSKColor = settingsApiService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsApplicationData)(Nothing).WarningColor
            ' The settings colour is split into alpha and RGB channels to build a System.Drawing
            ' colour.
            Dim warningColor As Color = Color.FromArgb(warningSKColor.Alpha, warningSKColor.Red, warningSKColor.Green, warningSKColor.Blue)


            ' Checks one and three flag a summed supply or extract value below its minimum
            ' requirement. Checks two and four flag a required balance differing from its
            ' resultant. Each applies only for one control type and one binding class, and only to
            ' the listed row types.
            If Not (IsWarningCondition(ControlTypeData.INPUT, GetType(RoomControlInputPanelDatabinding), b, {IStaticBalance.EBalanceType.SumSupplyAirBalanceInput, IStaticBalance.EBalanceType.ResultantRoomAirBalance}, IStaticBalance.EBalanceType.SumSupplyAirBalanceInput, IStaticBalance.EBalanceType.MinimumRequiredSupplyAirBalance, e.Column.FieldName, False, False, False) _
                OrElse IsWarningCondition(ControlTypeData.INPUT, GetType(RoomControlOutputPanelDatabinding), b, {IStaticBalance.EBalanceType.RequiredRoomExtractAirBalance, IStaticBalance.EBalanceType.ResultantRoomExtractAirBalance, IStaticBalance.EBalanceType.AirTransferBalance}, IStaticBalance.EBalanceType.RequiredRoomExtractAirBalance, IStaticBalance.EBalanceType.ResultantRoomExtractAirBalance, e.Column.FieldName, True, True, False) _
                OrElse IsWarningCondition(ControlTypeData.OUTPUT, GetType(RoomControlOutputPanelDatabinding), b, {IStaticBalance.EBalanceType.SumExtractAirBalanceOutput, IStaticBalance.EBalanceType.ResultantRoomAirBalance}, IStaticBalance.EBalanceType.SumExtractAirBalanceOutput, IStaticBalance.EBalanceType.MinimumRequiredExtractAirBalance, e.Column.FieldName, False, False, False) _
                OrElse IsWarningCondition(ControlTypeData.OUTPUT, GetType(RoomControlInputPanelDatabinding), b, {IStaticBalance.EBalanceType.RequiredRoomSupplyAirBalance, IStaticBalance.EBalanceType.ResultantRoomSupplyAirBalance, IStaticBalance.EBalanceType.AirTransferBalance}, IStaticBalance.EBalanceType.RequiredRoomSupplyAirBalance, IStaticBalance.EBalanceType.ResultantRoomSupplyAirBalance, e.Column.FieldName, True, True, False)) Then
                Return
            End If

            e.Appearance.ForeColor = warningColor
        End If

    End Sub


    ''' <summary>
    ''' Compares two overview values for the cell's column (valueName). It returns True only when
    ''' the room's control type matches, _bindingData is exactly bindingType, the row's balance type
    ''' is listed, and both dictionary entries exist. Any failed gate gives False. Example with
    ''' checkEquality and nullifyValue1: v1 = -20 becomes 0, v2 = 0, so there is no warning. Example
    ''' without checkEquality: v1 = 300, v2 = 350, so 300 &lt; 350 gives a warning.
    ''' </summary>
    Private Function IsWarningCondition(controlType As ControlTypeData, bindingType As Type, balance As IStaticBalance, balanceTypes As IStaticBalance.EBalanceType(), valueType1 As IStaticBalance.EBalanceType, valueType2 As IStaticBalance.EBalanceType, valueName As String, checkEquality As Boolean, nullifyValue1 As Boolean, nullifyValue2 As Boolean) As Boolean
        If controlType.Equals(_assistentData.Room.ControlType) Then
            If _bindingData.GetType().Equals(bindingType) Then
                If balanceTypes.Contains(balance.BalanceType) Then
                    If _overviewDictionary.ContainsKey(valueType1) AndAlso _overviewDictionary.ContainsKey(valueType2) Then
                        Dim v1 As Double = _overviewDictionary(valueType1)(valueName).CurrentValue
                        Dim v2 As Double = _overviewDictionary(valueType2)(valueName).CurrentValue

                        If nullifyValue1 AndAlso v1 < 0 Then
                            v1 = 0
                        End If
                        If nullifyValue2 AndAlso v2 < 0 Then
                            v2 = 0
                        End If

                        If checkEquality Then
                            Return v1 <> v2
                        Else
                            Return v1 < v2
                        End If

                    End If
                End If
            End If
        End If

        Return False
    End Function

    Private Sub ttcFumeCupboardTips_GetActiveObjectInfo(sender As Object, e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles ttcFumeCupboardTips.GetActiveObjectInfo
        ' The tooltip is computed from the grid under the mouse, so the handler works with
        ' whichever grid the controller is attached to.
        Dim view As GridView = DirectCast(DirectCast(e.SelectedControl, DevExpress.XtraGrid.GridControl).DefaultView, GridView)
        Dim hInfo As GridHitInfo = view.CalcHitInfo(e.ControlMousePosition)

        If hInfo.InRow OrElse hInfo.InRowCell Then
            If ("colStateImage".Equals(hInfo.Column.Name)) Then
                Dim idx As Integer = view.GetDataSourceRowIndex(hInfo.RowHandle)
                ' As in RowCellStyle, the row handle is converted to a data-source index before
                ' indexing the bound collection.
                Dim device As AbstractSupplyExtractAirData = DirectCast(DirectCast(view.DataSource, ICollection).Cast(Of Object)()(idx), AbstractSupplyExtractAirData)
                If Not device.IsValid Then
                    ' Only invalid devices get a tooltip, built from their validations. The
                    ' device's hash code serves as the tooltip's object key.
                    e.Info = New DevExpress.Utils.ToolTipControlInfo(device.GetHashCode(), ValidationTextBuilder.GetInstance().GetTooltipMessage(device.Validations, True, False), ValidationTextBuilder.GetInstance().GetTooltipTitle(device.Validations, True), DevExpress.Utils.ToolTipIconType.Question)
                End If
            End If
        End If
    End Sub

    Private Sub gridViewFumeCupboards_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles gridViewFumeCupboards.CustomUnboundColumnData
        If "colStateImage".Equals(e.Column.Name) Then
            Dim device As AbstractSupplyExtractAirData = DirectCast(e.Row, AbstractSupplyExtractAirData)
            ' Warning icon for invalid devices, empty image otherwise. The tooltip above explains
            ' the warning on hover.
            e.Value = If(device.IsValid, My.Resources.None, My.Resources.Warning)

        End If
    End Sub

    Private Sub gridViewControlPanels_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles gridViewControlPanels.CustomUnboundColumnData
        If "colImage".Equals(e.Column.Name) Then
            Dim controlPanel As ControlPanelData = DirectCast(e.Row, ControlPanelData)
            Dim ordercode As String = controlPanel.OrdercodeAsString
            ' Rows without an order-code string show the empty image instead of the panel picture.
            e.Value = If(ordercode Is Nothing, My.Resources.None, controlPanel.Image)
        End If
    End Sub

    Private Sub gridViewControlPanelAdapter_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles gridViewControlPanelAdapter.CustomUnboundColumnData
        If "colImageAdapter".Equals(e.Column.Name) Then
            Dim controlPanelAdapter As ControlPanelAdapterData = DirectCast(e.Row, ControlPanelAdapterData)
            Dim ordercode As String = controlPanelAdapter.OrdercodeAsString
            ' Same rule as for control panels: the adapter image is shown only when an order-code
            ' string exists.
            e.Value = If(ordercode Is Nothing, My.Resources.None, controlPanelAdapter.Image)
        End If
    End Sub

    Private Sub txeNameKeyDown(sender As Object, e As KeyEventArgs) Handles txeName.KeyDown
        If e.KeyCode = Keys.Right Then
            ' When the whole name is selected, Right moves the caret to the end of the text.
            If txeName.Text = txeName.SelectedText Then
                txeName.SelectionStart = txeName.Text.Length()
            End If
        End If
    End Sub

    Private Sub SetMedia(oc As CYSADEX.Core.Model.IOC.IOrderCode)
        Dim mediaService As CYSADEX.Core.Services.IMediaService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Services.IMediaService)()

        ' Without an order code, the media view gets an empty collection so the previous product's
        ' images disappear.
        If oc Is Nothing Then
            mevSelectedProdukt.Media = New CYSADEX.Core.Model.Media.MediaCollection()
        Else
            mevSelectedProdukt.Media = mediaService.GetMediaCollectionByOrderCode(oc, CYSADEX.Core.Model.Media.MediaType.Image)
        End If

        mevSelectedProdukt.Refresh()

    End Sub

    Private Function invertVisiblity(visibility As ISupplyExtractAirPanelDatabinding.Visibility) As ISupplyExtractAirPanelDatabinding.Visibility
        ' NEVER maps to ALWAYS; every other value maps to NEVER.
        Return If(ISupplyExtractAirPanelDatabinding.Visibility.NEVER.Equals(visibility), ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS, ISupplyExtractAirPanelDatabinding.Visibility.NEVER)
    End Function

    ''' <summary>
    ''' Selection index 6 yields the context matching the room's control type (OUTPUT gives
    ''' RoomControlOutput). Index 7 yields the opposite context. Any other index yields Unknown.
    ''' </summary>
    Public Function GetAdditionalFunctionContext() As NamedBaseData.Context

        Dim result As NamedBaseData.Context = NamedBaseData.Context.Unknown
        If _assistentData.SelectedDataIndex = 6 Then
            If _assistentData.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
                result = NamedBaseData.Context.RoomControlOutput
            Else
                result = NamedBaseData.Context.RoomControlInput
            End If
        ElseIf _assistentData.SelectedDataIndex = 7 Then
            If _assistentData.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
                result = NamedBaseData.Context.RoomControlInput
            Else
                result = NamedBaseData.Context.RoomControlOutput
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds "Base (n)", where n is the lowest copy number not yet used among otherNames. If no
    ''' list is given, only the original name is considered. For existing names {"Hood", "Hood
    ''' (1)"}, copying "Hood" or "Hood (1)" both give "Hood (2)".
    ''' </summary>
    Private Function generateCopyName(originalName As String, maxLength As Integer, Optional otherNames As List(Of String) = Nothing) As String
        Dim result As New StringBuilder()
        Dim namesList As List(Of String) = If(otherNames Is Nothing, New List(Of String) From {originalName}, otherNames)
        Dim lowestUnusedCopyCount As Integer = getLowestUnsusedCopyCount(namesList)
        Dim originalCopyCount As Integer = getCopyCountFromString(originalName)

        ' For "Hood (1)", the copy count is 1, so 1 digit + 3 characters (" (", ")") are cut off,
        ' leaving "Hood".
        If originalCopyCount > Integer.MinValue Then
            'name already seems to be a copy name, except possibly for the highest unused copy count counter
            result.Append(originalName.Substring(0, originalName.Length - (originalCopyCount.ToString().Length + 3)))
        Else
            result.Append(originalName)
        End If

        ' If the base plus " (n)" would exceed maxLength, the base is shortened so that base +
        ' "..." + " (n)" is exactly maxLength. For example, with maxLength 20 and n = 2, the base
        ' is cut to 13 characters, then "..." and " (2)" are appended.
        If result.Length > maxLength - (lowestUnusedCopyCount.ToString().Length + 3) Then
            result.Length = maxLength - (lowestUnusedCopyCount.ToString().Length + 6)
            result.Append("...")
        End If
        result.Append(" (").Append(lowestUnusedCopyCount).Append(")")

        Return result.ToString()
    End Function

    ''' <summary>
    ''' Returns the smallest positive number that no name carries as its "(n)" suffix. Names without
    ''' a number count as Integer.MinValue and block nothing. An empty list gives 1.
    ''' </summary>
    Private Function getLowestUnsusedCopyCount(names As List(Of String)) As Integer
        Dim copyCounts As New List(Of Integer)

        For Each name As String In names
            copyCounts.Add(getCopyCountFromString(name))
        Next

        ' With n names, at most n numbers are taken, so one of 1..n+1 is always free.
        For i = 1 To copyCounts.Count() + 1
            If Not copyCounts.Contains(i) Then
                Return i
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Reads the number in the last parentheses when ")" is the final character. For example, "Hood
    ''' (3)" gives 3. "Hood", "Hood (a)" and "(2) Hood" give Integer.MinValue, which callers treat
    ''' as "no copy number".
    ''' </summary>
    Private Function getCopyCountFromString(name As String) As Integer
        Dim open As Integer = name.LastIndexOf("(")
        Dim close As Integer = name.LastIndexOf(")")
        Dim result As Integer = Integer.MinValue

        If open > -1 AndAlso close = name.Length() - 1 Then
            If Not Integer.TryParse(name.Substring(open + 1, close - open - 1), result) Then
                result = Integer.MinValue
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Changes nothing when the layout item has no control or the control already has the requested
    ''' state.
    ''' </summary>
    Private Sub SetControlEnabled(control As DevExpress.XtraLayout.LayoutControlItem, enabled As Boolean)
        'disabled controls appear 'almost invisible' in certain settings of the WindowsXP theme and with Opacity, so
        'enabled attribute of child control is adjusted according to parent control

        'disabling a control forces an update of all the parent layoutgroup if the layout is cusomizabled which causes jumping layouts, therefore enable control first
        If Not control.Control Is Nothing AndAlso Not enabled = control.Control.Enabled Then
            control.Control.Enabled = enabled
            control.Control.Enabled = enabled

            control.TextVisible = control.TextVisible 'force update
        End If
    End Sub


End Class
