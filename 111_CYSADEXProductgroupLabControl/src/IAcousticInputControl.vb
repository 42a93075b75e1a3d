''' <summary>
''' Acoustic input panel, bound to ILabControlBindingData like the other panels.
''' </summary>
Friend Interface IAcousticInputControl
    Inherits ILayoutComponent

    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData">Data to bind the checkboxes to</param>
    Overloads Sub InitGui(ByVal bindingData As ILabControlBindingData)
End Interface
