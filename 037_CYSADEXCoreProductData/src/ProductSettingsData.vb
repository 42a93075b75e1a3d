' Converts a settings object's fields into a name-keyed dictionary and back again using
' reflection. ToProductSettingsData walks every public and non-public instance field. Values whose
' type shares the first ten namespace characters with the settings type are stored as Integer if
' they are enums, or as nested containers otherwise. FromProductSettingsData writes stored values
' back onto an existing object, recursing into nested containers.
Imports NLog
Imports System.Reflection

<Serializable>
<Runtime.Serialization.DataContract>
Public Class ProductSettingsData

  <Runtime.Serialization.DataMember>
  Private _PropetyValue As Dictionary(Of String, Object)

  Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ProductSettingsData).FullName)
  Private Shared ReadOnly LogType As String = "ProductSettingsData"

  ''' <summary>
  ''' A missing name and a stored Nothing both read as Nothing. The setter creates the dictionary on
  ''' first use.
  ''' </summary>
  Default Public Property Var(ByVal name As String) As Object
    Get
      If _PropetyValue Is Nothing OrElse Not _PropetyValue.ContainsKey(name) Then
        Return Nothing
      End If
      Return _PropetyValue(name)
    End Get
    Set(ByVal value As Object)
      If _PropetyValue Is Nothing Then
        _PropetyValue = New Dictionary(Of String, Object)
      End If
      _PropetyValue(name) = value
    End Set
  End Property

  Public Shared Function ToProductSettingsData(ByVal settingsValue As Object, ByVal settingsValueType As Type) As ProductSettingsData
    Dim dataToWrite As New ProductSettingsData
    Dim settingsFields() As FieldInfo = settingsValueType.GetFields(BindingFlags.NonPublic Or BindingFlags.[Public] Or BindingFlags.Instance)
    For i As Integer = 0 To settingsFields.Length - 1
      Dim Value As Object = settingsFields(i).GetValue(settingsValue)

      ' Nothing fields are not stored, so reading the data back leaves those fields at their
      ' current values.
      If Value IsNot Nothing Then
        Dim fieldType As Type = Value.GetType
        ' Compares at most ten characters. For example, "CYSADEX.Core.Model" and
        ' "CYSADEX.Core.Data" match on "CYSADEX.Co", so such a value is converted rather than
        ' stored directly.
        If String.Compare(fieldType.Namespace, 0, settingsValueType.Namespace, 0, 10) = 0 Then
          If fieldType.IsEnum Then
            dataToWrite(settingsFields(i).Name) = CInt(Value)
          Else
            dataToWrite(settingsFields(i).Name) = ToProductSettingsData(Value, fieldType)
          End If
        Else
          dataToWrite(settingsFields(i).Name) = Value
        End If
      End If
    Next

    Return dataToWrite
  End Function

  Public Shared Sub FromProductSettingsData(Of T)(ByRef settingsValue As T, ByVal mySettingsContainer As ProductSettingsData)
    ' Uses the runtime type of settingsValue, so it must not be Nothing.
    Dim settingsFields() As FieldInfo = settingsValue.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.[Public] Or BindingFlags.Instance)
    For i As Integer = 0 To settingsFields.Length - 1
      Dim c As Object = settingsFields(i).GetValue(settingsValue)
      Dim ds As Object = mySettingsContainer(settingsFields(i).Name)

      If ds IsNot Nothing Then
        If ds.GetType.Name = GetType(ProductSettingsData).Name Then
          ' The nested object is updated in place. If the target field is Nothing, the nested data
          ' is dropped.
          If c IsNot Nothing Then FromProductSettingsData(Of Object)(c, ds)
        Else
          c = mySettingsContainer(settingsFields(i).Name)
        End If
      End If

      ' A value that cannot be assigned is logged, and the loop continues with that field
      ' unchanged.
      Try
        settingsFields(i).SetValue(settingsValue, c)
      Catch ex As Exception
        Log.Error(ex)
      End Try
    Next i
  End Sub

End Class
