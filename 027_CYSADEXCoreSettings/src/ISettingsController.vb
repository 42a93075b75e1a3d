''' <summary>
''' A named, versioned settings page: its control and Data, translation, conversion of raw stored
''' data, change notifications and reset.
''' </summary>
Public Interface ISettingsController
    ReadOnly Property SettingsName As String
    ReadOnly Property SettingsTitle As String
    ReadOnly Property SettingsVersion As Integer
    ReadOnly Property SettingsControl As Windows.Forms.Control
    Property Data As Object

    Sub Translate(ByVal service As ITranslatingService)
    Sub SendSettingsChangedEvents(ByVal newData As Object, ByVal oldData As Object)
    Function ConvertSettings(ByVal rawData As Object) As Object
    Sub ResetSettings()
End Interface
