''' <summary>
''' Holds one SettingsDataSet per jalousie series as a serializable dictionary. After
''' deserialization it fills in defaults for series the stored data lacks.
''' </summary>
<Serializable>
<Runtime.Serialization.DataContract>
Public Class SettingsData
	<Runtime.Serialization.DataMember>
	Public SettingsSets As IDictionary(Of CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries, Data.SettingsDataSet)

	<Runtime.Serialization.OnDeserialized>
	Private Sub OnDeserialized(ByVal context As Runtime.Serialization.StreamingContext)
		' Each of these eight series gets a default set from SettingsValues if its key is missing.
		' Keys that are already present keep their stored values.
		For Each type In {CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.JZ_2014, CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.JZ_AL_2014, CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.JZ_HL_2014, CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.JZ_LL_2014,
			CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.JZ_HL_AL_2014, CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.JZ_LL_AL_2014, CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.NL_2014, CYSADEX.Productgroup.Jalousie.Data.eJalousieSeries.WGF}
			If Not SettingsSets.ContainsKey(type) Then
				' DefaultSettingsSets builds a new dictionary on each call, so each added set is
				' its own instance.
				SettingsSets.Add(type, Data.SettingsValues.DefaultSettingsSets(type))
			End If
		Next

	End Sub

End Class
