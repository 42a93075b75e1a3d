''' <summary>
''' Typed access to settings controllers, in-memory or stored values, save, reload and reset, and
''' two configured URLs.
''' </summary>
Public Interface ISettingsService
    ReadOnly Property SettingsControllers As ISettingsController()

    ReadOnly Property MyFentarioUrl As String
    ReadOnly Property PriceServiceUrl As String

    Function GetUnsavedSettings(Of T)(Optional ByVal name As String = Nothing) As T
    Function GetSettings(Of T)(Optional ByVal name As String = Nothing) As T
    Sub Save()
    Sub Save(Of T)(Optional ByVal name As String = Nothing)
    Sub Reload()
    Sub Reload(Of T)(Optional ByVal name As String = Nothing)
    Sub Reset()
    Sub Reset(Of T)(Optional ByVal name As String = Nothing)
    Sub ResetAll()
End Interface
