Option Explicit On
Option Infer Off
Option Strict On

Imports CYSADEX.Core.Forms.Validation
''' <summary>
''' Base Bindings for Outlet
''' </summary>
Public MustInherit Class AbstractControlPanelAdapterDatabinding(Of T As AbstractControlPanelAdapterData)
    Inherits AbstractDeviceFunctionPanelDatabinding(Of T)

    ''' <summary>
    ''' gets or sets which control panel adapter is assigned to this channel.
    ''' </summary>
    Public Overrides Property ControlPanelAdapter As ControlPanelAdapterData
        Get
            ' With no current supply/extract air item, the getter falls back to the default
            ' adapter for the room's system, so the binding never returns Nothing.
            If (Nothing Is _CurrentSupplyExtractAirItem) Then
                Return ControlPanelAdapterData.DefaultValue(_RoomData.System)
            End If
            Return _CurrentSupplyExtractAirItem.ControlPanelAdapter
        End Get
        Set(ByVal value As ControlPanelAdapterData)
            ' With no current item, the assignment is dropped without notice.
            If (Not Nothing Is _CurrentSupplyExtractAirItem) Then
                _CurrentSupplyExtractAirItem.ControlPanelAdapter = value
            End If
        End Set
    End Property

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)
    End Sub

End Class
