' Keeps the DevExpress editors of the supply/extract air panel in step with its binding data,
' driven by property-change names. UpdateControls is the main dispatcher: it sets visibility,
' enabled state, captions and the air-type dependent device functions, and for a newly selected
' item it runs a bulk update and then calls UpdateControlData with Nothing. UpdateControlData
' refreshes lookups and grids, rebuilds combo item lists through SetComboContent and pushes
' third-party item text into the order code. All branches read the _bindingData and _assistentData
' fields shared across the partial class.
Imports CYSADEX.Core

Imports NLog
Imports System.ComponentModel

Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Core.UI

Partial Public Class SupplyExtractAirPanel
    Inherits XtraUserControl
    Implements IAssistentPanel(Of FumeCupboardPanelDatabinding)
    Implements IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlInputPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlOutputPanelDatabinding)

#Region "Private methods"

    ''' <summary>
    ''' Refreshes data-bearing controls for one changed property, or for all of them when
    ''' propertyName is Nothing. Each block is tested on its own, so one name can hit several
    ''' blocks. For example, "ControlPanelAdapter" both refreshes the adapter lookup and rebuilds
    ''' its item list further down.
    ''' </summary>
    Private Sub UpdateControlData(ByVal propertyName As String)

      ' Refresh only repaints the editor with the current bound value; the item list is left as it
      ' is.
      If (propertyName Is Nothing OrElse propertyName = "Name") Then lueFumeCupboards.Refresh()
      If (propertyName Is Nothing OrElse propertyName = "ControlPanels") Then lueControlPanels.Refresh()
      If (propertyName Is Nothing OrElse propertyName = "ControlPanelAdapter") Then lueControlPanelAdapter.Refresh()
      If (propertyName Is Nothing OrElse propertyName = "OrdercodePresentation") Then txeOrdercode.Refresh()
      ' A rebuilt result grid goes together with updating the media for the same order code, so
      ' both always reflect the current _bindingData.OrderCode.
      If (propertyName Is Nothing OrElse propertyName = "ResultGrid") Then UpdateResultGridData() : SetMedia(_bindingData.OrderCode)
      If (propertyName Is Nothing OrElse propertyName = "ResultGridPrices") Then UpdateResultGridPrices()
      If (propertyName Is Nothing OrElse propertyName = "ResultGridPartially") Then UpdateResultGridPartially()
      ' Both the full overview change and the GUI-only variant rebuild the same overview grid.
      If (propertyName Is Nothing OrElse propertyName = "RoomBalanceOverview" OrElse propertyName = "RoomBalanceOverviewGuiOnly") Then UpdateOverviewGridData()

      If (propertyName Is Nothing OrElse propertyName = "ThirdPartyItem") Then
        ' The third-party text is pushed only for an explicit "ThirdPartyItem" change. A full
        ' refresh (Nothing) skips it, so reloading an item does not overwrite its order code from
        ' the text box. A missing order code also skips it.
        If propertyName IsNot Nothing AndAlso _bindingData.OrderCode IsNot Nothing Then
          If Not String.IsNullOrEmpty(txtExtItem.EditValue) Then
            ' Writes the entered text as the current signature value of option "01" in part "01"
            ' of the order code. The grid is then rebuilt so it shows the changed code. Empty text
            ' leaves the order code untouched.
            _bindingData.OrderCode.GetPart("01").GetOption("01").SetCurrentSignatureValue(CStr(txtExtItem.EditValue), True)
            UpdateResultGridData()

          End If
        End If
      End If

      If (propertyName Is Nothing OrElse propertyName = "AdditionalFunctions") Then

        Dim context As NamedBaseData.Context = NamedBaseData.Context.Unknown

        ' Set optimate context according to panel data
        If _assistentData.SelectedDataIndex = 6 Then

          If _assistentData.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
            context = NamedBaseData.Context.RoomControlOutput
          Else
            context = NamedBaseData.Context.RoomControlInput
          End If
        ElseIf _assistentData.SelectedDataIndex = 7 Then

          If _assistentData.Room.ControlType.Equals(ControlTypeData.OUTPUT) Then
            context = NamedBaseData.Context.RoomControlInput
          Else
            context = NamedBaseData.Context.RoomControlOutput
          End If
        End If
        ' Rebuilds the additional function combo. The default and allowed values depend on room
        ' system, room control type, quantity and the RmfExists and FumeCupboardWithFHExists
        ' flags; the current value is also passed to Values. The context argument comes from
        ' GetAdditionalFunctionContext.
        Me.SetComboContent( _
                          _bindingData.AdditionalFunction, _
                          AdditionalFunctionData.DefaultValue(_bindingData.RoomSystem, _assistentData.Room.ControlType, _assistentData.RmfExists, _assistentData.FumeCupboardWithFHExists, GetAdditionalFunctionContext()), _
                          AdditionalFunctionData.Values(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.Quantity, _assistentData.RmfExists, _assistentData.FumeCupboardWithFHExists, _bindingData.AdditionalFunction), _
                          lueAdditionalFunctions, _
                          "AdditionalFunction", _
                          "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "ConnectionTypes") Then


        ' Connection type choices and their default depend only on the room system.
        Me.SetComboContent( _
                         _bindingData.ConnectionType, _
                         ConnectionTypeData.DefaultValue(_bindingData.RoomSystem), _
                         ConnectionTypeData.Values(_bindingData.RoomSystem), _
                         lueConnectionType, _
                         "ConnectionType", _
                         "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "ControlPanel") Then


        ' Control panel choices depend on room system and control panel context.
        Me.SetComboContent( _
                        _bindingData.ControlPanel, _
                        ControlPanelData.DefaultValue(_bindingData.RoomSystem, _bindingData.ControlPanelContext), _
                        ControlPanelData.Values(_bindingData.RoomSystem, _bindingData.ControlPanelContext), _
                        lueControlPanels, _
                        "ControlPanel", _
                        "Description")
        ' The adapter list is rebuilt right after the control panel, because the allowed adapters
        ' are computed from the control panel just set.
        Me.SetComboContent( _
                    _bindingData.ControlPanelAdapter, _
                     ControlPanelAdapterData.DefaultValue(Nothing), _
                     ControlPanelAdapterData.Values(_bindingData.ControlPanelAdapter, _bindingData.ControlPanel), _
                    lueControlPanelAdapter, _
                    "ControlPanelAdapter", _
                    "Description")
      End If

    If (propertyName Is Nothing OrElse propertyName = "ControlPanelAdapter") Then


      ' Same rebuild as in the control panel block, for a direct adapter change. The default is
      ' always computed from Nothing, independent of the current panel.
      Me.SetComboContent( _
                  _bindingData.ControlPanelAdapter, _
                   ControlPanelAdapterData.DefaultValue(Nothing), _
                   ControlPanelAdapterData.Values(_bindingData.ControlPanelAdapter, _bindingData.ControlPanel), _
                  lueControlPanelAdapter, _
                  "ControlPanelAdapter", _
                  "Description")
    End If

    If (propertyName Is Nothing OrElse propertyName = "DeviceFunctions") Then

        ' The last DefaultValue argument is True when the input and output room control devices
        ' together have any pressure control device. For example, 0 input plus 1 output gives 1 >
        ' 0, so True; 0 + 0 gives False. Values does not take this flag.
        Me.SetComboContent( _
                            _bindingData.DeviceFunction, _
                            DeviceFunctionData.DefaultValue(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.DeviceFunctionContext, _assistentData.Room.RoomPressureControl, _assistentData.RoomControlInputDevices.PressureControlDeviceCount + _assistentData.RoomControlOutputDevices.PressureControlDeviceCount > 0), _
                            DeviceFunctionData.Values(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.DeviceFunctionContext, _assistentData.Room.RoomPressureControl), _
                            lueDeviceFunctions, _
                            "DeviceFunction", _
                            "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "ControllerTypes") Then


        ' Controller types are filtered by room system and the currently selected supply/extract
        ' air type. A change of air type therefore needs this block run again to offer matching
        ' controllers.
        Me.SetComboContent( _
                              _bindingData.ControllerType, _
                            ControllerTypeData.DefaultValue(_bindingData.RoomSystem, _bindingData.SupplyExtractAirType), _
                            ControllerTypeData.Values(_bindingData.RoomSystem, _bindingData.SupplyExtractAirType), _
                            lueControllerTypes, _
                            "ControllerType", _
                            "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "ControlComponents") Then

        ' Control components depend on room system, quantity and whether RMF exists; the default
        ' depends on room system alone.
        Me.SetComboContent( _
                            _bindingData.ControlComponent, _
                            ControlComponentData.DefaultValue(_bindingData.RoomSystem), _
                            ControlComponentData.Values(_bindingData.RoomSystem, _bindingData.Quantity, _assistentData.RmfExists), _
                            lueControlComponents, _
                            "ControlComponent", _
                            "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "SupplyExtractAirTypes") Then

        ' Supply/extract air types use a parameterless default but a list filtered by room system
        ' and device function context.
        Me.SetComboContent( _
                            _bindingData.SupplyExtractAirType, _
                            SupplyExtractAirTypeData.DefaultValue, _
                            SupplyExtractAirTypeData.Values(_bindingData.RoomSystem, _bindingData.DeviceFunctionContext), _
                            lueSupplyExtractAirTypes, _
                            "SupplyExtractAirType", _
                            "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "VolumeflowTypes") Then

        ' Volume flow types and external item selection types below use fixed lists and defaults
        ' with no dependency on panel state.
        Me.SetComboContent( _
                            _bindingData.VolumeflowType, _
                            VolumeflowTypeData.DefaultValue, _
                            VolumeflowTypeData.Values, _
                            lueVolumeflowType, _
                            "VolumeflowType", _
                            "Description")
      End If

      If (propertyName Is Nothing OrElse propertyName = "ExtItemSelectionTypes") Then

        Me.SetComboContent( _
                            _bindingData.ExtItemSelectionType, _
                            ExtItemSelectionData.DefaultValue, _
                            ExtItemSelectionData.Values, _
                            lueExtItemSelection, _
                            "ExtItemSelectionType", _
                            "Description")
      End If
    End Sub

    ''' <summary>
    ''' Dispatches one binding property-change name to the matching UI update. Names not listed in
    ''' any Case are ignored here.
    ''' </summary>
    Private Sub UpdateControls(ByVal propertyName As String)

      Select Case propertyName


        ' A new current item needs a full pass: bulk update first, then every combo, lookup and
        ' grid via UpdateControlData(Nothing). After that the external item text and the
        ' controller grid are switched. These two are mutually exclusive: the grid shows exactly
        ' when the text is hidden, with its visibility mode fixed to SOMETIMES.
        Case "CurrentSupplyExtractAirItem"
          BulkUpdateControls()
          UpdateControlData(Nothing)
          SetLayoutControlVisibility( _
                             lciExtItemText, _bindingData.IsExtItemTextVisible, _bindingData.ExtItemTextVisibility)
          SetLayoutControlVisibility( _
                              lciVolumeflowControllersGrid, Not _bindingData.IsExtItemTextVisible, ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)
          ' Set after the visibility calls so the grid item's caption stays hidden whatever they
          ' left.
          lciVolumeflowControllersGrid.TextVisible = False


        Case "IsEditAreaEnabled"
          BulkUpdateControls()

       ' Extended volume flow range changes which grid columns apply, so the column set is
       ' recomputed rather than toggling one column.
       Case "HasExtendedVolumeflowRange"
          UpdateVisibleColumns()

        Case "IsVolumeFlowEmergeColumnVisible"
          ' Emergency and standby grid columns map one-to-one to their binding flags.
          colVEmerge.Visible = _bindingData.IsVolumeFlowEmergeColumnVisible

        Case "IsVolumeFlowStandbyColumnVisible"
          colVStandby.Visible = _bindingData.IsVolumeFlowStandbyColumnVisible

        Case "IsDiversityControlVisible"
          SetLayoutControlVisibility( _
                              lciDiversityControl, _bindingData.IsDiversityControlVisible, _bindingData.DiversityControlVisibility)

        ' The diversity factor row and its info item follow the same flag and mode. The expanded
        ' overview height grows from 236 to 259 pixels, 23 more, while the factor row is shown.
        Case "IsDiversityFactorVisible"
          SetLayoutControlVisibility( _
                              lciDiversityFactor, _
                              _bindingData.IsDiversityFactorVisible, _
                              _bindingData.DiversityFactorVisibility)
          SetContentVisibility( _
                              lciInfoDiversityFactor, _bindingData.IsDiversityFactorVisible, _bindingData.DiversityFactorVisibility)
          scpVolumeflowOverview.ExpandedSize = New System.Drawing.Size(0, If(_bindingData.IsDiversityFactorVisible, 259, 236))

       Case "IsVolumeflow2Visible"
          SetLayoutControlVisibility( _
                              lciVolumeflow2, _bindingData.IsVolumeflow2Visible, _bindingData.Volumeflow2Visibility)

        Case "IsVolumeflow3Visible"
          SetLayoutControlVisibility( _
                              lciVolumeflow3, _bindingData.IsVolumeflow3Visible, _bindingData.Volumeflow3Visibility)

        ' The emergency volume flow input and the VInc part item are shown and hidden together
        ' under the same visibility mode.
        Case "IsVolumeflowEmergeVisible"
          SetLayoutControlVisibility( _
                              lciVolumeflowEmerge, _bindingData.IsVolumeflowEmergeVisible, _bindingData.VolumeflowEmergeVisibility)
          SetLayoutControlVisibility(lciAirSupplyExtractPartVInc, _bindingData.IsVolumeflowEmergeVisible, _bindingData.VolumeflowEmergeVisibility)

        ' Likewise the standby input is paired with the VRed part item.
        Case "IsVolumeflowStandbyVisible"
          SetLayoutControlVisibility( _
                              lciVolumeflowStandby, _bindingData.IsVolumeflowStandbyVisible, _bindingData.VolumeflowStandbyVisibility)
          SetLayoutControlVisibility( _
                            lciAirSupplyExtractPartVRed, _bindingData.IsVolumeflowStandbyVisible, _bindingData.VolumeflowStandbyVisibility)

        Case "IsAdditionalFunctionsVisible"
          SetLayoutControlVisibility( _
                              lciAdditionalFunctions, _bindingData.IsAdditionalFunctionsVisible, _bindingData.AdditionalFunctionsVisibility)

        Case "IsControlComponentsVisible"
          SetLayoutControlVisibility( _
                              lciControlComponent, _bindingData.IsControlComponentsVisible, _bindingData.ControlComponentsVisibility)

        Case "IsControlPanelsVisible"
          SetLayoutControlVisibility( _
                              lciControlPanels, _bindingData.IsControlPanelsVisible, _bindingData.ControlPanelsVisibility)

        Case "IsDeviceFunctionsVisible"
          SetLayoutControlVisibility( _
                              lciDeviceFunctions, _bindingData.IsDeviceFunctionsVisible, _bindingData.DeviceFunctionsVisibility)

        Case "IsVolumeflowTypeVisible"
          SetLayoutControlVisibility( _
                              lciVolumeflowType, _bindingData.IsVolumeflowTypeVisible, _bindingData.VolumeflowTypeVisibility)

        ' Shown external item text hides the controller grid and both complete shut-off items. The
        ' shut-off value is then forced off as described below.
        Case "IsExtItemTextVisible"
          SetLayoutControlVisibility( _
                             lciExtItemText, _bindingData.IsExtItemTextVisible, _bindingData.ExtItemTextVisibility)
          SetLayoutControlVisibility( _
                              lciVolumeflowControllersGrid, Not _bindingData.IsExtItemTextVisible, ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES)
          SetContentVisibility( _
                              lciCompleteShutOff, Not _bindingData.IsExtItemTextVisible, _bindingData.CompleteShutOffVisibility)
          SetContentVisibility( _
                              lciCompleteShutOffInfo, Not _bindingData.IsExtItemTextVisible, _bindingData.CompleteShutOffVisibility)

          ' Complete shut-off is always false while the external item text is shown. Otherwise it
          ' keeps its current value.
          _bindingData.CompleteShutOff = Not _bindingData.IsExtItemTextVisible AndAlso _bindingData.CompleteShutOff
          ' Reset after the visibility calls, as in the current-item case, so the grid caption
          ' remains hidden.
          lciVolumeflowControllersGrid.TextVisible = False


        ' The enabled-state cases below each pass one layout item and one binding flag to
        ' SetControlEnabled; complete shut-off also disables its info item.
        Case "IsDiversityFactorEnabled"
          SetControlEnabled( _
                             lciDiversityFactor, _bindingData.IsDiversityFactorEnabled)


        Case "IsCompleteShutOffEnabled"
          SetControlEnabled( _
                             lciCompleteShutOff, _bindingData.IsCompleteShutOffEnabled)
          SetControlEnabled( _
                             lciCompleteShutOffInfo, _bindingData.IsCompleteShutOffEnabled)

        Case "IsConnectionTypeEnabled"
          SetControlEnabled( _
                             lciConnectionType, _bindingData.IsConnectionTypeEnabled)

        Case "IsCopyFumeCupboardEnabled"
          SetControlEnabled( _
                             lciCopyFumeCupboard, _bindingData.IsCopyFumeCupboardEnabled)

        Case "IsDeleteFumeCupboardEnabled"
          SetControlEnabled( _
                             lciDeleteFumeCupboard, _bindingData.IsDeleteFumeCupboardEnabled)

        Case "IsFumeCupboardsEnabled"
          SetControlEnabled( _
                             lciFumeCupboards, _bindingData.IsFumeCupboardsEnabled)

        Case "IsNewFumeCupboardEnabled"
          SetControlEnabled( _
                             lciNewFumeCupboard, _bindingData.IsNewFumeCupboardEnabled)

        Case "IsVolumeflow1Enabled"
          SetControlEnabled( _
                             lciVolumeflow1, _bindingData.IsVolumeflow1Enabled)

        Case "IsVolumeflow2Enabled"
          SetControlEnabled( _
                             lciVolumeflow2, _bindingData.IsVolumeflow2Enabled)

        Case "IsVolumeflow3Enabled"
          SetControlEnabled( _
                              lciVolumeflow3, _bindingData.IsVolumeflow3Enabled)

        Case "IsVolumeflowEmergeEnabled"
          SetControlEnabled( _
                              lciVolumeflowEmerge, _bindingData.IsVolumeflowEmergeEnabled)

        Case "IsVolumeflowStandbyEnabled"
          SetControlEnabled( _
                              lciVolumeflowStandby, _bindingData.IsVolumeflowStandbyEnabled)

        Case "IsExtItemSelectionEnabled"
          SetControlEnabled( _
                              lciExtItemSelection, _bindingData.IsExtItemSelectionEnabled)

      Case "RoomShortDescription"
        ' The group caption is translated from the "FumeCupboardSelection" key with the room short
        ' description as the only substitution argument.
        translateProperty(grpFumeCupboardSelection.Text, "FumeCupboardSelection", Nothing, False, Nothing, Nothing, New String() {_bindingData.RoomShortDescription})

      Case "VolumeFlow1Label"
        ' Volume flow labels use the binding data's label value as translation key. Each passes
        ' its matching input editor and True, so the caption and editor are handled in one call.
        translateProperty(lciVolumeflow1.Text, _bindingData.VolumeFlow1Label, Nothing, True, inpVolumeflow1, Nothing, Nothing)

      Case "VolumeFlow2Label"
        translateProperty(lciVolumeflow2.Text, _bindingData.VolumeFlow2Label, Nothing, True, inpVolumeflow2, Nothing, Nothing)

      Case "VolumeFlow3Label"
        translateProperty(lciVolumeflow3.Text, _bindingData.VolumeFlow3Label, Nothing, True, inpVolumeflow3, Nothing, Nothing)

#Disable Warning BC40000 ' Typ oder Element ist veraltet.
      ' The BC40000 obsolete warning is suppressed around this case because
      ' DeviceFunctionData.AirType is used. AirType is assigned before the default and item list
      ' are computed, so both are built for the newly chosen air type. Reversing the order would
      ' build the combo for the previous air type.
      Case "SupplyExtractAirType"
        DeviceFunctionData.AirType = _bindingData.SupplyExtractAirType
        Me.SetComboContent( _
          _bindingData.DeviceFunction, _
          DeviceFunctionData.DefaultValue(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.DeviceFunctionContext, _assistentData.Room.RoomPressureControl, _assistentData.RoomControlInputDevices.PressureControlDeviceCount + _assistentData.RoomControlOutputDevices.PressureControlDeviceCount > 0), _
          DeviceFunctionData.Values(_bindingData.RoomSystem, _assistentData.Room.ControlType, _bindingData.DeviceFunctionContext, _assistentData.Room.RoomPressureControl), _
          lueDeviceFunctions, _
          "DeviceFunction", _
          "Description")
#Enable Warning BC40000 ' Typ oder Element ist veraltet.
      ' A volume flow type change re-reads the emergency and standby visibility flags and modes
      ' and reapplies them to both rows.
      Case "VolumeflowType"
          SetLayoutControlVisibility( _
                  lciVolumeflowEmerge, _bindingData.IsVolumeflowEmergeVisible, _bindingData.VolumeflowEmergeVisibility)
          SetLayoutControlVisibility( _
                  lciVolumeflowStandby, _bindingData.IsVolumeflowStandbyVisible, _bindingData.VolumeflowStandbyVisibility)
      End Select

    End Sub

    ''' <summary>
    ''' Typed wrapper for LookUpEdit combos. currentItem is ByRef, so when a binding property is
    ''' passed, VB writes back whatever the base overload leaves in it. An empty items array gives
    ''' zero drop-down rows.
    ''' </summary>
    Private Sub SetComboContent(Of I)(ByRef currentItem As I, ByVal defaultItem As I, ByVal items As I(), ByVal combo As LookUpEdit, ByVal bindingMember As String, ByVal displayMember As String)

        ' The cast to LookUpEditBase selects the base overload; without it this call would resolve
        ' to this same method and recurse.
        Me.SetComboContent(currentItem, defaultItem, items, CType(combo, LookUpEditBase), bindingMember, displayMember)

        ' Drop-down height equals the item count, so for example five items give five visible rows
        ' and no scrolling.
        combo.Properties.DropDownRows = items.Count

    End Sub

#End Region

End Class
