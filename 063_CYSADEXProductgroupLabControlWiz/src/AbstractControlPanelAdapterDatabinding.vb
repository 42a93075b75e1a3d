''' <summary>
''' Exposes the control panel adapter of the current supply or extract air item for binding. With no
''' current item, reads return the default adapter for the room's system and writes are ignored.
''' </summary>
Public MustInherit Class AbstractControlPanelAdapterDatabinding(Of T As AbstractControlPanelAdapterData)
    Inherits AbstractDeviceFunctionPanelDatabinding(Of T)

    Public Overrides Property ControlPanelAdapter As ControlPanelAdapterData
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, ControlPanelAdapterData.DefaultValue(_RoomData.System), _CurrentSupplyExtractAirItem.ControlPanelAdapter)
        End Get
        Set(value As ControlPanelAdapterData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.ControlPanelAdapter = value
            End If
        End Set
    End Property

    Public Sub New(ByVal wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub
End Class
