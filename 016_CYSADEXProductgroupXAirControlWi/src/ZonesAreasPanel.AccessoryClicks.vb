' Keeps the selected zone's or area's accessory dictionaries in step with the accessory check
' boxes on the zones/areas wizard panel, and relabels the panel when the language changes. Each
' click handler keys an entry by the check box's Name and stores LabControlAccessoriesData taken
' from the box's Tag or from a panel field. Depending on the check state, it then adds, updates or
' removes that entry. The operating-unit handler and XAirSensors_Click then call Multi, which
' reapplies the project-type and splitter rules, so it must run after the dictionaries have
' changed. Each handler does nothing unless the zone or area selection it needs is set.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports CYSADEX.Productgroup.GenericAdapter

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

#Region "Private Members"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Toggles an operating unit for the selected zone. The state read here is treated as the one
    ''' before the click: Unchecked leads to adding the entry and Checked to removing it, which is
    ''' the reverse of XAirSensors_CheckedChanged.
    ''' </summary>
    Private Sub XAirOperatingUnits_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        If Not _SelectedZone Is Nothing Then
            ' For a ProjectType other than 0, X-AIR-CP-TS and X-AIR-CP-2T exclude each other.
            ' Checking one clears the other box and drops its dictionary entry, so this path never
            ' leaves both in the zone. For ProjectType 0, Multi forces CP-2T later anyway.
            If (_BindingData.ProjectType <> 0) Then
                Select Case DirectCast(sender, CheckEdit).Name
                    Case "X-AIR-CP-TS"
                        If _chbXAIRCPTS.CheckState = CheckState.Unchecked Then
                            _chbXAIRCP2T.CheckState = CheckState.Unchecked
                            If _SelectedZone.XAirOperationUnits.ContainsKey(_chbXAIRCP2T.Name) Then
                                _SelectedZone.XAirOperationUnits.Remove(_chbXAIRCP2T.Name)
                            End If
                        End If
                    Case "X-AIR-CP-2T"
                        If _chbXAIRCP2T.CheckState = CheckState.Unchecked Then
                            _chbXAIRCPTS.CheckState = CheckState.Unchecked
                            If _SelectedZone.XAirOperationUnits.ContainsKey(_chbXAIRCPTS.Name) Then
                                _SelectedZone.XAirOperationUnits.Remove(_chbXAIRCPTS.Name)
                            End If
                        End If
                End Select
            End If

            ' String.Format with "" fills the caption's placeholder with nothing, which resets the
            ' group caption.
            lcgOperatingUnits.Text = String.Format(Translate("XAir_lcgOperatingUnits_Text"), "")

            Select Case CType(sender, CheckEdit).CheckState
                Case CheckState.Unchecked
                    Dim SelectedXAirAccessoriesData As New Zone.SelectedXAirAccessoriesData
                    SelectedXAirAccessoriesData.Signatur = DirectCast(sender, CheckEdit).Name
                    SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = CType(DirectCast(sender, CheckEdit).Tag, LabControlAccessoriesData)
                    ' An existing key is overwritten field by field instead of being added again,
                    ' because Dictionary.Add throws on a duplicate key.
                    If Not _SelectedZone.XAirOperationUnits.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                        _SelectedZone.XAirOperationUnits.Add(DirectCast(sender, CheckEdit).Name, SelectedXAirAccessoriesData)
                    Else
                        _SelectedZone.XAirOperationUnits(DirectCast(sender, CheckEdit).Name).Signatur = DirectCast(sender, CheckEdit).Name
                        _SelectedZone.XAirOperationUnits(DirectCast(sender, CheckEdit).Name).SelectedXAirAccessoriesData = SelectedXAirAccessoriesData.SelectedXAirAccessoriesData
                    End If
                Case CheckState.Checked
                    If _SelectedZone.XAirOperationUnits.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                        _SelectedZone.XAirOperationUnits.Remove(DirectCast(sender, CheckEdit).Name)
                    End If
            End Select
            ' Multi runs last so that its splitter count sees the dictionary after this change.
            Multi()
        End If
    End Sub

    ''' <summary>
    ''' Toggles an area function for the selected area, using the same pre-click state convention as
    ''' the other Click handlers.
    ''' </summary>
    Private Sub AreaFunction_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        If Not _SelectedArea Is Nothing Then
            ' Acts only when the selected tree node holds something other than a Zone. Clicks
            ' while a zone node is selected leave AreaFunctions untouched.
            If Not TypeOf CType(trlAerasZones.GetDataRecordByNode(_SelectedNode), MyRecord).MyObject Is Zone Then
                'XAIR-PCASE230V
                If (_BindingData.CentralOutdoorTemperatureSensor = 1 AndAlso _BindingData.CentralWaterTemperatureSensor = 1 AndAlso _SelectedArea.AreaNumber = 1) Then
                    ' This branch is reached only when both central sensors are 1 and this is area
                    ' number 1. The data comes from the box's Tag, and the area's XAIRPCASE230V
                    ' flag is set with the add and cleared when an existing entry is removed.
                    Select Case DirectCast(sender, CheckEdit).CheckState
                        Case CheckState.Unchecked
                            Dim SelectedXAirAccessoriesData As New Area.SelectedXAirAccessoriesData
                            SelectedXAirAccessoriesData.Signatur = DirectCast(sender, CheckEdit).Name
                            SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = CType(DirectCast(sender, CheckEdit).Tag, LabControlAccessoriesData)
                            If Not _SelectedArea.AreaFunctions.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                                _SelectedArea.AreaFunctions.Add(DirectCast(sender, CheckEdit).Name, SelectedXAirAccessoriesData)
                                _SelectedArea.XAIRPCASE230V = True
                            Else
                                _SelectedArea.AreaFunctions(DirectCast(sender, CheckEdit).Name).Signatur = DirectCast(sender, CheckEdit).Name
                                _SelectedArea.AreaFunctions(DirectCast(sender, CheckEdit).Name).SelectedXAirAccessoriesData = SelectedXAirAccessoriesData.SelectedXAirAccessoriesData
                                _SelectedArea.XAIRPCASE230V = True
                            End If
                        Case CheckState.Checked
                            If _SelectedArea.AreaFunctions.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                                _SelectedArea.AreaFunctions.Remove(DirectCast(sender, CheckEdit).Name)
                                _SelectedArea.XAIRPCASE230V = False
                            End If
                    End Select
                End If
                ' With both central sensors set to 2, the entry is filled from the _XAIRPCASE230V
                ' field instead of the Tag, and the area flag is not touched. The two conditions
                ' need different sensor values, so at most one branch runs. Any other combination
                ' makes the click change nothing.
                If (_BindingData.CentralOutdoorTemperatureSensor = 2 AndAlso _BindingData.CentralWaterTemperatureSensor = 2) Then
                    Select Case DirectCast(sender, CheckEdit).CheckState
                        Case CheckState.Unchecked
                            Dim SelectedXAirAccessoriesData As New Area.SelectedXAirAccessoriesData
                            SelectedXAirAccessoriesData.Signatur = DirectCast(sender, CheckEdit).Name
                            SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = _XAIRPCASE230V
                            If Not _SelectedArea.AreaFunctions.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                                _SelectedArea.AreaFunctions.Add(DirectCast(sender, CheckEdit).Name, SelectedXAirAccessoriesData)
                            Else
                                _SelectedArea.AreaFunctions(DirectCast(sender, CheckEdit).Name).Signatur = DirectCast(sender, CheckEdit).Name
                                _SelectedArea.AreaFunctions(DirectCast(sender, CheckEdit).Name).SelectedXAirAccessoriesData = SelectedXAirAccessoriesData.SelectedXAirAccessoriesData
                            End If
                        Case CheckState.Checked
                            If _SelectedArea.AreaFunctions.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                                _SelectedArea.AreaFunctions.Remove(DirectCast(sender, CheckEdit).Name)
                            End If
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works on the state after the change: Checked adds the sensor and Unchecked removes it.
    ''' Unlike XAirSensors_Click it does not call Multi, so the splitter rule is not reapplied here.
    ''' </summary>
    Private Sub XAirSensors_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs)
        If Not _SelectedZone Is Nothing Then
            lcgSensors.Text = String.Format(Translate("XAir_lcgSensors_Text"), "")
            Select Case DirectCast(sender, CheckEdit).CheckState
                Case CheckState.Unchecked
                    If _SelectedZone.XAirSensors.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                        _SelectedZone.XAirSensors.Remove(DirectCast(sender, CheckEdit).Name)
                    End If
                Case CheckState.Checked
                    Dim SelectedXAirAccessoriesData As New Zone.SelectedXAirAccessoriesData
                    SelectedXAirAccessoriesData.Signatur = DirectCast(sender, CheckEdit).Name
                    SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = CType(DirectCast(sender, CheckEdit).Tag, LabControlAccessoriesData)
                    If Not _SelectedZone.XAirSensors.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                        _SelectedZone.XAirSensors.Add(DirectCast(sender, CheckEdit).Name, SelectedXAirAccessoriesData)
                    Else
                        _SelectedZone.XAirSensors(DirectCast(sender, CheckEdit).Name).Signatur = DirectCast(sender, CheckEdit).Name
                        _SelectedZone.XAirSensors(DirectCast(sender, CheckEdit).Name).SelectedXAirAccessoriesData = SelectedXAirAccessoriesData.SelectedXAirAccessoriesData
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The Click counterpart of XAirSensors_CheckedChanged, using the pre-click convention where
    ''' Unchecked adds. It then calls Multi so that adding or removing an exhaust or VOC sensor can
    ''' force or release the splitter.
    ''' </summary>
    Private Sub XAirSensors_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        If Not _SelectedZone Is Nothing Then
            Select Case DirectCast(sender, CheckEdit).CheckState
                Case CheckState.Unchecked
                    Dim SelectedXAirAccessoriesData As New Zone.SelectedXAirAccessoriesData
                    SelectedXAirAccessoriesData.Signatur = DirectCast(sender, CheckEdit).Name
                    SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = CType(DirectCast(sender, CheckEdit).Tag, LabControlAccessoriesData)
                    If Not _SelectedZone.XAirSensors.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                        _SelectedZone.XAirSensors.Add(DirectCast(sender, CheckEdit).Name, SelectedXAirAccessoriesData)
                    Else
                        _SelectedZone.XAirSensors(DirectCast(sender, CheckEdit).Name).Signatur = DirectCast(sender, CheckEdit).Name
                        _SelectedZone.XAirSensors(DirectCast(sender, CheckEdit).Name).SelectedXAirAccessoriesData = SelectedXAirAccessoriesData.SelectedXAirAccessoriesData
                    End If
                Case CheckState.Checked
                    If _SelectedZone.XAirSensors.ContainsKey(DirectCast(sender, CheckEdit).Name) Then
                        _SelectedZone.XAirSensors.Remove(DirectCast(sender, CheckEdit).Name)
                    End If
            End Select
            Multi()
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the rules that tie the zone's operating units and sensors together. Callers must
    ''' ensure _SelectedZone is not Nothing, since it is used here without a check.
    ''' </summary>
    Private Sub Multi()
        _chbXAIRCPTS.Enabled = True
        _chbXAIRCP2T.Enabled = True
        ' ProjectType 0 allows exactly one operating unit, X-AIR-CP-2T. The dictionary is emptied
        ' and refilled with _XAIRCP2T, and both boxes are checked or disabled so the user cannot
        ' change the choice.
        If _BindingData.ProjectType = 0 Then
            _SelectedZone.XAirOperationUnits.Clear()
            Dim SelectedXAirAccessoriesData As New Zone.SelectedXAirAccessoriesData
            SelectedXAirAccessoriesData.Signatur = "X-AIR-CP-2T"
            SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = _XAIRCP2T
            _SelectedZone.XAirOperationUnits.Add(SelectedXAirAccessoriesData.Signatur, SelectedXAirAccessoriesData)
            _chbXAIRCP2T.CheckState = CheckState.Checked
            _chbXAIRCP2T.Enabled = False
            _chbXAIRCPTS.Enabled = False
        End If

        ' Dictionary keys are unique, so this count is 0 to 2 depending on which of the exhaust
        ' temperature/humidity and VOC sensors are present. The next line adds 0 or 1 for the
        ' CP-2T unit.
        Dim count_SignatureOFF As Integer = _SelectedZone.XAirSensors.ToList().Where(Function(x) x.Key = "X-SENS-TEMP-RH-EXH" OrElse x.Key = "X-SENS-VOC").Count
        Dim countXAIRCP2T As Integer = _SelectedZone.XAirOperationUnits.ToList().Where(Function(x) x.Key = "X-AIR-CP-2T").Count
        ' More than one such device requires the splitter. For example, X-SENS-VOC plus
        ' X-AIR-CP-2T gives 1 + 1 = 2, so the splitter is added and its box is locked checked. VOC
        ' alone gives 1, and the box is only re-enabled.
        If count_SignatureOFF + countXAIRCP2T > 1 Then
            If Not _SelectedZone.XAirSensors.ContainsKey("X-SENS-SPLITTER") Then
                Dim SelectedXAirAccessoriesData As New Zone.SelectedXAirAccessoriesData
                SelectedXAirAccessoriesData.Signatur = "X-SENS-SPLITTER"
                SelectedXAirAccessoriesData.SelectedXAirAccessoriesData = _XSensSplitter
                _SelectedZone.XAirSensors.Add("X-SENS-SPLITTER", SelectedXAirAccessoriesData)
            End If
            _chbXSensSplitter.Enabled = False
            _chbXSensSplitter.CheckState = CheckState.Checked
        Else
            ' This branch only unlocks the box. A splitter added earlier stays in XAirSensors and
            ' stays checked until the user clears it.
            _chbXSensSplitter.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Re-reads captions, labels and tooltips from the translating service. The whole method is
    ''' skipped until _BindingData is set.
    ''' </summary>
    Public Sub OnLanguageChanged(ByVal message As LanguageChangedMessage, ByVal service As ITranslatingService)
        If Not _BindingData Is Nothing Then
            lcgZoneCriteria.Text = service.Translate("XAir_lcgZoneCriteria_Text")
            lcgFunctions.Text = String.Format(service.Translate("XAir_lcgFunctions_Text"), "")
            lcgHeatingCoolingValves.Text = String.Format(service.Translate("XAir_lcgHeatingCoolingValves_Text"), "")
            lcgOperatingUnits.Text = String.Format(service.Translate("XAir_lcgOperatingUnits_Text"), "")
            lcgSensors.Text = String.Format(service.Translate("XAir_lcgSensors_Text"), "")

            icVolumeFlowMin.LabelID = String.Format("{0} min", service.Translate("Volume flow"))
            icVolumeFlowMax.LabelID = String.Format("{0} max", service.Translate("Volume flow"))

            ' The accessory controls are rebuilt here, before the check box, valve and order-code
            ' texts below are assigned.
            CreateAccessories()

            chkCentralOutdoorAirTemperatureSensor.Text = String.Format(service.Translate("XAir_chkCentralOutdoorAirTemperatureSensor_Text"), "")
            chkCentralWaterTemperatureSensor.Text = String.Format(service.Translate("XAir_chkCentralWaterTemperatureSensor_Text"), "")
            chkPrecursorBranchControlling.Text = String.Format(service.Translate("XAir_chkPrecursorBranchControlling_Text"), "")

            chkHeatingValve.Text = String.Format(service.Translate("XAir_chkHeatingValve_Text"), "")
            chkCoolingValve.Text = String.Format(service.Translate("XAir_chkCoolingValve_Text"), "")
            chkCombiValve.Text = String.Format(service.Translate("XAir_chkCombiValve_Text"), "")
            chkWay6Valve.Text = String.Format(service.Translate("XAir_chkWay6Valve_Text"), "")

            pieHeatingValve.ToolTip = service.Translate("XAir_HeatingValve_Text")
            pieCoolingValve.ToolTip = service.Translate("XAir_CoolingValve_Text")
            pieCombiValve.ToolTip = service.Translate("XAir_CombiValve_Text")
            pieWay6Valve.ToolTip = service.Translate("XAir_Way6Valve_Text")

            ' The tab pages are addressed by index, so SupplyAir must have the supply page at
            ' index 0 and the exhaust page at index 1.
            SupplyAir.TabPages(0).Text = service.Translate("supply")
            SupplyAir.TabPages(1).Text = service.Translate("exhaust")

            ' The same check box gets area or zone wording depending on IsArea. These two lines
            ' use the panel's own Translate rather than the service that was passed in.
            If IsArea() Then
                chkXAIRPCASE230V.Text = Translate("XAir_chkXAIR-PCASE230V_Area_Text")
            Else
                chkXAIRPCASE230V.Text = Translate("XAir_chkXAIR-PCASE230V_Zone_Text")
            End If
            ' The caption is the translated title of the current signature of option "01" in part
            ' "01" of _XAIRPCASEC's order code, followed by its order code presentation in
            ' parentheses.
            chkXAIRPCASEC.Text = String.Format("{0} ({1})", service.Translate(CType(_XAIRPCASEC.NewOrdercode, OrderCode).GetPart("01").GetOption("01").CurrentSignature.Title.ToString), _XAIRPCASEC.OrderCodePresentation)

            ' When both an area and a zone are selected, this replaces the zone criteria caption
            ' set at the top of the method. ProjectType 0 shows only the zone name, and other
            ' project types show the area and zone names. If either selection is missing, the
            ' generic caption stays.
            If Not _SelectedArea Is Nothing AndAlso Not _SelectedZone Is Nothing Then
                If _BindingData.ProjectType = 0 Then
                    lcgZonesAreas.Text = service.Translate("XAir_lcgZonesAreas_Text_Zones")
                    lcgZoneCriteria.Text = String.Format(Translate("XAir_lcgZoneCriteria_Text_Zone"), _SelectedZone.ZoneName)
                Else
                    lcgZonesAreas.Text = service.Translate("XAir_lcgZonesAreas_Text_Areas_Zones")
                    lcgZoneCriteria.Text = String.Format(Translate("XAir_lcgZoneCriteria_Text_Area_Zone"), _SelectedArea.AreaName, _SelectedZone.ZoneName)
                End If
            End If
        End If
    End Sub

#End Region

End Class
