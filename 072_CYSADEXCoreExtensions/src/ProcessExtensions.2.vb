' Brings a process's main window forward or shows it in a chosen state through user32 calls. Each
' public call first asks IsMainWindowAvailable whether the process is present, still running and
' has a main window handle, and returns False without touching any window if not.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

<HideModuleName>
Public Module ProcessExtensions
    ''' <summary>
    ''' These values go straight to ShowWindow as its show command; Maximize and ShowMaximized share
    ''' 3.
    ''' </summary>
    Public Enum WindowState As Integer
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

    <DllImport("user32", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As WindowState) As Long
    End Function

    <DllImport("user32", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SetForegroundWindow(ByVal hwnd As IntPtr) As Long
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function IsIconic(ByVal hwnd As IntPtr) As Boolean
    End Function

    <Extension>
    Public Function IsMainWindowAvailable(self As Process) As Boolean
        If self Is Nothing Then Return False
        If self.HasExited Then Return False
        If self.MainWindowHandle = IntPtr.Zero Then Return False

        Return True
    End Function

    <Extension>
    Public Function BringToFront(self As Process) As Boolean
        If self.IsMainWindowAvailable Then
            ' A minimized window is restored first, because bringing it to the foreground alone
            ' would leave it minimized.
            If IsIconic(self.MainWindowHandle) Then
                ShowWindow(self.MainWindowHandle, WindowState.Restore)
                SetForegroundWindow(self.MainWindowHandle)
            Else
                SetForegroundWindow(self.MainWindowHandle)
            End If
            ' True means a main window was found; the results of the user32 calls are not checked.
            Return True
        Else
            Return False
        End If
    End Function

    <Extension>
    Public Function ShowMainWindow(self As Process, state As WindowState) As Boolean
        If self.IsMainWindowAvailable Then
            ShowWindow(self.MainWindowHandle, state)
            Return True
        Else
            Return False
        End If
    End Function
End Module
