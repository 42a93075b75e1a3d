''' <summary>
''' Exposes the current supply/extract-air item's control panel for binding. With no item selected,
''' the getter returns ControlPanelData.DefaultValue for the room's system and the subclass's
''' ControlPanelContext, and the setter discards the value.
''' </summary>
Public MustInherit Class AbstractControlPanelPanelDatabinding(Of T As AbstractControlPanelData)

    Inherits AbstractDeviceFunctionPanelDatabinding(Of T)

    Public Overrides Property ControlPanel As ControlPanelData
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, ControlPanelData.DefaultValue(_RoomData.System, ControlPanelContext), _CurrentSupplyExtractAirItem.ControlPanel)
        End Get
        Set(value As ControlPanelData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.ControlPanel = value
            End If
        End Set
    End Property

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

End Class
