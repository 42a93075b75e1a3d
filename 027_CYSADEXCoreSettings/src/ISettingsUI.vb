''' <summary>
''' Settings editor with typed Data that can be translated.
''' </summary>
Public Interface ISettingsUI(Of T)
    Property Data As T
    Sub Translate(ByVal service As ITranslatingService)
End Interface
