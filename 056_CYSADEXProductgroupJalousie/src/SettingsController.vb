' Supplies the Jalousie product group's settings to the core settings framework: a fixed storage
' name, a translated title, version 1, a SettingsUI editor and a fresh SettingsData.
' ConvertSettings returns the current data regardless of rawData, and default settings sets fill
' in only where none exist.
Imports CYSADEX.Productgroup.Jalousie.Data
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CommonServiceLocator

Public Class SettingsController
	Inherits AbstractSettingsController(Of SettingsData)

	Public Overrides ReadOnly Property SettingsName() As String
		Get
			Return "Settings_Jalousie"
		End Get
	End Property

	Public Overrides ReadOnly Property SettingsTitle() As String
		Get
			Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Multi leaf dampers / Weather louvres")
		End Get
	End Property

	Public Overrides ReadOnly Property SettingsVersion As Integer
		Get
			Return 1
		End Get
	End Property

	Public Overrides Function ConvertSettings(rawData As Object) As Object
		Return _Data
	End Function

	Protected Overrides Sub SetDefaultData()
		' Assigns defaults only when data exists but has no sets, so sets that are already present
		' are kept.
		If _Data IsNot Nothing AndAlso _Data.SettingsSets Is Nothing Then
			_Data.SettingsSets = SettingsValues.DefaultSettingsSets
		End If
	End Sub

	Protected Overrides Function CreateUI() As Windows.Forms.Control
		Return New SettingsUI()
	End Function

       Protected Overrides Function CreateData() As SettingsData
           Return New SettingsData()
       End Function

End Class
