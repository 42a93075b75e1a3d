' Sends every message through one shared trace source named CYSADEX. The shared constructor
' reopens each file-backed text listener inside a folder made for this process run, under a
' per-user local application data log folder with a day subfolder and a start-time subfolder.
' Logging is off for the whole process when the assembly runs from a drive that is neither fixed
' nor removable, or when the source's switch is Off, and each Write method checks that flag first.
' CleanUp validates the age and count settings, then prunes old files and empty folders on a
' thread pool thread. The duration and event helpers build their text and pass it to WriteInfo.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports CYSADEX.Core.Extensions

Namespace Utility
  ''' <summary>
  ''' Static wrapper over the "CYSADEX" trace source; file listeners are redirected into a folder
  ''' created for the current run.
  ''' </summary>
  Public Class Logger

#Region "Class vars ..."

#Region "BaseLogPath ..."

    ''' <summary>
    ''' Created lazily on first use and kept for the life of the process. The folder is created on
    ''' disk if it is missing, so reading this property can touch the file system.
    ''' </summary>
    Private Shared mBaseLogPath As DirectoryInfo

    Private Shared ReadOnly Property BaseLogPath() As DirectoryInfo
      Get
        If Logger.mBaseLogPath Is Nothing Then
          Logger.mBaseLogPath = New DirectoryInfo(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "FENTARIO", "Easy Product Finder", "Log"))
          If Not Logger.mBaseLogPath.Exists Then
            Logger.mBaseLogPath.Create()
          End If
        End If
        Return Logger.mBaseLogPath
      End Get
    End Property

#End Region

#Region "LogPath ..."

    Private Shared mLogPathPerRun As DirectoryInfo

    Private Shared ReadOnly Property LogPath() As DirectoryInfo
      Get
        If Logger.mLogPathPerRun Is Nothing Then
          ' Cached after the first read, so every listener opened in the shared constructor writes
          ' to the same folder. Two runs started in the same second share that folder.
          Logger.mLogPathPerRun = New DirectoryInfo(System.IO.Path.Combine(Logger.BaseLogPath.FullName, VBLang.Now.ToString("yyyy-MM-dd"), VBLang.Now.ToString("HH mm ss")))
          If Not Logger.mLogPathPerRun.Exists Then
            Logger.mLogPathPerRun.Create()
          End If
        End If
        Return Logger.mLogPathPerRun
      End Get
    End Property

#End Region

#End Region

    Shared Sub New()
      ' Field initializers run before this body, so TraceSource already exists here. The flag is
      ' fixed for the process: changing the switch later neither enables nor disables the Write
      ' methods.
      Logger.mCanLog = Logger.CanLog AndAlso Not Logger.TraceSource.Switch.Level.Equals(SourceLevels.Off)

      ' Only listeners that write through a StreamWriter over a FileStream are moved. The
      ' configured file name is kept and only its folder changes to LogPath. The old writer is
      ' disposed before the new one opens. This redirection runs even when mCanLog is False, and
      ' it still creates the run folder.
      For Each listener In Logger.TraceSource.Listeners.OfType(Of TextWriterTraceListener)()
        If TypeOf listener.Writer Is StreamWriter Then
          If TypeOf DirectCast(listener.Writer, StreamWriter).BaseStream Is FileStream Then
            Dim writer As StreamWriter = DirectCast(listener.Writer, StreamWriter)
            Dim stream As FileStream = DirectCast(writer.BaseStream, FileStream)
            Dim traceFileInfo As New FileInfo(stream.Name)
            Dim fileName As String = IO.Path.Combine(LogPath.FullName, traceFileInfo.Name)
            writer.Dispose()
            listener.Writer = New StreamWriter(fileName)
          End If
        End If
      Next
    End Sub

#Region "Methods ..."

    Public Shared Sub CleanUp()
      ' Settings arrive as strings. A missing or non-numeric entry becomes NaN in CleanUpInfo and
      ' switches that limit off, while a numeric entry below 1 throws here, on the calling thread,
      ' before any work is queued.
      Dim info = New CleanUpInfo(System.Configuration.ConfigurationManager.AppSettings("maxLogCount"), System.Configuration.ConfigurationManager.AppSettings("maxLogAge"))

      If Not Double.IsNaN(info.MaxLogAge) AndAlso info.MaxLogAge < 1D Then
        Throw New System.Configuration.ConfigurationErrorsException("Configuration entry 'maxLogAge' needs to be an integer value larger or equal to 1.")
      End If

      If Not Double.IsNaN(info.MaxLogCount) AndAlso info.MaxLogCount < 1D Then
        Throw New System.Configuration.ConfigurationErrorsException("Configuration entry 'maxLogCount' needs to be an integer value larger or equal to 1.")
      End If

      ' The scan and deletion run on a thread pool thread, so the caller does not wait for them.
      System.Threading.ThreadPool.QueueUserWorkItem(AddressOf CleanUpInternal, info)
    End Sub

    Public Shared Sub WriteError(message As String)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Logger.TraceSource.TraceEvent(TraceEventType.Error, 1, message)
    End Sub

    Public Shared Sub WriteError(format As String, ParamArray args() As Object)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Logger.TraceSource.TraceEvent(TraceEventType.Error, 1, String.Format(format, args))
    End Sub

    Public Shared Sub WriteInfo(message As String)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Logger.TraceSource.TraceEvent(TraceEventType.Information, 1, message)
    End Sub

    Public Shared Sub WriteInfo(format As String, ParamArray args() As Object)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Logger.TraceSource.TraceEvent(TraceEventType.Information, 1, String.Format(format, args))
    End Sub

    Public Shared Sub WriteException(ex As Exception)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      ' Writes the exception and then each inner exception as separate Error entries, outermost
      ' first, each as its message followed by its stack trace.
      Dim thisEx As Exception = ex

      While thisEx IsNot Nothing
        Logger.TraceSource.TraceEvent(TraceEventType.Error, 1, String.Format("{1}{0}{2}", VBLang.ControlChars.NewLine, thisEx.Message, thisEx.StackTrace))
        thisEx = thisEx.InnerException
      End While
    End Sub

    Public Shared Sub WriteFirstChanceException(ex As Exception)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Dim thisEx As Exception = ex

      While thisEx IsNot Nothing
        ' The trace is taken from the current thread at this call, not from the exception, and it
        ' is captured again for each inner exception. Skip(2) drops this method's own frame and
        ' the frame of its immediate caller.
        Dim trace = New StackTrace(True)
        Dim allFrames As StackFrame() = trace.GetFrames()
        Dim allFramesText As String() = Array.ConvertAll(allFrames, Function(i) GetText(i))
        Dim myFrames As IEnumerable(Of String) = allFramesText.Skip(2)
        Dim myFramesText As String = String.Join(VBLang.ControlChars.NewLine, myFrames)
        Logger.TraceSource.TraceEvent(TraceEventType.Warning, 1, String.Format("First chance exception of {1} occured:{0}{2}{0}{0}{3}", VBLang.ControlChars.NewLine, thisEx.GetType().FullName, thisEx.Message, myFramesText))
        thisEx = thisEx.InnerException
      End While
    End Sub

    Public Shared Sub WriteWarning(message As String)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Logger.TraceSource.TraceEvent(TraceEventType.Warning, 1, message)
    End Sub

    Public Shared Sub WriteWarning(format As String, ParamArray args() As Object)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      Logger.TraceSource.TraceEvent(TraceEventType.Warning, 1, String.Format(format, args))
    End Sub

    ''' <summary>
    ''' Returns the file of the first listener backed by a FileStream, which after the shared
    ''' constructor lies in the run folder. Returns Nothing when no such listener exists.
    ''' </summary>
    Public Shared Function GetTraceFile() As FileInfo
      For Each listener In Logger.TraceSource.Listeners.OfType(Of TextWriterTraceListener)()
        If TypeOf listener.Writer Is StreamWriter Then
          If TypeOf DirectCast(listener.Writer, StreamWriter).BaseStream Is FileStream Then
            Dim writer As StreamWriter = DirectCast(listener.Writer, StreamWriter)
            Dim stream As FileStream = DirectCast(writer.BaseStream, FileStream)
            Return New FileInfo(stream.Name)
          End If
        End If
      Next

      Return Nothing
    End Function

    Public Shared Sub WriteEventInfo(e As [Delegate], srcObj As Object, Optional data As String = Nothing)
      If Not Logger.mCanLog Then
        Exit Sub
      End If

      ' Frame 0 is this method, so if no raise_ frame is found the entry names WriteEventInfo
      ' itself. When one is found, the next frame outward is reported as the method that raised
      ' the event, with its line number when symbols are available and 0 otherwise.
      Dim trace As New StackTrace(True)
      Dim methodName As String = trace.GetFrame(0).GetMethod().Name
      Dim lineNumber As String = trace.GetFrame(0).GetFileLineNumber().ToString()

      For i = 0 To trace.GetFrames().Count() - 1

        If trace.GetFrame(i).GetMethod().Name.StartsWith("raise_") Then
          'We avoid the VB generated code ...)
          methodName = trace.GetFrame(i + 1).GetMethod().Name
          lineNumber = trace.GetFrame(i + 1).GetFileLineNumber().ToString()
          Exit For
        End If
      Next

      Dim sb As New System.Text.StringBuilder()

      If e Is Nothing Then
        sb.Append("UNKNOWN-EVENT")
      Else
        sb.Append(e.[GetType]().Name)
      End If

      ' Builds the prefix shared by every line: delegate type, source type and id, raising method,
      ' line and data, for example "EventHandler: Foo(NO-GUID).Bar(42)[] -> ". srcObj must not be
      ' Nothing, because its GetType is called.
      sb.Append(": ").Append(srcObj.[GetType]().Name) _
       .Append("(").Append(GetId(srcObj)) _
       .Append(").").Append(methodName) _
       .Append("(").Append(lineNumber) _
       .Append(")[").Append(data) _
       .Append("] -> ")

      Dim evText As String = sb.ToString()

      If e IsNot Nothing Then

        ' Writes one Information entry per subscribed handler. A static handler has no Target, so
        ' its declaring type name is used and its id shows NO-GUID.
        For Each handler As [Delegate] In e.GetInvocationList()
          sb.Clear()
          sb.Append(evText) _
         .Append(If(handler.Target?.[GetType](), handler.Method.DeclaringType).Name) _
         .Append("(").Append(GetId(handler.Target)) _
         .Append(").").Append(handler.Method.Name)

          WriteInfo(sb.ToString())
        Next
      Else
        sb.Clear()
        sb.Append(evText) _
       .Append("UNKNOWN")

        WriteInfo(sb.ToString())
      End If
    End Sub

    ''' <summary>
    ''' When logging is off the action still runs but is not timed. The reported time covers only
    ''' the Invoke call, and if the action throws, no entry is written.
    ''' </summary>
    Public Shared Sub LogDuration(activity As Action)
      If Not Logger.mCanLog Then
        activity.Invoke()
        Exit Sub
      End If

      Dim sw As Stopwatch = Stopwatch.StartNew()

      activity.Invoke()

      WriteInfo("{0}.{1}() took {2} milliseconds.", activity.Method.DeclaringType.FullName, activity.Method.Name, sw.ElapsedMilliseconds)
      sw.Stop()
    End Sub

    Public Shared Sub LogDuration(Of T)(activity As Action(Of T), parm As T)
      If Not Logger.mCanLog Then
        activity.Invoke(parm)
        Exit Sub
      End If

      Dim sw As Stopwatch = Stopwatch.StartNew()

      activity.Invoke(parm)

      ' Placeholder {3} puts the argument inside the parentheses, giving text such as
      ' "Ns.Type.Load(5) took 12 milliseconds."
      WriteInfo("{0}.{1}({3}) took {2} milliseconds.", activity.Method.DeclaringType.FullName, activity.Method.Name, sw.ElapsedMilliseconds, parm)
      sw.Stop()
    End Sub

    Public Shared Sub LogDuration(Of T1, T2)(activity As Action(Of T1, T2), parm1 As T1, parm2 As T2)
      If Not Logger.mCanLog Then
        activity.Invoke(parm1, parm2)
        Exit Sub
      End If

      Dim sw As Stopwatch = Stopwatch.StartNew()

      activity.Invoke(parm1, parm2)

      WriteInfo("{0}.{1}({3}, {4}) took {2} milliseconds.", activity.Method.DeclaringType.FullName, activity.Method.Name, sw.ElapsedMilliseconds, parm1, parm2)
      sw.Stop()
    End Sub

    Public Shared Sub LogDuration(Of T1, T2, T3)(activity As Action(Of T1, T2, T3), parm1 As T1, parm2 As T2, parm3 As T3)
      If Not Logger.mCanLog Then
        activity.Invoke(parm1, parm2, parm3)
        Exit Sub
      End If

      Dim sw As Stopwatch = Stopwatch.StartNew()

      activity.Invoke(parm1, parm2, parm3)

      WriteInfo("{0}.{1}({3}, {4}, {5}) took {2} milliseconds.", activity.Method.DeclaringType.FullName, activity.Method.Name, sw.ElapsedMilliseconds, parm1, parm2, parm3)
      sw.Stop()
    End Sub

    Private Shared Sub CleanUpInternal(state As Object)
      Dim info = TryCast(state, CleanUpInfo)
      If info Is Nothing Then
        Exit Sub
      End If

      ' With neither limit configured, nothing is scanned or deleted.
      If Double.IsNaN(info.MaxLogCount) AndAlso Double.IsNaN(info.MaxLogAge) Then
        Exit Sub
      End If

      Dim obsoletedLogEntries = New List(Of FileSystemInfo)()
      Dim remainingLogEntries = New List(Of FileSystemInfo)()

      ' Checks every file under the base folder, across all run folders. A file last written
      ' before BaseDate goes on the delete list; the rest stay as candidates for the count limit.
      For Each file In Logger.BaseLogPath.GetFiles("*.*", SearchOption.AllDirectories)
        If file.LastWriteTime < info.BaseDate Then
          obsoletedLogEntries.Add(file)
        Else
          remainingLogEntries.Add(file)
        End If
      Next

      ' Keeps the MaxLogCount newest remaining files and marks the rest for deletion. With a limit
      ' of 3 and 5 remaining files, the 2 oldest are added. The limit counts files, not run
      ' folders.
      If Not Double.IsNaN(info.MaxLogCount) Then
        If remainingLogEntries.Count() > info.MaxLogCount Then
          obsoletedLogEntries.AddRange(remainingLogEntries.OrderByDescending(Function(i) i.LastWriteTime).Skip(CInt(info.MaxLogCount)))
        End If
      End If

      ' Written before deletion, so the count includes files that later fail to delete. An unset
      ' count limit shows as NaN.
      Logger.WriteInfo("{0} log file(s) older than {1} or more than {2} has been deleted.", obsoletedLogEntries.Count(), info.BaseDate.ToShortDateString(), info.MaxLogCount)

      ' IO and access errors are written as warnings and the loop carries on with the next file.
      obsoletedLogEntries.ForEach(Sub(f)
                                    Try
                                      f.Delete()
                                    Catch ex As IOException
                                      Logger.WriteWarning("Log file {0} could not be deleted: {1}", f.FullName, ex.Message)
                                    Catch ex As UnauthorizedAccessException
                                      Logger.WriteWarning("Log file {0} could not be deleted: {1}", f.FullName, ex.Message)
                                    End Try
                                  End Sub)

      CleanupFolder(Logger.BaseLogPath)
    End Sub

    ''' <summary>
    ''' Works depth-first: each subfolder is cleaned before it is tested, so a chain of folders left
    ''' empty collapses from the bottom up in one pass. The folder passed in is never deleted
    ''' itself.
    ''' </summary>
    Private Shared Sub CleanupFolder(dirInfo As DirectoryInfo)
      Dim emptyDirsToDelete As New List(Of DirectoryInfo)()

      For Each subDirInfo In dirInfo.GetDirectories()
        CleanupFolder(subDirInfo)
        If subDirInfo.GetFileSystemInfos().Count() = 0 Then
          emptyDirsToDelete.Add(subDirInfo)
        End If
      Next

      emptyDirsToDelete.ForEach(Sub(f) f.Delete())
    End Sub

#End Region

#Region "Private Methods ..."

#Region "GetId ...."

    Private Shared Function GetId(obj As Object) As Object
      ' An object implementing IIdentifiable gives its Id as text. Anything else, including
      ' Nothing, gives "NO-GUID".
      Return If(TryCast(obj, IIdentifiable)?.Id.ToString(), "NO-GUID")
    End Function

#End Region

#Region "GetText ...."

    ''' <summary>
    ''' A frame without file information gets a single line. Any failure while reading a frame
    ''' yields a placeholder, so one bad frame cannot stop the whole entry.
    ''' </summary>
    Private Shared Function GetText(f As StackFrame) As String
      Try
        Dim method As MethodBase = f.GetMethod()
        Dim fileName As String = f.GetFileName()

        If String.IsNullOrEmpty(fileName) Then
          Return String.Format(" - {0}: {1}", method.DeclaringType?.FullName, method.ToString())
        End If

        Return String.Format(" - {0}: {1}{2}   in {3} (line: {4} column: {5})",
                             method.DeclaringType?.FullName, method.ToString(),
                             VBLang.ControlChars.NewLine, fileName,
                             f.GetFileLineNumber(), f.GetFileColumnNumber())
      Catch e As Exception
        Return "<unknown code>"
      End Try
    End Function

#End Region

#End Region

#Region "Properties ..."

#Region "CanLog ..."

    Private Shared CanLogCache As Boolean?

    ''' <summary>
    ''' Computed once and cached. It is true only when the path root of the executing assembly names
    ''' a fixed or removable drive, so running from a network share or an optical drive turns
    ''' logging off. Any exception while probing counts as false.
    ''' </summary>
    Private Shared Function CanLog() As Boolean
      If Not Logger.CanLogCache.HasValue Then
        Try
          Dim localDriveRoot As String = IO.Path.GetPathRoot(Assembly.GetExecutingAssembly().Location)
          Dim enabledDriveTypes = New List(Of DriveType) From {DriveType.Fixed, DriveType.Removable}
          Logger.CanLogCache = DriveInfo.GetDrives().Any(Function(d) d.Name = localDriveRoot AndAlso enabledDriveTypes.Contains(d.DriveType))
        Catch ex As Exception
          Logger.CanLogCache = False
        End Try
      End If

      Return Logger.CanLogCache.Value
    End Function

#End Region

#Region "TraceSource ..."

    Private Shared ReadOnly TraceSource As New TraceSource("CYSADEX")

    Private Shared ReadOnly mCanLog As Boolean = False

#End Region

#End Region

#Region "Class CleanUpInfo ..."

    ''' <summary>
    ''' Carries the parsed cleanup limits to the thread pool callback, with NaN marking a limit that
    ''' is unset.
    ''' </summary>
    Friend Class CleanUpInfo

      Friend MaxLogCount As Double
      Friend MaxLogAge As Double

      Public Sub New(maxLogCount As Object, maxLogAge As Object)
        ' "7" becomes 7, while "seven" or a missing key becomes NaN.
        If maxLogCount IsNot Nothing AndAlso VBLang.IsNumeric(maxLogCount) Then
          Me.MaxLogCount = CDbl(maxLogCount)
        Else
          Me.MaxLogCount = Double.NaN
        End If
        If maxLogAge IsNot Nothing AndAlso VBLang.IsNumeric(maxLogAge) Then
          Me.MaxLogAge = CDbl(maxLogAge)
        Else
          Me.MaxLogAge = Double.NaN
        End If
      End Sub

      Friend ReadOnly Property BaseDate As Date
        Get
          ' Cutoff for the age rule: with MaxLogAge 7 it is midnight seven days before today, so a
          ' file last written eight days ago is deleted. With no age limit, the fixed early date
          ' leaves nearly every file to the count rule.
          If Double.IsNaN(Me.MaxLogAge) Then
            Return New Date(2000, 1, 1)
          Else
            Return VBLang.Today.AddDays(-1 * Me.MaxLogAge)
          End If
        End Get
      End Property

    End Class


#End Region

  End Class
End Namespace
