' Handles the areas and zones tree of the panel: focusing a node loads the chosen area or zone
' into the form, shows or hides the layout groups that suit it, and binds the supply and exhaust
' selection controls to that zone's data. The focus handler sets _SelectedArea, _SelectedZone and
' _SelectedZoneData, and the other routines here read these fields. _bChangeZone is raised while
' checkboxes are filled from the model, and the focus handler ignores node changes while it is
' True. The copy routine applies _ZoneToCopy to every selected zone, then calls the focus handler
' itself to refresh the form.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Productgroup.LabControl.Common.Forms
Imports CYSADEX.Productgroup.LabControl.Common.Panels
Imports CYSADEX.Productgroup.LabControl.Common.Presentation
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Tools
Imports NLog

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

    Private Sub trlAerasZones_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles trlAerasZones.FocusedNodeChanged

        ' With single selection active, zone nodes left selected from an earlier multi-select copy
        ' are cleared; area nodes stay selected.
        If trlAerasZones.OptionsSelection.MultiSelect = False Then

            ' The loop runs backwards because deselecting a node removes it from Selection, which
            ' would shift the indices of a forward loop.
            For i = trlAerasZones.Selection.Count - 1 To 0 Step -1

                If TypeOf DirectCast(trlAerasZones.GetDataRecordByNode(trlAerasZones.Selection(i)), MyRecord).MyObject Is Zone Then

                    trlAerasZones.Selection(i).Selected = False

                End If

            Next

        End If

        ' Pumps pending window messages, so the deselection above is repainted before the slower
        ' reload below.
        System.Windows.Forms.Application.DoEvents()

        ' A Nothing node, as passed after a copy with no node to refocus, stops here, so only the
        ' deselection above takes effect.
        If _bChangeZone = False AndAlso e.Node IsNot Nothing Then

            Cursor = Cursors.WaitCursor
            _SelectedNode = e.Node

            ' Zone layout is the default; the area branch below hides these groups again, and the
            ' result list view is hidden in every case.
            lcgOperatingUnits.Visibility = LayoutVisibility.Always
            lcgSensors.Visibility = LayoutVisibility.Always
            lcgZoneCriteria.Visibility = LayoutVisibility.Always
            lcgProductResultListView.Visibility = LayoutVisibility.Never
            lcgHeatingCoolingValves.Visibility = LayoutVisibility.Always

            ' Layout of the tab control is suspended during the reload, so every exit path below
            ' must call ResumeLayout.
            SupplyAir.SuspendLayout()

            ' Area and zone checks are separate Ifs, not Else branches, because the zone branches
            ' also depend on the project type.
            If TypeOf (DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord)).MyObject Is Area Then

                _SelectedArea = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Area)
                _SelectedZone = Nothing
                _BindingData.SelectedNode = _SelectedArea

                lcgOperatingUnits.Visibility = LayoutVisibility.Never
                lcgSensors.Visibility = LayoutVisibility.Never
                lcgZoneCriteria.Visibility = LayoutVisibility.Never
                lcgVolumeFlowGrid.Visibility = LayoutVisibility.Never
                lcgProductResultListView.Visibility = LayoutVisibility.Never
                lcgHeatingCoolingValves.Visibility = LayoutVisibility.Never

                chkCentralWaterTemperatureSensor.Checked = _SelectedArea.CentralWaterTemperatureSensor
                chkCentralOutdoorAirTemperatureSensor.Checked = _SelectedArea.CentralOutdoorTemperatureSensor

                PrepareItemsForAreas()

            End If

            ' XAir projects have no area above a zone, so _SelectedArea is cleared; other project
            ' types take the area from the zone's parent node.
            If _BindingData.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.XAir Then

                If TypeOf (DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord)).MyObject Is Zone Then

                    _SelectedArea = Nothing

                    _SelectedZone = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Zone)
                    ' Every newly focused zone opens on its first tab; AllocateZoneDataSource
                    ' later applies this index to SupplyAir.
                    _SelectedZone.SelectedTabPage = 0
                    ' Only the XAir path binds the selection controls here; the other path binds
                    ' them later through AllocateZoneDataSource.
                    HideSegmentAirFlowController()
                    _SelectedZoneData = _SelectedZone.MyDataBindingSupply
                    lcgZoneCriteria.Text = String.Format(Translate("XAir_lcgZoneCriteria_Text_Zone"), _SelectedZone.ZoneName)
                    _BindingData.SelectedNode = _SelectedZone
                    PrepareItemsForZones()

                End If

            Else

                ' A zone without a parent node in a non-XAir project matches no branch, so the
                ' selection fields keep their previous values.
                If TypeOf (DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord)).MyObject Is Zone AndAlso e.Node.ParentNode IsNot Nothing Then

                    _SelectedArea = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node.ParentNode), MyRecord).MyObject, Area)
                    _SelectedZone = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Zone)
                    _SelectedZone.SelectedTabPage = 0
                    _SelectedZoneData = _SelectedZone.MyDataBindingSupply
                    lcgZoneCriteria.Text = String.Format(Translate("XAir_lcgZoneCriteria_Text_Area_Zone"), _SelectedArea.AreaName, _SelectedZone.ZoneName)
                    _BindingData.SelectedNode = _SelectedZone
                    ' Only the non-XAir path resets the controller kind to the first air flow
                    ' controller combo; the XAir path keeps the previous value.
                    _currentKindOfController = ControlSelectionCriteriaSupply.cmbAirFlowController1

                    PrepareItemsForZones()

                End If

            End If

            ' An area node never sets _SelectedZoneData, so this exit applies only when no zone
            ' has been loaded yet.
            If _SelectedZoneData Is Nothing Then
                SupplyAir.ResumeLayout()
                Cursor = Cursors.Default
                Return
            End If

            ' The controller under the current tag exists but has no product data, so the zone is
            ' not bound and the usual refresh below is skipped.
            If _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag()) AndAlso _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag()).GenericProductData Is Nothing Then
                SupplyAir.ResumeLayout()
                Cursor = Cursors.Default
                Return
            End If

            If TypeOf (DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord)).MyObject Is Zone Then

                AllocateZoneDataSource()

            End If

            ' The branch checkbox is enabled when either the supply or the exhaust segment
            ' controller is not "hidden"; when both are "hidden" it is disabled.
            chkPrecursorBranchControlling.Enabled = (ControlSelectionCriteriaSupply.MyDataSource.CurrentSegmentAirFlowController.Presentation <> "hidden" OrElse ControlSelectionCriteriaExhaust.MyDataSource.CurrentSegmentAirFlowController.Presentation <> "hidden")

            ' The restore calls run after the data sources are bound, so they work on the newly
            ' focused zone.
            RestoreSelectedXAirOperatingUnits()
            RestoreSelectedXAirSensors()

            SetLastSelectedVolumeFlowController()

            SupplyAir.ResumeLayout()

            ' Events on both selection controls are enabled again only after all data has been
            ' loaded, which keeps load steps from firing change handlers.
            ControlSelectionCriteriaSupply.SupressEvent = False
            ControlSelectionCriteriaExhaust.SupressEvent = False

            Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Binds the zone's supply and exhaust data to the two selection controls, with their events
    ''' suppressed during the switch.
    ''' </summary>
    Private Sub HideSegmentAirFlowController()

        If _SelectedZone IsNot Nothing Then

            ControlSelectionCriteriaSupply.SupressEvent = True
            ControlSelectionCriteriaExhaust.SupressEvent = True

            ' With no areas, option "02" of part "01" is made invisible and the segment controller
            ' key is set to "hidden" on both the supply and the exhaust data; this hidden state is
            ' what the check on the branch checkbox reads.
            If _BindingData.HasAreas = False Then
                _SelectedZone.MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("02").SetState(AccessState.Invisible)
                _SelectedZone.MyDataBindingSupply.CurrentSegmentAirFlowControllerKey = "hidden"
                _SelectedZone.MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("02").SetState(AccessState.Invisible)
                _SelectedZone.MyDataBindingExhaust.CurrentSegmentAirFlowControllerKey = "hidden"
            End If

            ControlSelectionCriteriaSupply.MyDataSource = _SelectedZone.MyDataBindingSupply
            ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZone.MyDataBindingExhaust

            ControlSelectionCriteriaSupply.SupressEvent = False
            ControlSelectionCriteriaExhaust.SupressEvent = False

        End If

    End Sub

    ''' <summary>
    ''' Sets item visibility and checkbox states for a focused zone; _SelectedZone must already be
    ''' set.
    ''' </summary>
    Private Sub PrepareItemsForZones()

        lciCentralOutdoorAirTempSensor.Visibility = LayoutVisibility.Never
        lciCentralWaterTempSensor.Visibility = LayoutVisibility.Never

        ' XAir projects cannot use branch controlling, so the option is hidden and the zone's flag
        ' is forced to False.
        If _BindingData.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.XAir Then
            lciPrecursorBranchControlling.Visibility = LayoutVisibility.Never
            lciPrecursorBranchControllingInfo.Visibility = LayoutVisibility.Never
            _SelectedZone.PrecursorBranchControlling = False
        Else
            lciPrecursorBranchControlling.Visibility = LayoutVisibility.Always
            lciPrecursorBranchControllingInfo.Visibility = LayoutVisibility.Always
        End If

        lciCommonExtractAirController.Visibility = LayoutVisibility.Never
        lciZoneModuleCover.Visibility = LayoutVisibility.Always
        lciXAirPCase230V.Visibility = LayoutVisibility.Always
        lciXAirPCaseC.Visibility = LayoutVisibility.Never

        ' _bChangeZone stays True while the checkboxes are set from the zone, so node changes
        ' raised meanwhile are ignored.
        _bChangeZone = True
        chkHeatingValve.Checked = _SelectedZone.HeatingValve
        chkCoolingValve.Checked = _SelectedZone.CoolingValve
        chkCombiValve.Checked = _SelectedZone.CombiValve
        chkWay6Valve.Checked = _SelectedZone.Way6Valve

        ' The first count covers the two sensor keys listed and the second covers the X-AIR-CP-2T
        ' units; the note below uses their sum.
        Dim xAirSensorsList = _SelectedZone.XAirSensors.ToList()
        Dim countXAirSensorsWithoutXsensSplitter = xAirSensorsList.Where(Function(x) (x.Key = "X-SENS-TEMP-RH-EXH" OrElse x.Key = "X-SENS-VOC")).Count()

        Dim xAirOperationUnits = _SelectedZone.XAirOperationUnits.ToList()
        Dim countXAirOu = xAirOperationUnits.Where(Function(x) x.Key = "X-AIR-CP-2T").Count()

        ' Example: one X-SENS-VOC sensor plus one X-AIR-CP-2T unit gives 2, which is above 1.
        ' The splitter box is then disabled only if the splitter is already ticked, so it
        ' cannot be unticked. When the sum is above 1 and no splitter is ticked, the box is
        ' enabled.
        If countXAirSensorsWithoutXsensSplitter + countXAirOu > 1 Then
            If _SelectedZone.XAirSensors.ContainsKey("X-SENS-SPLITTER") Then
                Me._chbXSensSplitter.Enabled = False
            Else
                Me._chbXSensSplitter.Enabled = True
            End If
        Else
            Me._chbXSensSplitter.Enabled = True
        End If

        _bChangeZone = False

        ' The 230V case item is visible for both zones and areas; only its caption differs, and
        ' PrepareItemsForAreas sets the area caption.
        chkXAIRPCASE230V.Text = Translate("XAir_chkXAIR-PCASE230V_Zone_Text")

    End Sub

    ''' <summary>
    ''' Mirrors PrepareItemsForZones for a focused area, showing the central sensor items and hiding
    ''' the zone module cover and the branch controlling items; _SelectedArea must already be set.
    ''' </summary>
    Private Sub PrepareItemsForAreas()

        lciCentralOutdoorAirTempSensor.Visibility = LayoutVisibility.Always
        lciCentralWaterTempSensor.Visibility = LayoutVisibility.Always

        lciPrecursorBranchControlling.Visibility = LayoutVisibility.Never
        lciPrecursorBranchControllingInfo.Visibility = LayoutVisibility.Never

        lciCommonExtractAirController.Visibility = LayoutVisibility.Never
        lciZoneModuleCover.Visibility = LayoutVisibility.Never
        lciXAirPCase230V.Visibility = LayoutVisibility.Always
        lciXAirPCaseC.Visibility = LayoutVisibility.Never

        ' _bChangeZone guards the checkbox update in the same way as in PrepareItemsForZones.
        _bChangeZone = True
        chkXAIRPCASE230V.Checked = _SelectedArea.XAIRPCASE230V
        chkXAIRPCASE230V.Text = Translate("XAir_chkXAIR-PCASE230V_Area_Text")

        _bChangeZone = False

    End Sub

    ''' <summary>
    ''' Clicking the sensors or operating units header resets its caption, and when the group is
    ''' collapsed it adds a summary of the checked editors to the caption.
    ''' </summary>
    Private Sub lcgAccessories_Click(sender As Object, e As EventArgs) Handles lcgSensors.Click, lcgOperatingUnits.Click

        Select Case DirectCast(sender, LayoutControlGroup).Name
            Case "lcgSensors"

                ' The caption is first formatted with an empty summary, so an expanded group shows
                ' no list.
                DirectCast(sender, LayoutControlGroup).Text = String.Format(Translate("XAir_lcgSensors_Text"), "")

                If DirectCast(sender, LayoutControlGroup).Expanded = False Then
                    DirectCast(sender, LayoutControlGroup).Text = String.Format(Translate("XAir_lcgSensors_Text"), GetAccessoriesLayoutControlGroupText(DirectCast(sender, LayoutControlGroup)))
                End If

            Case "lcgOperatingUnits"
                DirectCast(sender, LayoutControlGroup).Text = String.Format(Translate("XAir_lcgOperatingUnits_Text"), "")

                If DirectCast(sender, LayoutControlGroup).Expanded = False Then
                    DirectCast(sender, LayoutControlGroup).Text = String.Format(Translate("XAir_lcgOperatingUnits_Text"), GetAccessoriesLayoutControlGroupText(DirectCast(sender, LayoutControlGroup)))
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Joins the Name of every checked editor in the group, for example "chkA, chkB, " becomes
    ''' "chkA, chkB" after trimming; with none checked the result is an empty string.
    ''' </summary>
    Private Function GetAccessoriesLayoutControlGroupText(ByVal _layoutControlGroup As LayoutControlGroup) As String

        Dim strResult As String = String.Empty

        For Each controlItem As LayoutControlItem In _layoutControlGroup.Items

            ' Each item's control is cast to CheckEdit, so the group is expected to hold only
            ' checkbox items.
            If TypeOf controlItem Is LayoutControlItem AndAlso DirectCast(controlItem.Control, CheckEdit).CheckState = System.Windows.Forms.CheckState.Checked Then strResult += DirectCast(controlItem.Control, CheckEdit).Name & ", "

        Next

        ' Trim removes the trailing comma and space left by the last entry.
        Return strResult.Trim(","c, " "c)

    End Function

    ''' <summary>
    ''' Binds the selection controls to _SelectedZone, opens its remembered tab, and copies its
    ''' option flags into the checkboxes.
    ''' </summary>
    Private Sub AllocateZoneDataSource()

        If _SelectedZone IsNot Nothing Then

            Cursor = Cursors.WaitCursor

            ControlSelectionCriteriaSupply.SupressEvent = True
            ControlSelectionCriteriaExhaust.SupressEvent = True

            ControlSelectionCriteriaSupply.MyDataSource = _SelectedZone.MyDataBindingSupply
            ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZone.MyDataBindingExhaust

            ' -1 means no tab has been remembered yet; the first tab is opened and stored as the
            ' zone's choice.
            If _SelectedZone.SelectedTabPage = -1 Then
                SupplyAir.SelectedTabPageIndex = 0
                _SelectedZone.SelectedTabPage = 0
            Else
                SupplyAir.SelectedTabPageIndex = _SelectedZone.SelectedTabPage
            End If

            _bChangeZone = False
            chkPrecursorBranchControlling.Checked = _SelectedZone.PrecursorBranchControlling
            chkXAIRZMOCOVER.Checked = _SelectedZone.ZoneModuleCoverXAIRZMOCOVER
            chkXAIRPCASE230V.Checked = _SelectedZone.InstallationCaseXAIRPCASE230V

            ' A zone with no volume flow controllers leaves _CurrentVolumeFlowController
            ' unchanged.
            If _SelectedZoneData.VolumeFlowControllersNew.Count = 0 Then
                Cursor = Cursors.Default
                Return
            End If

            ' The current series is taken only when the controller under the selected tag exists
            ' and has product data; otherwise the earlier value stays.
            If _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag()) AndAlso _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag()).GenericProductData IsNot Nothing Then
                _CurrentVolumeFlowController = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag()).Serie
            End If

            Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Writes edited tree text back as the name of the area or zone behind the node, and updates
    ''' the selection fields on the way.
    ''' </summary>
    Private Sub trlAerasZones_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles trlAerasZones.CellValueChanged

        If TypeOf DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject Is Area Then

            _SelectedArea = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Area)
            _SelectedArea.AreaName = e.Value.ToString()

        Else

            ' When HasAsParent is True, the area of the parent node also becomes _SelectedArea;
            ' otherwise only the zone is updated.
            If e.Node.HasAsParent(e.Node) Then

                _SelectedArea = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node.ParentNode), MyRecord).MyObject, Area)
                _SelectedZone = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Zone)
                _SelectedZone.ZoneName = e.Value.ToString()

            Else

                _SelectedZone = DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Zone)
                _SelectedZone.ZoneName = e.Value.ToString()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Selected nodes get an AliceBlue background, which marks the targets during a multi-select
    ''' copy.
    ''' </summary>
    Private Sub trlAerasZones_NodeCellStyle(sender As Object, e As GetCustomNodeCellStyleEventArgs) Handles trlAerasZones.NodeCellStyle

        If e.Node.Selected Then

            e.Appearance.BackColor = Color.AliceBlue

        End If

    End Sub

    ''' <summary>
    ''' Zones that have data are drawn bold and the others regular; area nodes keep the default
    ''' font.
    ''' </summary>
    Private Sub trlAerasZones_CustomDrawNodeCell(sender As Object, e As CustomDrawNodeCellEventArgs) Handles trlAerasZones.CustomDrawNodeCell

        If TypeOf DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject Is Zone Then

            If DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(e.Node), MyRecord).MyObject, Zone).HasDatas Then

                e.Appearance.Font = New Font(e.Appearance.Font, FontStyle.Bold)

            Else

                e.Appearance.Font = New Font(e.Appearance.Font, FontStyle.Regular)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies _ZoneToCopy into each selected zone, clears the selection, switches back to single
    ''' selection and refreshes the form.
    ''' </summary>
    Private Sub CopyZones()

        Cursor = Cursors.WaitCursor

        ' _pastime is disposed before the copy starts, so it cannot be used again after this call.
        _pastime.Dispose()

        Dim source As Zone = _ZoneToCopy

        ' The loop runs backwards because each node is deselected at the end of its step, which
        ' removes it from Selection.
        For i As Integer = trlAerasZones.Selection.Count - 1 To 0 Step -1

            ' Non-XAir zones are found by matching _SelectedArea in Areas and then the zone in
            ' that area; XAir projects search the flat Zones list.
            If TypeOf DirectCast(trlAerasZones.GetDataRecordByNode(trlAerasZones.Selection(i)), MyRecord).MyObject Is Zone AndAlso _BindingData.ProjectType <> XAirControlWizardProjectData.ProjectTypeEnum.XAir Then

                ' A selected zone is copied only when an area is selected; with _SelectedArea set
                ' to Nothing the zone is skipped, though it is still deselected below.
                If TypeOf _SelectedArea Is Area Then

                    For Each _area As Area In _BindingData.Areas

                        If _area.Equals(_SelectedArea) Then

                            For Each _zone As Zone In _area.Zones

                                If _zone.Equals(DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(trlAerasZones.Selection(i)), MyRecord).MyObject, Zone)) Then

                                    CopyZone(source, _zone)

                                End If

                            Next

                        End If

                    Next

                End If

            Else

                For Each _zone As Zone In _BindingData.Zones

                    ' The type check repeats here because this branch also runs for area nodes,
                    ' which are then skipped.
                    If TypeOf DirectCast(trlAerasZones.GetDataRecordByNode(trlAerasZones.Selection(i)), MyRecord).MyObject Is Zone AndAlso _zone.Equals(DirectCast(DirectCast(trlAerasZones.GetDataRecordByNode(trlAerasZones.Selection(i)), MyRecord).MyObject, Zone)) Then

                        CopyZone(source, _zone)

                    End If

                Next

            End If

            trlAerasZones.Selection(i).Selected = False

        Next

        ' Multi-select is turned off before the handler call, so the handler also clears any zone
        ' nodes still selected.
        trlAerasZones.OptionsSelection.MultiSelect = False

        ' The focus handler is called directly with _SelectTreeListNodeForCopy as the new node to
        ' reload the form; if that field is Nothing, the handler only does its deselection step.
        trlAerasZones_FocusedNodeChanged(trlAerasZones, New FocusedNodeChangedEventArgs(Nothing, _SelectTreeListNodeForCopy))
        _SelectTreeListNodeForCopy = Nothing

        Cursor = Cursors.Default

    End Sub
End Class
