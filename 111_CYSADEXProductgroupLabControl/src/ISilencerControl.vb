''' <summary>
''' Silencer panel; Recalculate lets the host resize the volume-flow and silencer controls when
''' result list items are added.
''' </summary>
Friend Interface ISilencerControl
    Inherits ILayoutComponent

    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData"></param>
    ''' <remarks></remarks>
    Overloads Sub InitGui(ByVal bindingData As ILabControlBindingData)

#Region "Events"
    ''' <summary>
    ''' If items are added the ResultListControl the Volumeflow- and Silencer-Control must resize; active during selection of Fan
    ''' </summary>
    Event Recalculate()
#End Region

End Interface
