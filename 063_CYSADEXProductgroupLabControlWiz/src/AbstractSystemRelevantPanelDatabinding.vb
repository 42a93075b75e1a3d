''' <summary>
''' Sits between the fringe-flow and device-function layers and refreshes option lists when room
''' data changes, after the base handler has run. A pressure-control change re-announces
''' DeviceFunctions, an adapter change re-announces ControlPanelAdapter, and a system change
''' re-announces the five lists that depend on the system.
''' </summary>
Public MustInherit Class AbstractSystemRelevantPanelDatabinding(Of T As AbstractSystemRelevantData)

    Inherits AbstractFringeFlowPanelDatabinding(Of T)

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

    Protected Overrides Sub OnRoomDataChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        MyBase.OnRoomDataChanged(sender, e)
        Select Case e.PropertyName
            Case "RoomPressureControl"
                RaisePropertyChangedEvent("DeviceFunctions")
            Case "ControlPanelAdapter"
                RaisePropertyChangedEvent("ControlPanelAdapter")
            Case "System"
                RaisePropertyChangedEvent("DeviceFunctions")
                RaisePropertyChangedEvent("AdditionalFunctions")
                RaisePropertyChangedEvent("ControlPanels")
                RaisePropertyChangedEvent("SupplyExtractAirTypes")
                RaisePropertyChangedEvent("ConnectionTypes")
        End Select
    End Sub
End Class
