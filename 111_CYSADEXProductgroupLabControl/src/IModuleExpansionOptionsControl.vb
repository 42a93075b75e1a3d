''' <summary>
''' Module expansion panel; unlike the other panels it binds to
''' ILabControlModuleExpansionBindingData.
''' </summary>
Friend Interface IModuleExpansionOptionsControl

    Inherits ILayoutComponent

    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData">Data to bind the checkboxes to</param>
    Overloads Sub InitGui(ByVal bindingData As ILabControlModuleExpansionBindingData)

    ReadOnly Property IsPanelExpanded() As Boolean

End Interface
