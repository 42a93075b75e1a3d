' Persists settings objects as indented XML files, one per storage name, using
' NetDataContractSerializer, and keeps each deserialized object in an in-memory cache. Load finds
' the file through the environment service's GetLatestFilePath, while Save always writes into
' CurrentSettingsPath and then replaces the cached object. Before parsing, GetRawDataByPath
' rewrites assembly references for a fixed set of types so they resolve to CYSADEX.Core. ResetAll
' deletes the folder of each version listed in SettingsVersions and LocalSettingsVersions, plus
' the legacy root, and drops the cache, so the next Load reads from disk again.
Imports CommonServiceLocator
Imports CYSADEX.Core.CrossPlatform
Imports NLog
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml

Public Class XmlStorageController
  Implements IStorageController

  Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(XmlStorageController).FullName)
  Private Shared ReadOnly LogTypeName As String = "XmlStorageController"

  ''' <summary>
  ''' Cache keyed by storage name; a Nothing entry means the file is not yet loaded or the last
  ''' cached load produced nothing, so the next cached Load reads the file again.
  ''' </summary>
  Private _data As Dictionary(Of String, Object)
  ''' <summary>
  ''' Used by every Save: two-space indentation and no XML declaration line.
  ''' </summary>
  Private Shared ReadOnly writerSettings As New XmlWriterSettings() With {
        .Indent = True,
        .IndentChars = "  ",
        .OmitXmlDeclaration = True
    }

  Public Function Load(storageName As String, Optional useCache As Boolean = True) As Object Implements IStorageController.Load
    Dim Method As String = System.Reflection.MethodBase.GetCurrentMethod().Name
    Log.Trace("{0}.{1}: ENTER", LogTypeName, Method)
    Dim SW = Stopwatch.StartNew

    If _data Is Nothing Then
      _data = New Dictionary(Of String, Object)
    End If

    ' Registering the key up front lets the indexer reads below work without a
    ' KeyNotFoundException.
    If Not _data.ContainsKey(storageName) Then
      _data.Add(storageName, Nothing)
    End If

    Dim result As Object = Nothing

    ' Disk is read when caching is off or when nothing is cached yet; a missing file or failed
    ' deserialization leaves result as Nothing.
    If Not useCache OrElse _data(storageName) Is Nothing Then
      Dim xmlDocument As XmlDocument = CType(GetRawData(storageName), XmlDocument)
      If Not xmlDocument Is Nothing Then
        Try
          Dim serializer As New NetDataContractSerializer()
          Using reader As New XmlNodeReader(xmlDocument)
            ' Simple style lets the reader bind types without requiring the exact assembly version
            ' recorded in the file.
            serializer.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            result = serializer.ReadObject(reader)
          End Using
        Catch ex As Exception
          Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, Method)
        End Try
      End If
    End If

    ' A useCache=False call never touches the cache, and a cached call stores only into an empty
    ' slot, so a fresher uncached read does not replace the cached object; only Save or ResetAll
    ' do.
    If useCache AndAlso _data(storageName) Is Nothing Then
      _data(storageName) = result
    End If

    Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, Method, SW.Elapsed)
    If useCache Then
      Return _data(storageName)
    Else
      Return result
    End If
  End Function

  Public Function GetRawData(storageName As String) As Object Implements IStorageController.GetRawData
    ' If the returned FileInfo is Nothing or names a missing file, GetRawDataByPath returns
    ' Nothing and Load yields Nothing.
    Dim filePath = ServiceLocator.Current.GetInstance(Of IEnvironmentService).GetLatestFilePath($"{storageName}.xml")
    Return GetRawDataByPath(filePath)
  End Function

  Public Function Save(storageName As String, storageItem As Object) As Boolean Implements IStorageController.Save
    Dim Method As String = System.Reflection.MethodBase.GetCurrentMethod().Name
    Log.Trace("{0}.{1}: ENTER", LogTypeName, Method)
    Dim SW = Stopwatch.StartNew

    Dim filePath As String = Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).CurrentSettingsPath.FullName, $"{storageName}.xml")

    Try
      Dim serializer As New NetDataContractSerializer()
      ' FileMode.Create overwrites an existing file; the cache is updated only after the write
      ' completes, so a failed save returns False and keeps the previous cached object.
      Using stream As New FileStream(filePath, FileMode.Create)
        Using writer As XmlWriter = XmlWriter.Create(stream, writerSettings)
          serializer.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
          serializer.WriteObject(writer, storageItem)
        End Using
      End Using

      ' Обновляем кеш вместе с данными
      If _data Is Nothing Then
        _data = New Dictionary(Of String, Object)
      End If
      _data(storageName) = storageItem

      Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, Method, SW.Elapsed)
      Return True
    Catch ex As Exception
      Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, Method)
      Return False
    End Try
  End Function

  Public Sub ResetAll() Implements IStorageController.ResetAll
    Dim Method As String = System.Reflection.MethodBase.GetCurrentMethod().Name
    Log.Trace("{0}.{1}: ENTER", LogTypeName, Method)
    Dim SW = Stopwatch.StartNew

    Dim env As IEnvironmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)

    ' Each folder is deleted in its own Try, so one failure is logged and the remaining versions
    ' are still removed.
    For Each version In env.SettingsVersions
      Try
        If Directory.Exists(env.SettingsPath(version).FullName) Then
          Directory.Delete(env.SettingsPath(version).FullName, True)
        End If
      Catch ex As Exception
        Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, Method)
      End Try
    Next
    For Each version In env.LocalSettingsVersions
      Try
        If Directory.Exists(env.LocalSettingsPath(version).FullName) Then
          Directory.Delete(env.LocalSettingsPath(version).FullName, True)
        End If
      Catch ex As Exception
        Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, Method)
      End Try
    Next

    ' This deletion has no Try, so an exception here propagates and the cache below is not
    ' cleared.
    If env.LegacySettingsRootPath.Exists Then
      env.LegacySettingsRootPath.Delete(True)
    End If
    _data = Nothing
    env = Nothing
    Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, Method, SW.Elapsed)
  End Sub

  Private Function GetRawDataByPath(filePath As FileInfo) As Object
    Dim Method As String = System.Reflection.MethodBase.GetCurrentMethod().Name
    Log.Trace("{0}.{1}: ENTER", LogTypeName, Method)
    Dim SW = Stopwatch.StartNew

    Dim result As XmlDocument = Nothing
    If (Not filePath Is Nothing) AndAlso filePath.Exists Then
      Try

        Dim doc As New XmlDocument
        Dim txt = IO.File.ReadAllText(filePath.FullName)

        ' Replacements run on the raw text in list order before parsing, because the type and
        ' assembly names must already match when NetDataContractSerializer reads them.
        For Each entry In AssemblyMapping
          txt = txt.Replace(entry.Item1, entry.Item2)
        Next

        Dim reader As New StringReader(txt)
        doc.Load(reader)

        result = doc


      Catch ex As Exception
        Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, Method)
      End Try
    End If

    Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, Method, SW.Elapsed)
    Return result
  End Function

  ''' <summary>
  ''' Each pair matches up to the word Version, so the version number that follows in the file is
  ''' kept and only the assembly name changes from CYSADEX.Core.Settings to CYSADEX.Core.
  ''' </summary>
  Private _AssemblyMapping As New List(Of Tuple(Of String, String)) From {
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.SettingsUnitsData"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.SettingsUnitsData"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.SettingsUserDataData"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.SettingsUserDataData"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.SettingsProxyData"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.SettingsProxyData"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.SettingsPricesData"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.SettingsPricesData"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.PriceList"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.PriceList"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.PriceGroup"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.PriceGroup"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.SettingsERPData"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.SettingsERPData"" z:Assembly=""CYSADEX.Core, Version"),
    New Tuple(Of String, String)("z:Type=""CYSADEX.Core.Settings.SettingsGlobalData"" z:Assembly=""CYSADEX.Core.Settings, Version", "z:Type=""CYSADEX.Core.Settings.SettingsGlobalData"" z:Assembly=""CYSADEX.Core, Version")
  }

  Private ReadOnly Property AssemblyMapping As List(Of Tuple(Of String, String))
    Get
      Return _AssemblyMapping
    End Get
  End Property

End Class
