''' <summary>
''' Acoustic data panel, bound to ILabControlBindingData.
''' </summary>
Friend Interface IAcousticDataControl
    Inherits ILayoutComponent


    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData">Data to bind the checkboxes and other to</param>
    Overloads Sub InitGui(ByVal bindingData As ILabControlBindingData)

End Interface
