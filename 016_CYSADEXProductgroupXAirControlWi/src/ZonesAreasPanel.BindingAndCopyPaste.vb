' Keeps a zone's configuration in step with the areas and zones tree, and copies one zone's setup
' onto others. The tree's context menu offers copy on a zone that has data and offers paste once a
' node has been remembered; paste then calls CopyZones. Switching between the supply and exhaust
' tabs decides which of the selected zone's two binding objects becomes _SelectedZoneData. That
' choice then drives the remembered volume flow controller, the result list and the group
' captions. The fields _SelectedZone, _SelectedZoneData, _ZoneToCopy, _SelectTreeListNodeForCopy
' and _CurrentVolumeFlowController are shared across these handlers, so the order in which they
' are set matters.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTab
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Menu
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Interface
Imports CYSADEX.Core.Forms.Wizards
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.Product.Models
Imports CYSADEX.Presentation.Product.ViewModels
Imports CYSADEX.Productgroup.GenericAdapter.Data
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports System.ComponentModel

Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel


#Region " Fields "


#End Region

#Region " Methods "


#Region " Copy Zone "

    ''' <summary>
    ''' Makes the target zone mirror the source for both air directions. The order codes go through
    ''' ICloneable.Clone, so the target is given the object Clone returns instead of the source's
    ''' reference.
    ''' </summary>
    Private Sub CopyZone(ByVal _FromZone As Zone, ByVal _ToZone As Zone)
        Dim supplyOrderCode As OrderCode = CType(CType(_FromZone.MyDataBindingSupply.CurrentOrderCode, ICloneable).Clone, OrderCode)
        Dim exhaustOrderCode As OrderCode = CType(CType(_FromZone.MyDataBindingExhaust.CurrentOrderCode, ICloneable).Clone, OrderCode)

        _ToZone.MyDataBindingSupply.CurrentOrderCode = supplyOrderCode
        _ToZone.MyDataBindingExhaust.CurrentOrderCode = exhaustOrderCode

        ' The target's controller collection is emptied first, so each key from the source is
        ' added to an empty collection and no stale entries from the target remain.
        _ToZone.MyDataBindingSupply.VolumeFlowControllersNew.Clear()
        For Each VFC As KeyValuePair(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) In _FromZone.MyDataBindingSupply.VolumeFlowControllersNew
            ' Each controller entry is rebuilt rather than shared. The constructor receives index
            ' -1, which is then overwritten with the source's SelectedIndex. The three lab control
            ' references are explicitly left as Nothing, and GenericProductData is wrapped anew
            ' around the source's Business object.
            Dim tmpData As New ControlSelectionCriteriaBindingData.SelectedControllerData(VFC.Value.Serie, Nothing, Nothing, -1, VFC.Value.GenericProductData)
            tmpData.LabControlBindingData = Nothing
            tmpData.SelectedLabControlBindingData = Nothing
            tmpData.SelectedLabControlData = Nothing
            tmpData.SelectedIndex = VFC.Value.SelectedIndex
            tmpData.Serie = VFC.Value.Serie
            tmpData.IProduct = VFC.Value.IProduct
            tmpData.GenericProductData = New CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData(VFC.Value.GenericProductData.Business)
            tmpData.CladdingType = VFC.Value.CladdingType
            tmpData.SilencerType = VFC.Value.SilencerType
            tmpData.SelectedVMin = VFC.Value.SelectedVMin
            tmpData.SelectedVMax = VFC.Value.SelectedVMax
            _ToZone.MyDataBindingSupply.VolumeFlowControllersNew.Add(VFC.Key, tmpData)
        Next
        ' Same rebuild as the supply loop above, applied to the exhaust binding; the two loops
        ' must stay identical when fields are added.
        _ToZone.MyDataBindingExhaust.VolumeFlowControllersNew.Clear()
        For Each VFC As KeyValuePair(Of Integer, ControlSelectionCriteriaBindingData.SelectedControllerData) In _FromZone.MyDataBindingExhaust.VolumeFlowControllersNew
            Dim tmpData As New ControlSelectionCriteriaBindingData.SelectedControllerData(VFC.Value.Serie, Nothing, Nothing, -1, VFC.Value.GenericProductData)
            tmpData.LabControlBindingData = Nothing
            tmpData.SelectedLabControlBindingData = Nothing
            tmpData.SelectedLabControlData = Nothing
            tmpData.SelectedIndex = VFC.Value.SelectedIndex
            tmpData.Serie = VFC.Value.Serie
            tmpData.IProduct = VFC.Value.IProduct
            tmpData.GenericProductData = New CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData(VFC.Value.GenericProductData.Business)
            tmpData.CladdingType = VFC.Value.CladdingType
            tmpData.SilencerType = VFC.Value.SilencerType
            tmpData.SelectedVMin = VFC.Value.SelectedVMin
            tmpData.SelectedVMax = VFC.Value.SelectedVMax
            _ToZone.MyDataBindingExhaust.VolumeFlowControllersNew.Add(VFC.Key, tmpData)
        Next

        ' Unlike the controller entries, the remaining members from here to the end are assigned
        ' directly from the source, not rebuilt.
        _ToZone.MyDataBindingSupply.LastSelectedVolumeFlowController = _FromZone.MyDataBindingSupply.LastSelectedVolumeFlowController
        _ToZone.MyDataBindingExhaust.LastSelectedVolumeFlowController = _FromZone.MyDataBindingExhaust.LastSelectedVolumeFlowController

        _ToZone.MyDataBindingSupply.SelectedController = _FromZone.MyDataBindingSupply.SelectedController
        _ToZone.MyDataBindingExhaust.SelectedController = _FromZone.MyDataBindingExhaust.SelectedController

        _ToZone.XAirSensors = _FromZone.XAirSensors
        _ToZone.XAirOperationUnits = _FromZone.XAirOperationUnits

        _ToZone.PrecursorBranchControlling = _FromZone.PrecursorBranchControlling
        _ToZone.ZoneModuleCoverXAIRZMOCOVER = _FromZone.ZoneModuleCoverXAIRZMOCOVER
        _ToZone.InstallationCaseXAIRPCASE230V = _FromZone.InstallationCaseXAIRPCASE230V

        _ToZone.HeatingValve = _FromZone.HeatingValve
        _ToZone.CoolingValve = _FromZone.CoolingValve
        _ToZone.CombiValve = _FromZone.CombiValve
        _ToZone.Way6Valve = _FromZone.Way6Valve
    End Sub


#End Region

    ''' <summary>
    ''' Bindet daten auf <see cref="_BindingData">Binding-Objekt</see>.
    ''' </summary>
    Protected Overrides Sub AddDataBindings()
        ' The two groups only lose their bindings here and get none back. WinForms rejects a
        ' second binding to the same property of a control, so each Clear before Add lets this
        ' method run repeatedly.
        lcgZoneCriteria.DataBindings.Clear()
        lcgVolumeFlowGrid.DataBindings.Clear()


        lciCombiValve.DataBindings.Clear()
        ' All four valve items, the combi and 6-way valves and their info items, follow the single
        ' CombiValveVisibility property, so they always show or hide together.
        lciCombiValve.DataBindings.Add("Visibility", _BindingData, "CombiValveVisibility")
        lciCombiValveInfo.DataBindings.Clear()
        lciCombiValveInfo.DataBindings.Add("Visibility", _BindingData, "CombiValveVisibility")
        lciWay6Valve.DataBindings.Clear()
        lciWay6Valve.DataBindings.Add("Visibility", _BindingData, "CombiValveVisibility")
        lciWay6ValveInfo.DataBindings.Clear()
        lciWay6ValveInfo.DataBindings.Add("Visibility", _BindingData, "CombiValveVisibility")
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Holt oder setzt das <see cref="BindingData">Datenbindungsobjekt</see>.
    ''' </summary>
    Public Overrides Property BindingData As XAirControlWizardDataBinding

        Get
            Return _BindingData
        End Get

        Set(ByVal value As XAirControlWizardDataBinding)
            ' Nothing and the instance already held are ignored, so InitializeDatabinding runs
            ' only for a genuinely different binding object. Because _BindingData is declared
            ' WithEvents, assigning it also moves the PropertyChanged handler below to the new
            ' object.
            If (value Is Nothing OrElse value.Equals(_BindingData)) Then Return

            _BindingData = value
            InitializeDatabinding()
        End Set
    End Property


#End Region



#Region " Eventhandler "
    ''' <summary>
    ''' Only changes to AreaZones or TotalNumberOfZones rebuild the tree. With null event args, e?
    ''' yields Nothing, no case matches, and nothing happens.
    ''' </summary>
    Private Sub OnBindingDataChanged(sender As Object, e As PropertyChangedEventArgs) Handles _BindingData.PropertyChanged
        'Wenn die Bindungdaten geändert wurden die Flächen neu aufbauen
        Select Case e?.PropertyName
            Case "AreaZones", "TotalNumberOfZones"
                ChangeGuiThreadSafe(
                    Sub()
                        InitAerasZonesTreeList(True)
                    End Sub)
        End Select

    End Sub

#Region " Thread Safe GUI Change Option (Invoke)"

    ''' <summary>
    ''' After disposal this does nothing. From a worker thread with a created handle, the delegate
    ''' is marshalled to the UI thread and waited for. On the UI thread, it is called directly. When
    ''' InvokeRequired is true but no handle exists yet, neither branch runs and the delegate is
    ''' dropped.
    ''' </summary>
    Private Sub ChangeGuiThreadSafe(dlgt As [Delegate])
        If Me._IsDisposed = True Then Exit Sub
        Try
            If InvokeRequired AndAlso IsHandleCreated Then
                Invoke(dlgt)
            ElseIf Not InvokeRequired Then
                dlgt.DynamicInvoke()
            End If
        Catch ex As Exception
            ' Exceptions are swallowed only when the panel was disposed while the call was
            ' running; otherwise they reach the caller.
            If Not Me._IsDisposed Then Throw ex
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Single point through which all captions and menu texts pass the translation service held in
    ''' _tls.
    ''' </summary>
    Private Function Translate(ByVal _s As String) As String
        Return _tls.Translate(_s)
    End Function

    ''' <summary>
    ''' True only when a node is selected and its record's MyObject is an Area; a zone or no
    ''' selection gives False.
    ''' </summary>
    Private Function IsArea() As Boolean
        If _SelectedNode Is Nothing Then Return False
        If TypeOf CType(trlAerasZones.GetDataRecordByNode(_SelectedNode), MyRecord).MyObject Is Area _
            AndAlso CType(trlAerasZones.GetDataRecordByNode(_SelectedNode), MyRecord) IsNot Nothing Then Return True
        Return False
    End Function

    Private Sub SupplyAir_SelectedPageChanged(ByVal sender As Object, ByVal e As TabPageChangedEventArgs) Handles SupplyAir.SelectedPageChanged
        ' Without a page, a selected zone or current zone data, the tab switch is ignored entirely
        ' and the cursor is left untouched.
        If e.Page Is Nothing OrElse _SelectedZone Is Nothing OrElse _SelectedZoneData Is Nothing Then Return
        Cursor = Cursors.WaitCursor

        ' The page name picks the binding. The tab index stored on the zone (0 supply, 1 exhaust)
        ' must be set before SetLastSelectedVolumeFlowController, which reads it. Any other page
        ' name keeps the previous _SelectedZoneData.
        Select Case e.Page.Name
            Case "tbcSupplyAir"
                _SelectedZoneData = _SelectedZone.MyDataBindingSupply
                ControlSelectionCriteriaSupply.MyDataSource = _SelectedZoneData
                _SelectedZone.SelectedTabPage = 0
            Case "tbcExhaustAir"
                _SelectedZoneData = _SelectedZone.MyDataBindingExhaust
                ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZoneData
                _SelectedZone.SelectedTabPage = 1
        End Select

        SetLastSelectedVolumeFlowController()

        AllocateZoneDataSource()
        If (viewModel IsNot Nothing) Then
            ' _bChangeZone is reset to False only when the selected controller tag exists in the
            ' current data; otherwise it stays True after this handler.
            _bChangeZone = True
            If _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag()) Then
                SetSelectedControllerCaption(_SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag()).GenericProductData)
                _bChangeZone = False
            End If
        End If

        SetVolumeFlowGridVisibility()

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Derives the remembered controller from the first key of VolumeFlowControllersNew: 0 is Auto,
    ''' 1 is I2CModBus, 2 is ModBus and 3 is VAV. The tab index then selects whether the supply or
    ''' the exhaust criteria control supplies the combo box. Example: first key 2 on the exhaust tab
    ''' gives ModBus and Exhaust's cmbAirFlowController3. The series string is cleared up front, so
    ''' an early return leaves it empty.
    ''' </summary>
    Private Sub SetLastSelectedVolumeFlowController()
        _CurrentVolumeFlowController = String.Empty

        If _SelectedZone Is Nothing Then Return
        ' _SelectedZone is checked, but _SelectedZoneData is read without a check, so callers must
        ' have set it already; an empty controller collection stops here.
        If _SelectedZoneData.VolumeFlowControllersNew.Count = 0 Then Return

        Select Case _SelectedZoneData.VolumeFlowControllersNew.Keys.First()
            Case 0
                _SelectedZoneData.LastSelectedVolumeFlowController = EnumVolumeFlowControllers.Auto
            Case 1
                _SelectedZoneData.LastSelectedVolumeFlowController = EnumVolumeFlowControllers.I2CModBus
            Case 2
                _SelectedZoneData.LastSelectedVolumeFlowController = EnumVolumeFlowControllers.ModBus
            Case 3
                _SelectedZoneData.LastSelectedVolumeFlowController = EnumVolumeFlowControllers.VAV
        End Select

        If _SelectedZone.SelectedTabPage = 0 Then

            Select Case _SelectedZoneData.LastSelectedVolumeFlowController
                Case EnumVolumeFlowControllers.Auto
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaSupply.cmbAirFlowController1
                Case EnumVolumeFlowControllers.I2CModBus
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaSupply.cmbAirFlowController2
                Case EnumVolumeFlowControllers.ModBus
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaSupply.cmbAirFlowController3
                Case EnumVolumeFlowControllers.VAV
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaSupply.cmbSegmentAirFlowController
            End Select

        End If

        If _SelectedZone.SelectedTabPage = 1 Then

            Select Case _SelectedZoneData.LastSelectedVolumeFlowController
                Case EnumVolumeFlowControllers.Auto
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaExhaust.cmbAirFlowController1
                Case EnumVolumeFlowControllers.I2CModBus
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaExhaust.cmbAirFlowController2
                Case EnumVolumeFlowControllers.ModBus
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaExhaust.cmbAirFlowController3
                Case EnumVolumeFlowControllers.VAV
                    _SelectedZoneData.SelectedController = ControlSelectionCriteriaExhaust.cmbSegmentAirFlowController
            End Select
        End If
        ' Expects the key returned by GetSelectedControllerTag to be present in the collection;
        ' its series becomes the current controller and fills the result list.
        _CurrentVolumeFlowController = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).Serie
        ShowProductResultListView(_CurrentVolumeFlowController)
    End Sub

    ''' <summary>
    ''' Every item in lcgOperatingUnits must host a CheckEdit, and each box's Name doubles as the
    ''' key into the zone's XAirOperationUnits. Each box is first cleared and then checked only if
    ''' its name is a key, so boxes from a previously shown zone never stay checked.
    ''' </summary>
    Private Sub RestoreSelectedXAirOperatingUnits()
        If _SelectedZone Is Nothing Then Return
        Multi()

        For Each SelectedChildComponent As LayoutControlItem In lcgOperatingUnits.Items
            If TypeOf SelectedChildComponent Is LayoutControlItem Then

                Dim control = DirectCast(SelectedChildComponent.Control, CheckEdit)
                control.CheckState = CheckState.Unchecked
                If _SelectedZone.XAirOperationUnits.ContainsKey(DirectCast(SelectedChildComponent.Control, CheckEdit).Name) Then
                    control.CheckState = CheckState.Checked
                End If

            End If
        Next
        ' Called with Nothing as event args so the group's click handling re-evaluates the
        ' restored boxes.
        lcgAccessories_Click(lcgOperatingUnits, Nothing)
    End Sub
    ''' <summary>
    ''' Same restore pattern as for operating units, keyed by CheckEdit name into XAirSensors, but
    ''' without the preceding Multi call.
    ''' </summary>
    Private Sub RestoreSelectedXAirSensors()
        If _SelectedZone Is Nothing Then Return

        For Each SelectedChildComponent As LayoutControlItem In lcgSensors.Items
            If TypeOf SelectedChildComponent Is LayoutControlItem Then

                Dim control = DirectCast(SelectedChildComponent.Control, CheckEdit)
                control.CheckState = CheckState.Unchecked
                If _SelectedZone.XAirSensors.ContainsKey(DirectCast(SelectedChildComponent.Control, CheckEdit).Name) Then
                    control.CheckState = CheckState.Checked
                End If

            End If
        Next
        lcgAccessories_Click(lcgSensors, Nothing)
    End Sub
    ''' <summary>
    ''' Updates the current series only when the selected controller tag exists; otherwise the
    ''' previous value of _CurrentVolumeFlowController is kept.
    ''' </summary>
    Private Sub RestoreSelectedController()
        If _SelectedZoneData Is Nothing Then Return

        If _SelectedZoneData.VolumeFlowControllersNew.ContainsKey(GetSelectedControllerTag) Then
            _CurrentVolumeFlowController = _SelectedZoneData.VolumeFlowControllersNew(GetSelectedControllerTag).Serie
        End If
    End Sub

#Region "Display Area or Zone and selected Volume FlowController Serie"
    ''' <summary>
    ''' Setzt die Überschriften der Gruppen 'lcgVolumeFlowGrid' und 'lcgProductResultListView' für den ausgewählten VolumeFlowController.
    ''' </summary>
    ''' <param name="_IProduct">VolumeFlowController</param>
    Private Sub SetSelectedControllerCaption(_IProduct As IProduct)

        ' Caption starts from the controller's order code presentation. If the view model holds
        ' any accessory selection, the first one is appended as " with <its order code>". Example:
        ' presentation P, accessory A and zone Z in a one-zone project give "<translated text> in
        ' Z = P with A". Other project types insert "<area> and <zone>" instead.
        Dim _Value = _IProduct.Ordercode.CurrentPresentation

        ' Ausgangsbasis Orderkey wird mit "mit ..." und dem ersten Zubehör erweitert
        Dim _LC As AccessorySelectionData = viewModel.CurrentItem.AccessorySelection.Values.FirstOrDefault

        If _LC IsNot Nothing Then
            _Value += $" {String.Format(Translate("with"))} {_LC.Ordercode}"
        End If

        ' Both groups always receive the same text, and neither changes while no zone is selected.
        If _BindingData.ProjectType = XAirControlWizardProjectData.ProjectTypeEnum.OneZone Then
            If _SelectedZone IsNot Nothing Then
                lcgVolumeFlowGrid.Text = String.Format(Translate("XAir_lcgVolumeFlowGrid_Text")) & " in " & String.Format($"{_SelectedZone.ZoneName}" & " = " & _Value)
                lcgProductResultListView.Text = String.Format(Translate("XAir_lcgVolumeFlowGrid_Text")) & " in " & String.Format($"{_SelectedZone.ZoneName}" & " = " & _Value)
            End If

        Else
            If _SelectedZone IsNot Nothing Then
                lcgVolumeFlowGrid.Text = String.Format(Translate("XAir_lcgVolumeFlowGrid_Text")) & " in " & String.Format($"{_SelectedArea.AreaName} and {_SelectedZone.ZoneName}" & " = " & _Value)
                lcgProductResultListView.Text = String.Format(Translate("XAir_lcgVolumeFlowGrid_Text")) & " in " & String.Format($"{_SelectedArea.AreaName} and {_SelectedZone.ZoneName}" & " = " & _Value)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Convenience overload that unwraps the Business product so callers holding GenericProductData
    ''' can pass it straight in.
    ''' </summary>
    Private Sub SetSelectedControllerCaption(_GenericProductData As GenericProductData)
        SetSelectedControllerCaption(_GenericProductData.Business)
    End Sub

#End Region




#Region " Copy context Menu "


    Private Sub trlAerasZones_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) _
        Handles trlAerasZones.PopupMenuShowing

        ' Only a right-click on a cell yields a node; clicks on empty space or headers, or an
        ' empty selection, add no items.
        Dim hitInfo As TreeListHitInfo = TryCast(sender, TreeList).CalcHitInfo(e.Point)
        Dim _NodeMouseDown As TreeListNode = Nothing
        If hitInfo.HitInfoType = DevExpress.XtraTreeList.HitInfoType.Cell Then
            _NodeMouseDown = hitInfo.Node
        End If

        If _NodeMouseDown Is Nothing Then Return
        If Me.trlAerasZones.Selection.Count = 0 Then
            Return
        End If

        ' Bei einer Zone mit Daten das Kopieren anbieten
        If TypeOf CType(trlAerasZones.GetDataRecordByNode(_NodeMouseDown), MyRecord).MyObject Is Zone = True _
            AndAlso CType(CType(trlAerasZones.GetDataRecordByNode(_NodeMouseDown), MyRecord).MyObject, Zone).HasDatas() = True Then
            ' Copy is offered only for a zone whose HasDatas is True. The menu text is formatted
            ' with the currently selected zone's name, and the clicked node travels in Tag to the
            ' click handler.
            Dim mnuCopyZone As New DXMenuItem(String.Format(Translate("XAir_cmeCopyZone"), _SelectedZone.ZoneName), AddressOf CopyNodeMenuItemClick)
            mnuCopyZone.Image = My.Resources.CopyHS
            mnuCopyZone.Tag = _NodeMouseDown
            DirectCast(e.Menu, DXSubMenuItem).Items.Add(mnuCopyZone)
        End If

        ' Paste appears once a node has been remembered by copy, and the node clicked now is
        ' passed via Tag.
        If _SelectTreeListNodeForCopy IsNot Nothing Then
            If _SelectTreeListNodeForCopy IsNot Nothing Then
                Dim mnuPasteNode As New DXMenuItem(String.Format(Translate("XAir_cmePasteZone"), _SelectedZone.ZoneName), AddressOf PasteNodeMenuItemClick)
                mnuPasteNode.Image = My.Resources.PasteHS
                mnuPasteNode.Tag = _NodeMouseDown

                DirectCast(e.Menu, DXSubMenuItem).Items.Add(mnuPasteNode)
            End If
        End If
    End Sub

#Region "Zonen kopieren"

    ''' <summary>
    ''' Remembers the clicked zone and its node. Switching the tree to multi-select lets the user
    ''' pick several target zones before choosing paste. Non-zone records are ignored.
    ''' </summary>
    Private Sub CopyNodeMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim mnu As DXMenuItem = TryCast(sender, DXMenuItem)
        If mnu Is Nothing Then Return

        Dim _NodeMouseDown As TreeListNode = TryCast(mnu.Tag, TreeListNode)
        If _NodeMouseDown Is Nothing Then Return

        ' Bei einer Zone die Zone zum Kopieren merken
        If TypeOf CType(trlAerasZones.GetDataRecordByNode(_NodeMouseDown), MyRecord).MyObject Is Zone = True Then
            _ZoneToCopy = CType(CType(trlAerasZones.GetDataRecordByNode(_NodeMouseDown), MyRecord).MyObject, Zone)
            _SelectTreeListNodeForCopy = _NodeMouseDown
            trlAerasZones.OptionsSelection.MultiSelect = True
        End If

    End Sub

    Private Sub deleteNodeMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim mnu As DXMenuItem = TryCast(sender, DXMenuItem)
        If mnu Is Nothing Then Return
        Dim _NodeMouseDown As TreeListNode = TryCast(mnu.Tag, TreeListNode)

    End Sub
    ''' <summary>
    ''' After CopyZones, the remembered node is cleared, so the paste entry disappears from the menu
    ''' until the next copy.
    ''' </summary>
    Private Sub PasteNodeMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim mnu As DXMenuItem = TryCast(sender, DXMenuItem)
        If mnu Is Nothing Then Return
        Dim _NodeMouseDown As TreeListNode = TryCast(mnu.Tag, TreeListNode)
        If _NodeMouseDown Is Nothing Then Return


        ' Die gemerkte Zone in die ausgewählten Zonen kopieren
        If TypeOf _NodeMouseDown Is TreeListNode = True Then
            CopyZones()
            _SelectTreeListNodeForCopy = Nothing
        End If


    End Sub

#End Region

#End Region


    ''' <summary>
    ''' The flag is stored on the zone first, then the order codes of both directions are adjusted
    ''' to match it.
    ''' </summary>
    Private Sub chkPrecursorBranchControlling_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkPrecursorBranchControlling.CheckedChanged
        If _SelectedZone Is Nothing Then Return
        _SelectedZone.PrecursorBranchControlling = chkPrecursorBranchControlling.Checked
        PrecursorBranchControllingTreatment(chkPrecursorBranchControlling.Checked)
    End Sub
    ''' <summary>
    ''' When checked, events of both criteria controls are suppressed while option "00" of part "03"
    ''' is set current. In part "01", options "01", "03" and "04" are hidden with their controller
    ''' keys set to "hidden", and option "02" stays selectable with key "none". This applies to both
    ''' supply and exhaust. When unchecked, the zone undoes its selection and the checkbox is
    ''' re-enabled.
    ''' </summary>
    Private Sub PrecursorBranchControllingTreatment(ByVal [checked] As Boolean)
        If [checked] Then

            ControlSelectionCriteriaSupply.SupressEvent = True
            ControlSelectionCriteriaExhaust.SupressEvent = True

            ControlSelectionCriteriaSupply.MyDataSource.CurrentOrderCode.GetPart("03").GetOption("00").SetCurrent("checked")
            ControlSelectionCriteriaExhaust.MyDataSource.CurrentOrderCode.GetPart("03").GetOption("00").SetCurrent("checked")

            _SelectedZone.MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("01").SetState(AccessState.Hidden)
            _SelectedZone.MyDataBindingSupply.CurrentAirFlowController1Key = "hidden"

            _SelectedZone.MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("02").SetState(AccessState.Selectable)
            _SelectedZone.MyDataBindingSupply.CurrentSegmentAirFlowControllerKey = "none"

            _SelectedZone.MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("03").SetState(AccessState.Hidden)
            _SelectedZone.MyDataBindingSupply.CurrentAirFlowController2Key = "hidden"


            _SelectedZone.MyDataBindingSupply.CurrentOrderCode.GetPart("01").GetOption("04").SetState(AccessState.Hidden)
            _SelectedZone.MyDataBindingSupply.CurrentAirFlowController3Key = "hidden"


            _SelectedZone.MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("01").SetState(AccessState.Hidden)
            _SelectedZone.MyDataBindingExhaust.CurrentAirFlowController1Key = "hidden"

            _SelectedZone.MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("02").SetState(AccessState.Selectable)
            _SelectedZone.MyDataBindingExhaust.CurrentSegmentAirFlowControllerKey = "none"

            _SelectedZone.MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("03").SetState(AccessState.Hidden)
            _SelectedZone.MyDataBindingExhaust.CurrentAirFlowController2Key = "hidden"


            _SelectedZone.MyDataBindingExhaust.CurrentOrderCode.GetPart("01").GetOption("04").SetState(AccessState.Hidden)
            _SelectedZone.MyDataBindingExhaust.CurrentAirFlowController3Key = "hidden"

        Else

            _SelectedZone.UndoSelection()
            chkPrecursorBranchControlling.Enabled = True

        End If

        ' Both paths reassign the data sources so the controls pick up the changed bindings;
        ' suppression is lifted only afterwards, so in the checked path the reassignment happens
        ' while events are still suppressed.
        ControlSelectionCriteriaSupply.MyDataSource = _SelectedZone.MyDataBindingSupply
        ControlSelectionCriteriaExhaust.MyDataSource = _SelectedZone.MyDataBindingExhaust
        ControlSelectionCriteriaSupply.SupressEvent = False
        ControlSelectionCriteriaExhaust.SupressEvent = False
    End Sub

    ''' <summary>
    ''' Handles Click for both boxes and makes them mutually exclusive. When the clicked box reads
    ''' Unchecked at this point, the other box is unchecked, the clicked box's zone flag becomes
    ''' True and the other's becomes False. When it reads Checked, nothing changes.
    ''' </summary>
    Private Sub chkXAIRZMOCOVER_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkXAIRZMOCOVER.Click, chkXAIRPCASE230V.Click
        If _SelectedZone Is Nothing Then Return
        Select Case DirectCast(sender, CheckEdit).Name
            Case "chkXAIRZMOCOVER"
                If chkXAIRZMOCOVER.CheckState = CheckState.Unchecked Then
                    chkXAIRPCASE230V.CheckState = CheckState.Unchecked
                    _SelectedZone.ZoneModuleCoverXAIRZMOCOVER = True
                    _SelectedZone.InstallationCaseXAIRPCASE230V = False
                End If
            Case "chkXAIRPCASE230V"
                If chkXAIRPCASE230V.CheckState = CheckState.Unchecked Then
                    chkXAIRZMOCOVER.CheckState = CheckState.Unchecked
                    _SelectedZone.InstallationCaseXAIRPCASE230V = True
                    _SelectedZone.ZoneModuleCoverXAIRZMOCOVER = False
                End If
        End Select
    End Sub
#End Region
End Class
