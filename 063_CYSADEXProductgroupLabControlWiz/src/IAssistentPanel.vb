''' <summary>
''' Non-generic base, so panels with different binding types can be held and switched through
''' one type.
''' </summary>
Public Interface IAssistentPanelBase

    Sub SetRoomAssistentData(assistentData As LabControlWizardData)

    Sub Activate()

    Sub Deactivate()

End Interface

Public Interface IAssistentPanel(Of T)
    Inherits IAssistentPanelBase

    ''' <summary>
    ''' Refreshes all Databindings with the given DataBindingsItem
    ''' </summary>
    ''' <param name="dataBinding"></param>
    ''' <remarks></remarks>
    Sub RefreshBindings(dataBinding As T)

End Interface
