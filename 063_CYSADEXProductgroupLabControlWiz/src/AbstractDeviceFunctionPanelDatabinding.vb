''' <summary>
''' Binds the current item's device function and control panel adapter, falling back to defaults
''' when no item is selected; in that case the setters drop the value. The default device function
''' is built from the room's system, control type and pressure-control setting, the subclass's
''' DeviceFunctionContext, and a flag that is True when the input and output collections together
''' hold at least one pressure-control device (for example 0 + 1 &gt; 0 gives True). When the item
''' reports a DeviceFunction change, the base handler runs first. The visibility and label
''' properties of volume-flow slots 1 to 3 are then re-announced, and the item is told to
''' recalculate through its AbstractSupplyExtractAirData type.
''' </summary>
Public MustInherit Class AbstractDeviceFunctionPanelDatabinding(Of T As AbstractDeviceFunctionData)

    Inherits AbstractSystemRelevantPanelDatabinding(Of T)

    Public Overrides Property DeviceFunction As DeviceFunctionData
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing,
                      DeviceFunctionData.DefaultValue(_RoomData.System, _RoomData.ControlType, DeviceFunctionContext,
                                               _RoomData.RoomPressureControl,
                                               (_WizardData.RoomControlInputDevices.PressureControlDeviceCount + _WizardData.RoomControlOutputDevices.PressureControlDeviceCount) > 0),
                      _CurrentSupplyExtractAirItem.DeviceFunction)
        End Get
        Set(ByVal value As DeviceFunctionData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.DeviceFunction = value
            End If
        End Set
    End Property

    Public Overrides Property ControlPanelAdapter As ControlPanelAdapterData
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing,
                      ControlPanelAdapterData.DefaultValue(_RoomData.System),
                      _CurrentSupplyExtractAirItem.ControlPanelAdapter)
        End Get
        Set(ByVal value As ControlPanelAdapterData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.ControlPanelAdapter = value
            End If
        End Set
    End Property

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

    Protected Overrides Sub OnSupplyExtractAirDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnSupplyExtractAirDataChanged(sender, e)
        Select Case e.PropertyName
            Case "DeviceFunction"
                RaisePropertyChangedEvent("IsVolumeflow1Visible")
                RaisePropertyChangedEvent("IsVolumeflow2Visible")
                RaisePropertyChangedEvent("IsVolumeflow3Visible")
                RaisePropertyChangedEvent("VolumeFlow1Label")
                RaisePropertyChangedEvent("VolumeFlow2Label")
                RaisePropertyChangedEvent("VolumeFlow3Label")
                CType(CurrentSupplyExtractAirItem, AbstractSupplyExtractAirData).recalculate()
        End Select
    End Sub

End Class
