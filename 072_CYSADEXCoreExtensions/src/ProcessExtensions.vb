Imports System.Runtime.CompilerServices

''' <summary>
''' Provides extension methods for System.Diagnostics.Process objects.
''' </summary>
<HideModuleName()>
Public Module ProcessExtensions

#Region "API"

    ''' <summary>
    ''' Sets the window show state.
    ''' </summary>
    ''' <param name="hwnd">Window handle.</param>
    ''' <param name="nCmdShow">Specifies how the window is to be shown (see ProcessExtensions.WindowState).</param>
    ''' <returns>Zero if the window was previously not visible. If the window was previously visible, the return value is nonzero.</returns>
    Private Declare Auto Function ShowWindow Lib "user32" (ByVal hwnd As System.IntPtr, ByVal nCmdShow As WindowState) As Long

    ''' <summary>
    ''' Nonzero means the window came to the foreground. Windows may refuse the request, and the
    ''' callers below ignore this result.
    ''' </summary>
    Private Declare Auto Function SetForegroundWindow Lib "user32" (ByVal hwnd As System.IntPtr) As Long

    ''' <summary>
    ''' Determines whether a window is minimized (iconic).
    ''' </summary>
    ''' <param name="hwnd">Window handle.</param>
    ''' <returns>If the window is iconic, the return value is nonzero. If the window is not iconic, the return value is zero.</returns>
    Private Declare Auto Function IsIconic Lib "user32.dll" (ByVal hwnd As System.IntPtr) As Boolean

#End Region

#Region "Process"

    ''' <summary>
    ''' Represents the Process.MainWindowState helper functions.
    ''' </summary>
    Public Enum WindowState
        ''' <summary>
        ''' The values are handed to ShowWindow unchanged as its show commands. Maximize and
        ''' ShowMaximized share the value 3.
        ''' </summary>
        Hide = 0
        ShowNormal = 1
        ShowMinimized = 2
        Maximize = 3
        ShowMaximized = 3
        ShowNoActivate = 4
        Show = 5
        Minimize = 6
        ShowMinMoActive = 7
        ShowNA = 8
        Restore = 9
        ShowDefault = 10
        ForceMinimize = 11
    End Enum

    ''' <summary>
    ''' Checks if the process has a valid main window.
    ''' </summary>
    ''' <param name="self">The process to check.</param>
    ''' <returns>True if the process has a valid main window, false otherwise.</returns>
    <Extension()>
    Public Function IsMainWindowAvailable(ByVal self As Process) As Boolean

        ' The Nothing check must come first, because as an extension this can be called on
        ' Nothing.
        If self Is Nothing Then Return False
        If self.HasExited Then Return False
        ' Zero means the process has no main window, for example a console or hidden window.
        ' Process caches this handle, so a window created later needs Refresh before it shows
        ' up here.
        If self.MainWindowHandle = IntPtr.Zero Then Return False

        'else available
        Return True

    End Function

    ''' <summary>
    ''' Brings the process main window to front.
    ''' </summary>
    ''' <param name="self">The process to bring to front.</param>
    ''' <returns>True if the process was brought to front, false if the process has no main window or has exited.</returns>
    ''' <remarks>If the window is minimized it will restore the current known state.</remarks>
    <Extension()>
    Public Function BringToFront(ByVal self As Process) As Boolean

        If self.IsMainWindowAvailable Then

            ' Restore is only sent to minimized windows. Sending it to a maximized window
            ' would take it out of its maximized state.
            If ProcessExtensions.IsIconic(self.MainWindowHandle) Then

                ProcessExtensions.ShowWindow(self.MainWindowHandle, WindowState.Restore)
                ProcessExtensions.SetForegroundWindow(self.MainWindowHandle)

            Else

                ProcessExtensions.SetForegroundWindow(self.MainWindowHandle)

            End If

            ' True means the calls were made, not that the window actually gained focus.
            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Shows the process main window based on the given window state.
    ''' </summary>
    ''' <param name="self">The process to show.</param>
    ''' <param name="state">The window state to show (see ProcessExtensions.WindowState).</param>
    ''' <returns>True if the show state was applied to the main window, false if the process has no main window or has exited.</returns>
    <Extension()>
    Public Function ShowMainWindow(ByVal self As Process, ByVal state As WindowState) As Boolean

        ' Returns True whenever a main window exists. ShowWindow's return reports the earlier
        ' visibility, not success, and it is not checked.
        If self.IsMainWindowAvailable() Then
            'Windows API: Sets the window show state.
            ProcessExtensions.ShowWindow(self.MainWindowHandle, state)
            Return True
        End If

        Return False

    End Function

#End Region

End Module
