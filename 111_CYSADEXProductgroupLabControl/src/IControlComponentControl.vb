''' <summary>
''' Control component panel; it raises TitleInfoChanged so the host can refresh the text shown
''' while the panel is collapsed.
''' </summary>
Friend Interface IControlComponentControl

    Inherits ILayoutComponent

    ''' <summary>
    ''' Initializes the GUI with bindings and more ...
    ''' </summary>
    ''' <param name="bindingData">Data to bind the checkboxes to</param>
    Overloads Sub InitGui(ByVal bindingData As ICommonBindingData)

    ''' <summary>
    ''' Occurs when the title might be changed
    ''' </summary>
    ''' <remarks></remarks>
    Event TitleInfoChanged()

    ''' <summary>
    ''' title info that is shown in the collapsed state
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property TitleInfo() As String

    ''' <summary>
    ''' If expanded
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ReadOnly Property IsPanelExpanded() As Boolean
End Interface
