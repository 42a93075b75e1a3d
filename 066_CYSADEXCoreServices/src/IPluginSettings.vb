''' <summary>
''' Stellt einen Konfiguratorspezifischen Settingsdienst zur Verfügung.
''' </summary>
Public Interface IPluginSettings

    ''' <summary>
    ''' Speichert die Konfiguration.
    ''' </summary>
    Sub Save()

    ''' <summary>
    ''' Fährt die Konfiguration auf den Zustand zurück, indem diese geladen wurde.
    ''' </summary>
    Sub Reset()

    ''' <summary>
    ''' Lädt die Konfiguration aus einer Datei.
    ''' </summary>
    ''' <param name="filename">Die Datei, aus der die Konfiguration geladen werden soll.</param>
    Sub Load(Optional ByVal filename As String = Nothing)

End Interface
