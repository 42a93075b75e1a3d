''' <summary>
''' Contract for panels that refresh their bindings from a supplied binding-data object.
''' </summary>
Public Interface IDimensionPanel

  Sub RefreshBindings(ByVal bindingData As IDimensionPanelBindingData)
End Interface
