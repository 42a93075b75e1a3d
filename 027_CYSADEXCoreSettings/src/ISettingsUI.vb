''' <summary>
''' Translates a settings UI for data type T through the translating service.
''' </summary>
Public Interface ISettingsUI(Of T)
    Sub Translate(ByVal service As ITranslatingService)
End Interface
