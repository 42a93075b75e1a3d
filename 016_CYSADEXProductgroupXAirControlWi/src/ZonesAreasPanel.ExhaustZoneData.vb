' Keeps the exhaust side of the selected zone in step with the supply side, then refreshes the
' volume flow controller result list. The main handler branches on its sender. A button undoes the
' zone's selection and hides the result groups. A lookup edit branches on its name: values are
' copied onto the supply criteria control while its SupressEvent flag is set, and
' AllocateZoneDataSource runs before the flag is cleared. Helpers list the selectable signatures,
' turn edit values into strings, drop controllers that reject an attachment, and tie the focused
' grid row to the zone data. Further handlers record the chosen controllers and the operating-unit
' checkboxes in the selected zone's state.
Imports DevExpress.XtraEditors

Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports DevExpress.XtraGrid
Imports CYSADEX.Productgroup.LabControl.Data
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Productgroup.XAirControl.Wizards.AreaAppraisals

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

#Region "Fields and properties"

#End Region

#Region "Events"

    ''' <summary>
    ''' Shared handler for every change raised by the exhaust criteria control. A button resets the
    ''' zone. A lookup edit is first mirrored to the supply side, then the code shared by all lookup
    ''' edits searches again for the volume flow controller.
    ''' </summary>
    Private Sub Exhaust_ZoneDataChanged(sender As Object, e As EventArgs) Handles ControlSelectionCriteriaExhaust.ZoneDataChanged

        Dim ShowProductResultGrid As Boolean
        ' Cleared on every call, even when no zone is selected. It keeps a sender only when that
        ' sender is a LookUpEdit, so after a button click it stays Nothing.
        _LastLookUpEdit = Nothing
        Dim AvailableSignatures As IEnumerable(Of Core.Model.IOC.ISignature)
        If _SelectedZone Is Nothing Then
            Exit Sub
        Else
            If TypeOf sender Is LookUpEdit Then
                _LastLookUpEdit = CType(sender, LookUpEdit)
            End If
        End If
        Me.Cursor = Cursors.WaitCursor


        ' Caches the zone's exhaust binding. The airflow-controller branch reads
        ' LabControlBindingsData from it, and the code after the Select reads SelectedController
        ' from it.
        _SelectedZoneData = _SelectedZone.MyDataBindingExhaust

        ' Any SimpleButton counts as a reset: both result groups are hidden and the zone's
        ' selection is undone. Only the button named "btnUndo" also re-applies the zone's
        ' PrecursorBranchControlling setting and hides the segment controller.
        If TypeOf sender Is SimpleButton Then

            lcgVolumeFlowGrid.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            _SelectedZone.UndoSelection()

            If CType(sender, SimpleButton).Name = "btnUndo" Then
                Me.chkPrecursorBranchControlling.Enabled = True
                ' Enabled is set to True both before and after this call, so the checkbox ends up
                ' enabled whatever the treatment does to it.
                PrecursorBranchControllingTreatment(_SelectedZone.PrecursorBranchControlling)
                Me.chkPrecursorBranchControlling.Enabled = True
                HideSegmentAirFlowController()

            End If
        Else


            'store old Values  for setting back later
            Dim ZonemoduleOldValue As String = ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("04").GetOption("01").CurrentPresentation
            Dim ControlOldValue As String = ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").CurrentPresentation
            Dim AttachementOldValue As String = ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").CurrentPresentation
            Dim ControlComponentOldValue As String = ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("03").GetOption("01").CurrentPresentation
            ' Every sender that is not a button is cast to LookUpEdit, and a sender of any other
            ' type throws here. A name not listed below skips every branch and goes to the shared
            ' code with ShowProductResultGrid still False.
            Select Case CType(sender, DevExpress.XtraEditors.LookUpEdit).Name
                Case "cmbSegmentAirFlowController"
                    ' The segment controller is copied to the supply side only while the supply
                    ' side shows "none". Example: an old exhaust value of "TVA" gives "TVZ" on the
                    ' supply side, and "TA-Silenzio" gives "TZ-Silenzio". Any other value is
                    ' copied by key, and the supply combo takes the sender's edit value as a
                    ' string.
                    If ControlSelectionCriteriaSupply.MyDataSource.CurrentSegmentAirFlowController.Presentation = "none" Then
                        ControlSelectionCriteriaSupply.SupressEvent = True
                        If ControlOldValue = "TVA" Then 'Def-PLG-X-080
                            ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("TVZ")
                            ControlSelectionCriteriaSupply.cmbSegmentAirFlowController.EditValue = "TVZ"
                        ElseIf ControlOldValue = "TA-Silenzio" Then 'Def-PLG-X-032
                            ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("TZ-Silenzio")
                            ControlSelectionCriteriaSupply.cmbSegmentAirFlowController.EditValue = "TZ-Silenzio"
                        Else
                            ControlSelectionCriteriaSupply.MyDataSource.CurrentSegmentAirFlowControllerKey = ControlOldValue
                            ControlSelectionCriteriaSupply.cmbSegmentAirFlowController.EditValue = GetEditValue(sender)
                        End If
                    End If
                    AllocateZoneDataSource()

                    ' The supply binding's SelectedController is set to the exhaust combo itself,
                    ' not to the supply combo.
                    _SelectedZone.MyDataBindingSupply.SelectedController = ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController

                    If ControlSelectionCriteriaSupply.MyDataSource.CurentZoneModule.Presentation <> "none" Then
                        Me.chkPrecursorBranchControlling.Enabled = True

                    End If

                    ShowProductResultGrid = True
                    ' Cleared on every pass, including passes where the supply segment was not
                    ' "none" and the flag was never set in this branch.
                    ControlSelectionCriteriaSupply.SupressEvent = False

                Case "cmbControl"
                    ' The value is copied only when the supply's current control component differs
                    ' from the exhaust value saved before the change. A matching value skips
                    ' straight to the rebinding below.
                    If Not ControlSelectionCriteriaSupply.MyDataSource.CurentControlComponent.Presentation.Equals(ControlComponentOldValue) Then
                        ControlSelectionCriteriaSupply.SupressEvent = True


                        ControlSelectionCriteriaSupply.MyDataSource.CurentControlComponentKey = CType(sender, DevExpress.XtraEditors.LookUpEdit).EditValue.ToString

                        ControlSelectionCriteriaSupply.cmbControl.EditValue = CType(sender, DevExpress.XtraEditors.LookUpEdit).EditValue
                        Try
                            ' The supply combo first takes the sender's value. It is then
                            ' overwritten with the exhaust combo's value unless the saved value
                            ' was "none". Errors are swallowed, so the first assignment stays if
                            ' this step throws.
                            If Not ControlComponentOldValue.Equals("none") Then
                                ControlSelectionCriteriaSupply.cmbControl.EditValue = CType(ControlSelectionCriteriaExhaust.cmbControl, DevExpress.XtraEditors.LookUpEdit).EditValue
                            End If
                        Catch ex As Exception
                        End Try

                        AllocateZoneDataSource()
                        ControlSelectionCriteriaSupply.SupressEvent = False
                    End If

                    ' Re-assigns the zone's exhaust binding to the exhaust criteria control after
                    ' the supply side has been changed.
                    ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZone.MyDataBindingExhaust

                    ' Only the presentations "0-10V" and "2-10V" disable the precursor checkbox.
                    ' Any other value leaves it as it was.
                    If New String() {"0-10V", "2-10V"}.Contains(ControlSelectionCriteriaSupply.MyDataSource.CurentControlComponent.Presentation) Then
                        Me.chkPrecursorBranchControlling.Enabled = False
                    End If

                Case "cmbZoneModules"
                    ' Follows the same steps as the cmbControl branch: compare with the saved
                    ' value, copy by key, overwrite from the exhaust combo unless the saved value
                    ' was "none", then allocate and clear the flag.
                    If Not ControlSelectionCriteriaSupply.MyDataSource.CurentZoneModule.Presentation.Equals(ZonemoduleOldValue) Then
                        ControlSelectionCriteriaSupply.SupressEvent = True


                        ControlSelectionCriteriaSupply.MyDataSource.CurentZoneModuleKey = CType(sender, DevExpress.XtraEditors.LookUpEdit).EditValue.ToString
                        ControlSelectionCriteriaSupply.cmbZoneModules.EditValue = CType(sender, DevExpress.XtraEditors.LookUpEdit).EditValue
                        Try
                            If Not ZonemoduleOldValue.Equals("none") Then
                                ControlSelectionCriteriaSupply.cmbZoneModules.EditValue = CType(ControlSelectionCriteriaExhaust.cmbZoneModules, DevExpress.XtraEditors.LookUpEdit).EditValue
                            End If
                        Catch ex As Exception
                        End Try

                        AllocateZoneDataSource()
                        ControlSelectionCriteriaSupply.SupressEvent = False
                    End If
                    ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZone.MyDataBindingExhaust
                Case "cmbAttachement"

                    ' The supply attachment is updated only when the saved attachment was not
                    ' "none". SetCurrentAttachement then removes every supply volume flow
                    ' controller whose product rejects that saved value.
                    ControlSelectionCriteriaSupply.SupressEvent = True
                    Try

                        If Not AttachementOldValue.Equals("none") Then
                            ControlSelectionCriteriaSupply.cmbAttachement.EditValue = CType(ControlSelectionCriteriaExhaust.cmbAttachement, DevExpress.XtraEditors.LookUpEdit).EditValue
                            SetCurrentAttachement(AttachementOldValue, "supply")
                        End If
                    Catch ex As Exception
                    End Try
                    AllocateZoneDataSource()
                    ControlSelectionCriteriaSupply.SupressEvent = False
                    ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZone.MyDataBindingExhaust
                    ShowProductResultGrid = True

                ' A non-"none" choice in any of the three airflow-controller combos disables the
                ' precursor checkbox and sets the supply order code's option to "hidden".
                Case "cmbAirFlowController1", "cmbAirFlowController2", "cmbAirFlowController3"
                    'Def-PLG-X-067
                    ControlSelectionCriteriaSupply.SupressEvent = True
                    If CType(CType(sender, LookUpEdit).EditValue, Object).ToString <> "none" Then
                        Me.chkPrecursorBranchControlling.Enabled = False
                        ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("01").GetOption("02").SetCurrent("hidden")
                    End If
                    Dim AvailableSignaturesPresentation As List(Of String) = Nothing
                    ' Tries to bring the exhaust option in line with the component signature from
                    ' the LabControl bindings. The step is skipped when the bindings or the
                    ' control mode are missing, or via the GoTo when the exhaust option shows
                    ' "none".
                    If _SelectedZoneData.LabControlBindingsData IsNot Nothing Then
                        If _SelectedZoneData.LabControlBindingsData.ControlModeOption IsNot Nothing Then
                            Dim ControlModeSignature As String = _SelectedZoneData.LabControlBindingsData.ControlModeOption.CurrentSignature.SignaturKey
                            Dim ComponentSignature As String = _SelectedZoneData.LabControlBindingsData.ControllerData.ComponentData.ControlComponent
                            Dim MappedComponentType As String = String.Empty
                            If _MappingForCurrentControl.ContainsKey(ControlModeSignature) Then
                                MappedComponentType = _MappingForCurrentControl(ControlModeSignature)
                            End If

                            If ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").CurrentPresentation = "none" Then
                                GoTo Mark
                            End If
                            Try
                                ' Fills both ByRef outputs. After this call neither is Nothing, so
                                ' the signature-state copy after Mark is skipped.
                                GetAvailableSignatures(ControlSelectionCriteriaExhaust.MyDataSource, AvailableSignatures, AvailableSignaturesPresentation)

                                ' The component signature is used when it is selectable. Otherwise
                                ' the first selectable signature is passed as an ISignature
                                ' object, not as a presentation. After the control combo is
                                ' refreshed, the component signature is set again regardless of
                                ' which case was taken.
                                If AvailableSignaturesPresentation.Contains(ComponentSignature) Then
                                    ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(ComponentSignature)
                                ElseIf AvailableSignatures.Count > 0 Then
                                    ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(AvailableSignatures.FirstOrDefault)
                                End If


                                ControlSelectionCriteriaExhaust.cmbControl.EditValue = GetEditValue(ControlSelectionCriteriaSupply.cmbControl)
                                ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").SetCurrent(ComponentSignature) 'Def-PLG-X-096
                                ControlSelectionCriteriaExhaust.cmbAttachement.EditValue = GetEditValue(ControlSelectionCriteriaSupply.cmbAttachement)
                            Catch ex As Exception

                            End Try

                        End If

                    End If
' Reached by falling through or by the GoTo. With the exhaust events suppressed, both supply
' combos take the exhaust combos' values, and errors are ignored.
Mark:

                    ControlSelectionCriteriaExhaust.SupressEvent = True
                    Try
                        ControlSelectionCriteriaSupply.cmbControl.EditValue = CType(ControlSelectionCriteriaExhaust.cmbControl, DevExpress.XtraEditors.LookUpEdit).EditValue
                        ControlSelectionCriteriaSupply.cmbAttachement.EditValue = CType(ControlSelectionCriteriaExhaust.cmbAttachement, DevExpress.XtraEditors.LookUpEdit).EditValue
                    Catch ex As Exception
                    End Try
                    ' Both outputs are Nothing only when GetAvailableSignatures never ran. In that
                    ' case each exhaust signature's state is copied onto the supply signature with
                    ' the same presentation.
                    If AvailableSignatures Is Nothing AndAlso AvailableSignaturesPresentation Is Nothing Then
                        For Each SignatureOfControl As Core.Model.IOC.ISignature In CType(ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignatures(), Core.Model.IOC.ISignatureSet)
                            CType(ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignature(SignatureOfControl.Presentation), Core.Model.OC.Signature).SetState(SignatureOfControl.State)
                        Next
                    End If
                    ControlSelectionCriteriaExhaust.SupressEvent = False
                    SupplyAir.Visible = True
                    AllocateZoneDataSource()
                    ShowProductResultGrid = True
                    ControlSelectionCriteriaSupply.SupressEvent = False

            End Select

            '  Set variables to zero before new volume flow controller is searched
            _CurrentVolumeFlowController = "none"
            ' Runs after every lookup-edit branch. The control component comes from the exhaust
            ' attachment combo. The volume flow controller stays "none" unless the exhaust binding
            ' has a selected controller, whose edit value then becomes the series shown.
            _CurrentControlComponent = CType(ControlSelectionCriteriaExhaust.cmbAttachement, DevExpress.XtraEditors.LookUpEdit).EditValue.ToString
            If Not _SelectedZoneData.SelectedController Is Nothing Then
                _CurrentVolumeFlowController = CType(_SelectedZoneData.SelectedController, DevExpress.XtraEditors.LookUpEdit).EditValue.ToString
            End If

            ' Only the segment, attachment and airflow-controller branches set this flag. The
            ' control and zone-module branches update the data without reopening the list.
            If ShowProductResultGrid Then
                ShowProductResultListView(_CurrentVolumeFlowController)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetAvailableSignatures(ByVal dataSource As ControlSelectionCriteriaBindingData, ByRef availableSignatures As IEnumerable(Of Core.Model.IOC.ISignature), ByRef availableSignaturesPresentation As List(Of String))
        ' Keeps the signatures that are Selectable and not keyed "none". The Where result is a
        ' deferred query, so the caller's Count and FirstOrDefault read the option's state at the
        ' moment they run. The presentation list, in contrast, is built once here.
        availableSignatures = dataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignatures().Where(Function(s) s.State = Core.Model.Enumeration.AccessStateSignature.Selectable AndAlso Not s.SignaturKey.Equals("none"))

        availableSignaturesPresentation = New List(Of String)()
        For Each SignatureOfControl As Core.Model.IOC.ISignature In availableSignatures
            availableSignaturesPresentation.Add(SignatureOfControl.Presentation)
        Next

    End Sub

    ''' <summary>
    ''' Get value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <returns>Can be presentation or string</returns>
    ''' <remarks>In case of exhaust projects, the value contained in edit value is different from the one contained in the optDic of data source do to the way the signature are merged in the exhaust optDic </remarks>
    Private Function GetEditValue(sender As Object) As String
        Dim value As String = String.Empty
        ' A Signature edit value gives its Presentation, and any other value gives its ToString.
        ' For example, a Signature whose presentation is "TVZ" returns "TVZ", and a plain string
        ' comes back unchanged. An EditValue of Nothing makes the ToString call throw.
        If TypeOf (CType(CType(sender, BaseEdit).EditValue, Object)) Is Core.Model.OC.Signature Then
            value = CType(CType(CType(sender, BaseEdit).EditValue, Object), Core.Model.OC.Signature).Presentation
        Else
            value = CType(CType(sender, BaseEdit).EditValue, Object).ToString
        End If
        Return value
    End Function

    Private Sub SetCurrentAttachement(ByVal currentAttachement As String, _where As String)
        ' Only the exact text "supply" selects the supply data source, and any other value works
        ' on the exhaust one. The Count check only skips the loop when the dictionary is empty.
        If _where = "supply" Then
            If ControlSelectionCriteriaSupply.MyDataSource.VolumeFlowControllersNew.Count > 0 Then
                ' Walks a snapshot of the keys and removes every entry whose product throws when
                ' given the attachment. The snapshot keeps the keys still to be visited
                ' unchanged after a removal.
                For Each ix In ControlSelectionCriteriaSupply.MyDataSource.VolumeFlowControllersNew.Keys.ToList()
                    Dim product As Business.Product.Objects.IProduct = ControlSelectionCriteriaSupply.MyDataSource.VolumeFlowControllersNew.Item(ix).IProduct
                    Try
                        'Def-PLG-X-073
                        product.Ordercode.GetPart("04").GetOption("01").SetCurrentSignatureValue(currentAttachement, True)
                    Catch ex As Exception
                        ControlSelectionCriteriaSupply.MyDataSource.VolumeFlowControllersNew.Remove(ix)
                    End Try
                Next
            End If
        ElseIf ControlSelectionCriteriaExhaust.MyDataSource.VolumeFlowControllersNew.Count > 0 Then
            For Each ix In ControlSelectionCriteriaExhaust.MyDataSource.VolumeFlowControllersNew.Keys.ToList()
                Dim product As Business.Product.Objects.IProduct = ControlSelectionCriteriaExhaust.MyDataSource.VolumeFlowControllersNew.Item(ix).IProduct
                Try
                    'Def-PLG-X-073
                    product.Ordercode.GetPart("04").GetOption("01").SetCurrentSignatureValue(currentAttachement, True)
                Catch ex As Exception
                    ControlSelectionCriteriaExhaust.MyDataSource.VolumeFlowControllersNew.Remove(ix)
                End Try
            Next

        End If
    End Sub
    Private Sub SetVolumeFlowGridVisibility()
        'Set Volume flow control grid visible or invisible
        If _SelectedZoneData.VolumeFlowControllersNew.Count = 0 Then
            lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Else
            lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End If
    End Sub

    Private Function GetSelectedControllerTag() As Integer
        ' Converts the stored enum value to the Integer key used by VolumeFlowControllersNew.
        Return CType(_SelectedZoneData.LastSelectedVolumeFlowController, Integer)
    End Function

    Private Sub SetSelectedGridRow()
        ' The focused row handle is stored as SelectedIndex only when all of these hold: zone data
        ' exists, a controller was picked (the value is not -1), no zone change is in progress,
        ' and the dictionary has that key. AndAlso stops at the first failing condition, so the
        ' Nothing check guards the later ones.
        If _SelectedZoneData IsNot Nothing AndAlso CType(_SelectedZoneData.LastSelectedVolumeFlowController, Integer) <> -1 _
         AndAlso Not _bChangeZone AndAlso _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(CType(_SelectedZoneData.LastSelectedVolumeFlowController, Integer)) Then
            _SelectedZoneData.VolumeFlowControllersNew(CType(_SelectedZoneData.LastSelectedVolumeFlowController, Integer)).SelectedIndex = VolumeFlowControllersResultGrid.gridViewVolumeflowControllers.FocusedRowHandle
        End If
    End Sub

    ''' <summary>
    ''' Handles controller choices from both the supply and the exhaust criteria controls. The
    ''' result group is hidden first, so every early return leaves it hidden.
    ''' </summary>
    Private Sub ControlSelection_ZoneControllerSelected(ByVal sender As Object, ByVal e As EventArgs) Handles ControlSelectionCriteriaSupply.ZoneControllerSelected, ControlSelectionCriteriaExhaust.ZoneControllerSelected

        lcgProductResultListView.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        If sender Is Nothing Then Return

        If _SelectedZoneData Is Nothing Then
            Return
        End If

        ' The attachment combo and "none" values are ignored. Otherwise the combo becomes the
        ' current controller, and its Tag, an EnumVolumeFlowControllers value, becomes the last
        ' selected controller that GetSelectedControllerTag turns into a dictionary key.
        If CType(sender, LookUpEdit).Name <> "cmbAttachement" _
            AndAlso CType(CType(sender, LookUpEdit).EditValue, Object).ToString <> "none" Then

            _currentKindOfController = CType(sender, LookUpEdit)

            _SelectedZoneData.SelectedController = CType(sender, LookUpEdit)
            _SelectedZoneData.LastSelectedVolumeFlowController = CType(CType(sender, LookUpEdit).Tag, EnumVolumeFlowControllers)

            ' When the controller is in the dictionary, the list shows that entry's Serie.
            ' Otherwise it is called with "none".
            If IsInVolumeFlowControllerDictionary() Then
                ShowProductResultListView(_SelectedZoneData.VolumeFlowControllersNew.Item(GetSelectedControllerTag).Serie)
            Else
                ShowProductResultListView("none")
            End If
        End If
    End Sub
    ''' <summary>
    ''' The checkbox name is the key into the zone's XAirOperationUnits, and its Tag carries the
    ''' accessory data. Checking adds the entry or updates the existing one, unchecking removes it,
    ''' and the indeterminate state changes nothing.
    ''' </summary>
    Private Sub XAirOperatingUnits_CheckedChanged(sender As Object, e As System.EventArgs)

        If Me._SelectedZone Is Nothing Then
            Exit Sub
        End If
        ' Resets the group title by formatting the translated text with an empty argument.
        Me.lcgOperatingUnits.Text = String.Format(Translate("XAir_lcgOperatingUnits_Text"), "")


        Select Case CType(sender, CheckEdit).CheckState
            Case CheckState.Checked
                Dim data As New Zone.SelectedXAirAccessoriesData
                data.Signatur = CType(sender, CheckEdit).Name
                data.SelectedXAirAccessoriesData = CType(CType(sender, CheckEdit).Tag, LabControlAccessoriesData)

                If Not Me._SelectedZone.XAirOperationUnits.ContainsKey(CType(sender, CheckEdit).Name) Then
                    Me._SelectedZone.XAirOperationUnits.Add(CType(sender, CheckEdit).Name, data)
                Else
                    Me._SelectedZone.XAirOperationUnits.Item(CType(sender, CheckEdit).Name).Signatur = CType(sender, CheckEdit).Name
                    Me._SelectedZone.XAirOperationUnits.Item(CType(sender, CheckEdit).Name).SelectedXAirAccessoriesData = data.SelectedXAirAccessoriesData
                End If
            Case CheckState.Unchecked
                If Me._SelectedZone.XAirOperationUnits.ContainsKey(CType(sender, CheckEdit).Name) Then
                    Me._SelectedZone.XAirOperationUnits.Remove(CType(sender, CheckEdit).Name)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Keeps the two checkboxes named "X-AIR-CP-TS" and "X-AIR-CP-2T" paired: unchecking either one
    ''' unchecks the other and removes its entry from XAirOperationUnits. Checking one changes
    ''' nothing here. The handler exits when no zone is selected or the project type is Unknown.
    ''' </summary>
    Private Sub XAirFunctions_Click(sender As Object, e As EventArgs)

        If Me._SelectedZone Is Nothing OrElse Me._BindingData.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.Unknown Then
            Exit Sub
        End If

        Select Case CType(sender, CheckEdit).Name
            Case "X-AIR-CP-TS"
                If _chbXAIRCPTS.CheckState = CheckState.Unchecked Then
                    _chbXAIRCP2T.CheckState = CheckState.Unchecked
                    If Me._SelectedZone.XAirOperationUnits.ContainsKey(_chbXAIRCP2T.Name) Then
                        Me._SelectedZone.XAirOperationUnits.Remove(_chbXAIRCP2T.Name)
                    End If
                End If
            Case "X-AIR-CP-2T"
                If _chbXAIRCP2T.CheckState = CheckState.Unchecked Then
                    _chbXAIRCPTS.CheckState = CheckState.Unchecked
                    If Me._SelectedZone.XAirOperationUnits.ContainsKey(_chbXAIRCPTS.Name) Then
                        Me._SelectedZone.XAirOperationUnits.Remove(_chbXAIRCPTS.Name)
                    End If
                End If
        End Select

    End Sub
#End Region


End Class
