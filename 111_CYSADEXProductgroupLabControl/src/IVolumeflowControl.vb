''' <summary>
''' Volume-flow panel; it raises Recalculate when relevant values change so the host can
''' recompute.
''' </summary>
Friend Interface IVolumeflowControl
    Inherits ILayoutComponent

    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData">Data to bind the textboxes and checkboxes and other to</param>
    Overloads Sub InitGui(ByVal bindingData As ILabControlBindingData)

    ''' <summary>
    ''' Will be raised if any relevant Values have been changed
    ''' </summary>
    ''' <remarks>If Data is from resultlist and Volumeflow1 out of Range then the Reset-Button gets enabled</remarks>
    Event Recalculate()
End Interface
