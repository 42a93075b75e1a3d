' Holds one RAL color entry as immutable fields and looks up its display name. GetName asks
' Tools.Zalnero for the name in the language from the unit settings, falls back to English, and
' returns an empty string when neither lookup finds a record.
Imports System.Drawing
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Namespace RALColorData
Friend NotInheritable Class RALColor
	Public ReadOnly Number As String
	Public ReadOnly RGB As Color
	Public ReadOnly Triniton As Color
	Public ReadOnly GlossLevel As Integer

    Friend Sub New(ByVal number As String, ByVal rgb As Color, ByVal triniton As Color, ByVal glossLevel As Integer)
        Me.Number = number
        Me.RGB = rgb
        Me.Triniton = triniton
        Me.GlossLevel = glossLevel
    End Sub

    Public Function GetName() As String
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' The lookup key restores the prefix removed when the list was built, so Number "1015" is
        ' looked up as "RAL 1015".
        Dim dt As CYSADEX.Data.Models.RALNameLegacy = Tools.Zalnero.GetLegacy_RALName("RAL " & Number, settingsService.GetSettings(Of SettingsUnitsData)(Nothing).Language)
        If dt Is Nothing Then
            dt = Tools.Zalnero.GetLegacy_RALName("RAL " & Number, "English")
            If dt Is Nothing Then
                Return ""
            Else
                Return dt.Name
            End If
        Else
            Return dt.Name
        End If
    End Function
End Class
End Namespace
