''' <summary>
''' A source of translations: the text for a key in the current language.
''' </summary>
Public Interface ITranslationProvider
    Function Translate(ui_id As String) As String
End Interface
