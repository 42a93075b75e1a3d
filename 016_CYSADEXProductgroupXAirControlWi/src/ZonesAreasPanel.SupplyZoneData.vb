' Mirrors supply-side selections of the selected zone onto its exhaust side whenever the supply
' selection control raises ZoneDataChanged. A button sender resets the zone's selection, while a
' lookup-edit sender is handled by its control name. Each handled case writes the matching exhaust
' order-code option or combo value while the exhaust control's SupressEvent is True, then calls
' AllocateZoneDataSource. Some cases finally refresh the product result list for the zone's
' selected controller. The handler reads and writes the shared fields _SelectedZone,
' _SelectedZoneData, _LastLookUpEdit, _CurrentVolumeFlowController and _CurrentControlComponent.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils

Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

#Region " members and properties "

#End Region

#Region " event handler "

    ''' <summary>
    ''' Handles both reset buttons and lookup edits of the supply selection control. The wait cursor
    ''' set below is put back to the default on each normal exit and before each rethrow.
    ''' </summary>
    Private Sub Supply_ZoneDataChanged(sender As Object, e As EventArgs) Handles ControlSelectionCriteriaSupply.ZoneDataChanged

        ' Stays False unless the handled case sets it. When True at the end, the product result
        ' list is shown for the current volume flow controller.
        Dim suppresUpdate As Boolean

        _LastLookUpEdit = Nothing 'set flag that we come out of ZoneDataChanged

        ' With no zone selected there is nothing to sync, so _LastLookUpEdit is left as Nothing.
        If _SelectedZone Is Nothing Then
            Return
        End If

        If TypeOf (sender) Is LookUpEdit Then
            _LastLookUpEdit = CType(sender, LookUpEdit) 'set flag which control runs the event handler
        End If

        Cursor = Cursors.WaitCursor

        ' Every later branch reads the zone's supply binding through _SelectedZoneData, so it is
        ' refreshed before any branching.
        _SelectedZoneData = _SelectedZone.MyDataBindingSupply

        ' A button sender means a reset. The results views are hidden, the zone's selection is
        ' undone, and the method returns before any supply-to-exhaust mirroring.
        If TypeOf (sender) Is SimpleButton Then
            'Reset of Selection unter Precurosor branch controlling
            lcgVolumeFlowGrid.Visibility = LayoutVisibility.Never
            lcgProductResultListView.Visibility = LayoutVisibility.Never

            'setzen und neu berechnen
            If chkPrecursorBranchControlling.Checked Then
                ' Part "03", option "00" is set to "checked" on both supply and exhaust, so the
                ' two sides keep the same state before the selection is undone.
                ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("03").GetOption("00").SetCurrent("checked")
                ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("03").GetOption("00").SetCurrent("checked")
            End If

            'Reset of Selectiondata in SelectedZone
            _SelectedZone.UndoSelection()

            'check if Precursor branch controlling , then recalculate
            If CType(sender, SimpleButton).Name = "btnUndo" Then
                ' Only the "btnUndo" button reapplies the zone's stored precursor branch
                ' controlling state and re-enables its checkbox. Other buttons just undo the
                ' selection.
                PrecursorBranchControllingTreatment(_SelectedZone.PrecursorBranchControlling)
                'set status PrecursorBranchControlling
                chkPrecursorBranchControlling.Enabled = True
                Me.HideSegmentAirFlowController()
            End If
            Cursor = Cursors.Default
            Return
        End If


        ' The current supply presentations are read from the order code by part and option:
        ' "04"/"01" for the zone module, "01"/"02" for the segment controller, "02"/"01" for the
        ' component and "03"/"01" for the control. Each case below compares against or copies one
        ' of these values.
        Dim newZonemodule As String = ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("04").GetOption("01").CurrentPresentation
        Dim newSegmentAirFlowController As String = ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").CurrentPresentation
        Dim newConponent As String = ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").CurrentPresentation
        Dim controllerControl As String = ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("03").GetOption("01").CurrentPresentation
        ' Dispatch goes by the lookup edit's Name. A name not listed below skips every case and
        ' falls through to the final update with suppresUpdate False.
        Dim whois As String = CType(sender, LookUpEdit).Name
        Select Case whois
            Case "cmbSegmentAirFlowController"
                ' The exhaust segment controller is set only while it is still "none", so an
                ' exhaust choice already made is not overwritten.
                If ControlSelectionCriteriaExhaust.MyDataSource.CurrentSegmentAirFlowController.Presentation = "none" Then

                    ControlSelectionCriteriaExhaust.SupressEvent = True

                    ' Supply controller names map to their exhaust counterparts: "TVZ" becomes
                    ' "TVA" and "TZ-Silenzio" becomes "TA-Silenzio". Any other key is copied
                    ' unchanged.
                    Select Case newSegmentAirFlowController
                        Case "TVZ"
                            ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("TVA")
                            ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController.EditValue = "TVA"
                        Case "TZ-Silenzio"
                            ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("TA-Silenzio")
                            ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController.EditValue = "TA-Silenzio"
                        Case Else
                            ControlSelectionCriteriaExhaust.MyDataSource.CurrentSegmentAirFlowControllerKey = newSegmentAirFlowController
                            ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController.EditValue = GetEditValue(sender)
                    End Select

                End If
                ' After the data source is reallocated, the exhaust binding's SelectedController
                ' is pointed at the exhaust combo, so its EditValue can later feed the volume flow
                ' controller used in the tail.
                Me.AllocateZoneDataSource()
                _SelectedZone.MyDataBindingExhaust.SelectedController = ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController

                'get state of Precursor branch controlling
                If ControlSelectionCriteriaSupply.MyDataSource.CurrentSegmentAirFlowController.Presentation <> "none" Then
                    chkPrecursorBranchControlling.Enabled = True
                End If
                ' Exhaust events are switched back on here, after the exhaust combo and binding
                ' are updated, so those writes do not re-enter exhaust handling.
                suppresUpdate = True
                ControlSelectionCriteriaExhaust.SupressEvent = False

            Case "cmbControl"
                ' Exhaust is rewritten only when its control component presentation differs from
                ' the supply value, which avoids redundant updates and reallocation.
                If Not ControlSelectionCriteriaExhaust.MyDataSource.CurentControlComponent.Presentation.Equals(controllerControl) Then

                    ControlSelectionCriteriaExhaust.SupressEvent = True

                    ControlSelectionCriteriaExhaust.MyDataSource.CurentControlComponentKey = CType(sender, LookUpEdit).EditValue.ToString
                    Try
                        If Not controllerControl.Equals("none") Then
                            ' A copy error here is swallowed, so the exhaust key set just above
                            ' still applies even if the combo cannot take the value.
                            ControlSelectionCriteriaExhaust.cmbControl.EditValue = ControlSelectionCriteriaSupply.cmbControl.EditValue
                        End If
                    Catch ex As Exception
                    End Try
                    Me.AllocateZoneDataSource()

                    ControlSelectionCriteriaExhaust.SupressEvent = False
                End If

                ' Supply's MyDataSource is rebound to the zone's supply binding, so it matches the
                ' binding that AllocateZoneDataSource has just set up.
                ControlSelectionCriteriaSupply.MyDataSource = _SelectedZone.MyDataBindingSupply
                ' Precursor branch controlling is disabled for the "0-10V" and "2-10V" components,
                ' because it is permitted only with direct mounting.
                If {"0-10V", "2-10V"}.Contains(ControlSelectionCriteriaSupply.MyDataSource.CurentControlComponent.Presentation) Then
                    'status Precursor branch controlling is permitted only in combination with direct mounting of control component
                    chkPrecursorBranchControlling.Enabled = False
                End If

            Case "cmbZoneModules"

                If Not ControlSelectionCriteriaExhaust.MyDataSource.CurentZoneModule.Presentation.Equals(newZonemodule) Then

                    ControlSelectionCriteriaExhaust.SupressEvent = True

                    ControlSelectionCriteriaExhaust.MyDataSource.CurentZoneModuleKey = CType(sender, LookUpEdit).EditValue.ToString
                    ' The exhaust zone module combo first gets the sender's raw EditValue. It is
                    ' then overwritten with the supply combo's value unless the supply module is
                    ' "none".
                    ControlSelectionCriteriaExhaust.cmbZoneModules.EditValue = CType(sender, LookUpEdit).EditValue
                    Try
                        If Not newZonemodule.Equals("none") Then
                            ControlSelectionCriteriaExhaust.cmbZoneModules.EditValue = ControlSelectionCriteriaSupply.cmbZoneModules.EditValue
                        End If
                    Catch ex As Exception
                    End Try
                    Me.AllocateZoneDataSource()

                    ControlSelectionCriteriaExhaust.SupressEvent = False
                End If
                ControlSelectionCriteriaSupply.MyDataSource = _SelectedZone.MyDataBindingSupply
                ' Zone module and control changes leave suppresUpdate False, so the product result
                ' list is not refreshed for them.
                suppresUpdate = False

            Case "cmbAttachement"
                ControlSelectionCriteriaExhaust.SupressEvent = True
                ' Unlike the control and zone-module cases, a failure here is not swallowed. The
                ' exhaust flag and cursor are restored and the exception is rethrown.
                Try
                    If Not newConponent.Equals("none") Then
                        ControlSelectionCriteriaExhaust.cmbAttachement.EditValue = ControlSelectionCriteriaSupply.cmbAttachement.EditValue
                        SetCurrentAttachement(newConponent, "exhaust")
                    End If
                Catch ex As Exception
                    ControlSelectionCriteriaExhaust.SupressEvent = False
                    Cursor = Cursors.Default
                    Throw
                End Try
                Me.AllocateZoneDataSource()
                ControlSelectionCriteriaExhaust.SupressEvent = False

                ControlSelectionCriteriaSupply.MyDataSource = _SelectedZone.MyDataBindingSupply
                suppresUpdate = True

            ' These three controllers belong to precursor branch controlling. Both sides suppress
            ' events, because supply combos are also written below.
            Case "cmbAirFlowController1", "cmbAirFlowController2", "cmbAirFlowController3"
                'used at precursor branchControlling
                ControlSelectionCriteriaExhaust.SupressEvent = True
                ControlSelectionCriteriaSupply.SupressEvent = True

                ' Any choice other than "none" locks the precursor checkbox and sets the segment
                ' controller option of both sides to "hidden".
                If CType(sender, LookUpEdit).EditValue.ToString <> "none" Then
                    chkPrecursorBranchControlling.Enabled = False
                    ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("hidden")
                    ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("hidden")
                End If

                Dim availableSignatures As IEnumerable(Of CYSADEX.Core.Model.IOC.ISignature) = Nothing
                Dim controllerList As List(Of String) = Nothing
                ' The component is re-selected only when the zone's lab-control data and control
                ' mode option exist and the supply component option is not "none".
                If _SelectedZoneData.LabControlBindingsData IsNot Nothing Then
                    If _SelectedZoneData.LabControlBindingsData.ControlModeOption IsNot Nothing Then
                        Dim control As String = _SelectedZoneData.LabControlBindingsData.ControlModeOption.CurrentSignature.SignaturKey
                        Dim component As String = _SelectedZoneData.LabControlBindingsData.ControllerData.ComponentData.ControlComponent
                        Dim controller As String = String.Empty
                        If Me._MappingForCurrentControl.ContainsKey(control) Then
                            controller = Me._MappingForCurrentControl(control)
                        End If

                        If ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").CurrentPresentation <> "none" Then

                            Try
                                ' GetAvailableSignatures receives both variables, and the lines
                                ' after it read them as the available signatures and the
                                ' controller names.
                                GetAvailableSignatures(ControlSelectionCriteriaSupply.MyDataSource, availableSignatures, controllerList)

                                If controllerList.Contains(component) Then
                                    ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(component)
                                ElseIf availableSignatures.Count > 0 Then
                                    ' If the zone's stored component is not available, the first
                                    ' available signature is selected instead. An empty result
                                    ' changes nothing.
                                    ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(availableSignatures.FirstOrDefault)
                                End If

                                ' Setting the supply control combo from the exhaust combo can
                                ' change the component option, so the stored component is selected
                                ' again right after.
                                ControlSelectionCriteriaSupply.cmbControl.EditValue = GetEditValue(ControlSelectionCriteriaExhaust.cmbControl)
                                If controllerList.Contains(component) Then ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(component)
                                ControlSelectionCriteriaSupply.cmbAttachement.EditValue = GetEditValue(ControlSelectionCriteriaExhaust.cmbAttachement)
                            Catch ex As Exception
                                ' Both suppress flags and the cursor are restored before
                                ' rethrowing, so a failure does not leave either control muted.
                                ControlSelectionCriteriaExhaust.SupressEvent = False
                                ControlSelectionCriteriaSupply.SupressEvent = False
                                Cursor = Cursors.Default
                                Throw
                            End Try

                        End If
                    End If
                End If


                ' Supply control and attachment values are copied back to exhaust, and errors are
                ' ignored, so the remaining steps still run.
                Try
                    ControlSelectionCriteriaExhaust.cmbControl.EditValue = ControlSelectionCriteriaSupply.cmbControl.EditValue

                    ControlSelectionCriteriaExhaust.cmbAttachement.EditValue = ControlSelectionCriteriaSupply.cmbAttachement.EditValue
                Catch ex As Exception
                End Try

                'test auf control
                If availableSignatures Is Nothing AndAlso controllerList Is Nothing Then
                    ' Both lists stay Nothing only when the lookup branch did not run. In that
                    ' case each supply component signature's State is copied to the exhaust
                    ' signature with the same Presentation.
                    For Each signature_hide As CYSADEX.Core.Model.IOC.ISignature In ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignatures
                        CType(ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignature(signature_hide.Presentation), CYSADEX.Core.Model.OC.Signature).SetState(signature_hide.State)
                    Next
                End If

                ' Exhaust events are re-enabled before AllocateZoneDataSource here, and both flags
                ' are cleared again once allocation is done.
                ControlSelectionCriteriaExhaust.SupressEvent = False
                SupplyAir.Visible = True

                Me.AllocateZoneDataSource()

                suppresUpdate = True

                ControlSelectionCriteriaExhaust.SupressEvent = False
                ControlSelectionCriteriaSupply.SupressEvent = False

        End Select

        ' "none" is the fallback when the zone's supply binding has no selected controller.
        ' Otherwise the controller's EditValue is used.
        _CurrentVolumeFlowController = "none"
        ' The supply attachment combo's current value is stored as the current control component
        ' after every handled lookup change.
        _CurrentControlComponent = ControlSelectionCriteriaSupply.cmbAttachement.EditValue.ToString
        If _SelectedZoneData.SelectedController IsNot Nothing Then
            _CurrentVolumeFlowController = _SelectedZoneData.SelectedController.EditValue.ToString
        End If
        If suppresUpdate Then
            Me.ShowProductResultListView(_CurrentVolumeFlowController)
        End If

        Cursor = Cursors.Default
    End Sub
#End Region

End Class
