' Base for translation providers: subclasses supply Translate, and a debug-only helper appends
' missing ids to a text file in a dated folder under the user's local application data. The log
' folders and file path are resolved once per process and created on demand. Disposal only records
' that it happened.
Imports CYSADEX.Core.Extensions
Imports NLog

Public MustInherit Class TranslationProvideBase
    Implements ITranslationProvider
    Implements IDisposable
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(TranslationProvideBase).FullName)
    Private Shared ReadOnly LogType As String = "TranslationProvideBase"
#Region "Translation Logging"

    Private Shared ReadOnly Property BaseLogPath As IO.DirectoryInfo
        Get
            Static _baseLog As IO.DirectoryInfo
            If _baseLog Is Nothing Then
                ' Created here when absent, so the dated subfolder and file paths built on it can
                ' rely on the folder existing.
                _baseLog = New IO.DirectoryInfo(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "FENTARIO", "Easy Product Finder", "TranslationLog"))

                If Not _baseLog.Exists Then
                    _baseLog.Create()
                End If
            End If
            Return _baseLog
        End Get
    End Property


    Private Shared ReadOnly Property LogPath As IO.DirectoryInfo
        Get
            Static _logPath As IO.DirectoryInfo
            If _logPath Is Nothing Then
                ' The date is taken at first access and kept, so a process running past midnight
                ' keeps writing into the earlier day's folder.
                _logPath = New IO.DirectoryInfo(
                    IO.Path.Combine(BaseLogPath.FullName,
                    Now.ToString("yyyy-MM-dd")))
                If Not _logPath.Exists Then
                    _logPath.Create()
                End If
            End If
            Return _logPath
        End Get
    End Property

    ''' <summary>
    ''' Calls to this method only take effect in builds that define the DEBUG symbol; elsewhere
    ''' nothing is written.
    ''' </summary>
    <Diagnostics.Conditional("DEBUG")>
    Protected Sub LogMissing(ByVal text As String)
        Static _MissingTranslationsFile As String = IO.Path.Combine(LogPath.FullName, "MissingTranslations.txt")

        Dim w As IO.StreamWriter = Nothing
        Try
            If Not IO.File.Exists(_MissingTranslationsFile) Then
                IO.File.Create(_MissingTranslationsFile).Dispose()
            End If

            w = IO.File.AppendText(_MissingTranslationsFile)
            w.AutoFlush = True
            ' Each line is a yyyyMMdd HH.mm.ss timestamp and the text, joined by ║; write errors
            ' are logged rather than thrown.
            w.WriteLine(String.Format("{0:yyyyMMdd HH.mm.ss}║{1}",
                                      Now,
                                      text))
        Catch ex As Exception
            Log.Error(ex)
        Finally
            If w IsNot Nothing Then
                w.Dispose()
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Auf einer dieser Dictionaries wird wird gesucht.
    ''' </summary>
    Protected MustOverride Function Translate(ui_id As String) As String Implements ITranslationProvider.Translate

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Nothing is released; the flag only marks the instance as disposed.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
