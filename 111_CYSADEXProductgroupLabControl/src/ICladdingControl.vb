''' <summary>
''' Cladding panel, bound to the shared ILabControlBindingData.
''' </summary>
Friend Interface ICladdingControl
    Inherits ILayoutComponent

    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData"></param>
    Overloads Sub InitGui(ByVal bindingData As ILabControlBindingData)

End Interface
