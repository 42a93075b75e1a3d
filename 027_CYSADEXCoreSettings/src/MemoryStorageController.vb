' Keeps settings objects in memory, in a dictionary keyed by storage name, with each one held as
' an XmlDocument written by NetDataContractSerializer. Save serializes the object to indented XML
' text, parses that text into a document and adds or replaces the entry. Load gets the document
' through GetRawData and deserializes a new object graph from it, so callers never get back the
' instance they saved. Nothing is written to disk, but ResetAll also deletes the legacy settings
' folder that comes from the service locator.
Imports System.Runtime.Serialization
Imports System.Text
Imports System.IO
Imports System.Reflection
Imports System.Xml

Imports NLog
Imports CYSADEX.Services
Imports CommonServiceLocator


''' <summary>
''' This Controller simulates an inmemory storage like the Registry in the Windows Registry
''' </summary>
Public Class MemoryStorageController
    Implements IStorageController


#Region "Logger"

    ''' <summary>
    ''' Every trace and error line is prefixed with LogTypeName and the calling method's name.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(MemoryStorageController).FullName)
    Private Shared ReadOnly LogTypeName As String = "MemoryStorageController"

    ''' <summary>
    ''' Shared by every Save call, this produces indented XML with no declaration, so the parsed
    ''' document holds only the serialized element tree.
    ''' </summary>
    Private Shared ReadOnly writerSettings As XmlWriterSettings = New XmlWriterSettings() With {
    .CloseOutput = True,
    .Indent = True,
    .IndentChars = "  ",
    .OmitXmlDeclaration = True
}

#End Region

#Region "Implementation"
    ''' <summary>
    ''' Uses the default case-sensitive key comparison, so "Main" and "main" are separate entries;
    ''' each name holds one document for the lifetime of this instance.
    ''' </summary>
    Private _DataStorage As New Dictionary(Of String, XmlDocument)
#End Region

#Region "IStorageController"
    ''' <summary>
    ''' Lädt ein Settings-Objekt aus dem angegebenen Speicherbereich
    ''' </summary>
    ''' <param name="storageName">Zu lesender Speicher-Name</param>
    ''' <returns>Rückgabe des geladenen Einstellungsobjektes</returns>
    Public Function Load(ByVal storageName As String, Optional useCache As Boolean = True) As Object Implements IStorageController.Load
        Dim functionName As String = MethodBase.GetCurrentMethod().Name
        Log.Trace("{0}.{1}: ENTER", LogTypeName, functionName)
        Dim sw As Stopwatch = Stopwatch.StartNew

        Dim resultObject As Object = Nothing

        ' An unknown name gives Nothing, which passes through CType unchanged and skips
        ' deserialization below.
        Dim xmlDoc As XmlDocument = CType(GetRawData(storageName), XmlDocument)

        If xmlDoc IsNot Nothing Then
            Try
                Dim netDC As New NetDataContractSerializer

                Using xmlreader As New XmlNodeReader(xmlDoc)
                    ' Set the same way as in Save, so reading and writing use one assembly format.
                    netDC.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
                    resultObject = netDC.ReadObject(xmlreader)
                End Using

            Catch ex As Exception

                ' A failure is logged only at Debug level, and Load then returns Nothing, exactly
                ' as for a missing name.
                Log.Debug(ex, "{0}.{1}: EXCEPTION", LogTypeName, functionName)

            End Try
        End If

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, functionName, sw.Elapsed)

        Return resultObject

    End Function


    ''' <summary>
    ''' Returns the RAW xml data
    ''' </summary>
    Public Function GetRawData(storageName As String) As Object Implements IStorageController.GetRawData

        ' Returns the stored XmlDocument itself, so a caller that edits it changes what later Load
        ' calls deserialize.
        If _DataStorage.ContainsKey(storageName) = True Then
            Return _DataStorage(storageName)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Schreibt ein Änderungsobjekt in den angegebenen Speicherbereich
    ''' </summary>
    ''' <param name="storageName">Zu lesender Speicher-Name</param>
    ''' <param name="storageItem">Zu schreibender Einstellungsobjekt</param>
    ''' <returns>Erfolgskennzeichen</returns>
    Public Function Save(ByVal storageName As String, ByVal storageItem As Object) As Boolean Implements IStorageController.Save
        Dim functionName As String = MethodBase.GetCurrentMethod().Name
        Log.Trace("{0}.{1}: ENTER", LogTypeName, functionName)
        Dim sw As Stopwatch = Stopwatch.StartNew

        Try
            Dim xmlDoc As New XmlDocument()
            Dim sb As New StringBuilder
            Dim netDC As New NetDataContractSerializer

            ' Flush must run before the StringBuilder is read, or buffered output would be missing
            ' from the parsed text.
            Using writer As XmlWriter = XmlWriter.Create(sb, writerSettings)
                netDC.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
                netDC.WriteObject(writer, storageItem)
                writer.Flush()
                xmlDoc.LoadXml(sb.ToString())
            End Using

            ' The last Save for a name wins; Add alone would throw on a duplicate key. If
            ' serialization fails, this is never reached and the old entry remains.
            If _DataStorage.ContainsKey(storageName) Then
                _DataStorage(storageName) = xmlDoc
            Else
                _DataStorage.Add(storageName, xmlDoc)
            End If

            Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, functionName, sw.Elapsed)

            Return True
        Catch ex As Exception
            ' Unlike Load, failures here are logged at Error level and reported as False.
            Log.Error(ex, "{0}.{1}: EXCEPTION", LogTypeName, functionName)
            Return False

        End Try
    End Function

    Public Sub ResetAll() Implements IStorageController.ResetAll
        Dim functionName As String = MethodBase.GetCurrentMethod().Name
        Log.Trace("{0}.{1}: ENTER", LogTypeName, functionName)
        Dim sw As Stopwatch = Stopwatch.StartNew

        ' Memory is cleared first. If the legacy path delete then throws, the exception propagates
        ' with the in-memory entries already gone. A missing legacy folder is skipped.
        _DataStorage.Clear()

        ' Needs a configured service locator with an IEnvironmentService registered; Delete(True)
        ' removes the folder and all its contents.
        With ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
            If .LegacySettingsRootPath.Exists Then
                .LegacySettingsRootPath.Delete(True)
            End If
        End With

        Log.Trace("{0}.{1}: EXIT {2}", LogTypeName, functionName, sw.Elapsed)
    End Sub

#End Region

End Class
