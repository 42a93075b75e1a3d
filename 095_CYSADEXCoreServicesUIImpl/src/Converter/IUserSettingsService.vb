Namespace Converter
    ''' <summary>
    ''' The user's settings that the project item conversion reads.
    ''' </summary>
    Public Interface IUserSettingsService
        ReadOnly Property DataModuleTitle As String
    End Interface
End Namespace
