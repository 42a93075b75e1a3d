Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Namespace Converter
    ''' <summary>
    ''' Answers from the global settings of the settings service.
    ''' </summary>
    Public Class UserSettingsService
        Implements IUserSettingsService

        ''' <summary>
        ''' The title of the program that the data belongs to.
        ''' </summary>
        Public ReadOnly Property DataModuleTitle As String Implements IUserSettingsService.DataModuleTitle
            Get
                Return ServiceLocator.Current.GetInstance(Of ISettingsService)().GetUnsavedSettings(Of SettingsGlobalData)().ProgramTitel
            End Get
        End Property
    End Class
End Namespace
