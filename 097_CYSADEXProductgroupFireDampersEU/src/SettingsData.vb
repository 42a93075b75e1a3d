''' <summary>
''' Holds one settings set per series plus an update flag for data-contract serialization. After
''' loading, each series in SettingsDataHelper.ActiveSeries with no entry receives a copy of its
''' default set. The copy is made by writing the set to a memory stream and reading it back, so it
''' is a separate object from the default; loaded entries are kept as they are.
''' </summary>
<Serializable> _
<System.Runtime.Serialization.DataContract()>
Public Class SettingsData

    <System.Runtime.Serialization.DataMember()>
    Public SettingsSets As System.Collections.Generic.IDictionary(Of eFireDampersSerie, SettingsDataSet)

    <System.Runtime.Serialization.DataMember()>
    Public Updated_Settings As Boolean

    <System.Runtime.Serialization.OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As System.Runtime.Serialization.StreamingContext)
        For Each serie As eFireDampersSerie In SettingsDataHelper.ActiveSeries
            If Not SettingsSets.ContainsKey(serie) Then
                SettingsSets.Add(serie, CopySet(SettingsValues.DefaultSettingsSets.Item(serie)))
            End If
        Next
    End Sub

    Friend Shared Function CopySet(ByVal source As SettingsDataSet) As SettingsDataSet
        Dim serializer As New System.Runtime.Serialization.DataContractSerializer(source.GetType())
        Using stream As New System.IO.MemoryStream()
            serializer.WriteObject(stream, source)
            stream.Position = 0
            Return DirectCast(serializer.ReadObject(stream), SettingsDataSet)
        End Using
    End Function

End Class
