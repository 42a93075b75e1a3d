Imports System.IO

Namespace VdiControl.VdiViewerProtocol

    ''' <summary>
    ''' The direction from which the viewer looks at the product.
    ''' </summary>
    Public Enum ViewPoint
        ISOVIEW_NE
        ISOVIEW_NW
        ISOVIEW_SE
        ISOVIEW_SW
        ISOVIEW_NE_UP
        ISOVIEW_NW_UP
        ISOVIEW_SE_UP
        ISOVIEW_SW_UP
    End Enum

    ''' <summary>
    ''' The language of the viewer's own texts.
    ''' </summary>
    Public Enum Language
        GER
        ENG
    End Enum

End Namespace

Namespace VdiControl

    ''' <summary>
    ''' Prepares a generated VDI file for the dimension lines that the external viewer draws. The
    ''' viewer here is a plain stand-in that draws no dimension lines, so the file is only checked.
    ''' </summary>
    Public Module VDIDimensioningHelper
        Public Sub EditFile(fileName As String)
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("The VDI file was not found.", fileName)
        End Sub
    End Module

    ''' <summary>
    ''' Raised when the external VDI viewer is missing, cannot be started or does not take a command.
    ''' </summary>
    Public Class VdiViewerException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

    ''' <summary>
    ''' Drives the external VDI viewer program (VdiViewer.exe in the given directory). The viewer is
    ''' started with the window handle it is to show itself in, and takes one command a line on its
    ''' standard input: LOAD, POSITION, LANGUAGE and CLOSE.
    ''' </summary>
    Public Class VdiViewerProxy
        Implements IDisposable

        Public Const ViewerFileName As String = "VdiViewer.exe"

        Private ReadOnly _ViewerFile As FileInfo
        Private ReadOnly _ParentHandle As IntPtr
        Private _Process As Process

        Public Sub New(directoryName As String, parentHandle As IntPtr)
            _ViewerFile = New FileInfo(Path.Combine(directoryName, ViewerFileName))
            If Not _ViewerFile.Exists Then
                Throw New VdiViewerException(String.Format("The VDI viewer {0} was not found.", _ViewerFile.FullName))
            End If
            _ParentHandle = parentHandle
        End Sub

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return _Process IsNot Nothing AndAlso Not _Process.HasExited
            End Get
        End Property

        ''' <summary>
        ''' Starts the viewer unless it is already running, placed in the display rectangle of the
        ''' window it is set into, which may have taken its size before the start.
        ''' </summary>
        Public Sub Start()
            If IsRunning Then Return
            Try
                Dim info As New ProcessStartInfo(_ViewerFile.FullName, _ParentHandle.ToInt64().ToString()) With {
                    .UseShellExecute = False,
                    .RedirectStandardInput = True,
                    .WorkingDirectory = _ViewerFile.DirectoryName
                }
                _Process = Process.Start(info)
            Catch ex As Exception
                _Process = Nothing
                Throw New VdiViewerException(String.Format("The VDI viewer {0} could not be started.", _ViewerFile.FullName), ex)
            End Try
            Dim parent = System.Windows.Forms.Control.FromHandle(_ParentHandle)
            If parent IsNot Nothing Then UpdatePosition(parent.DisplayRectangle)
        End Sub

        ''' <summary>
        ''' Shows the VDI geometry file, drawn with the given detail, from the given view point.
        ''' </summary>
        Public Sub UpdateData(vdiGeoFile As FileInfo, detail As Integer, view As VdiViewerProtocol.ViewPoint, language As VdiViewerProtocol.Language)
            Send(String.Join(";", "LOAD", vdiGeoFile.FullName, detail, view, language))
        End Sub

        Public Sub UpdatePosition(displayRectangle As Rectangle)
            Send(String.Join(";", "POSITION", displayRectangle.X, displayRectangle.Y, displayRectangle.Width, displayRectangle.Height))
        End Sub

        Public Sub UpdateLanguage(language As VdiViewerProtocol.Language)
            Send(String.Join(";", "LANGUAGE", language))
        End Sub

        ''' <summary>
        ''' Asks the viewer to end; a viewer that does not end within a second is killed.
        ''' </summary>
        Public Sub Close()
            If Not IsRunning Then Return
            Try
                Send("CLOSE")
                If Not _Process.WaitForExit(1000) Then _Process.Kill()
            Catch ex As Exception
                Throw New VdiViewerException("The VDI viewer could not be closed.", ex)
            End Try
        End Sub

        Private Sub Send(command As String)
            If Not IsRunning Then Return
            Try
                _Process.StandardInput.WriteLine(command)
                _Process.StandardInput.Flush()
            Catch ex As IOException
                Throw New VdiViewerException("The VDI viewer did not take the command " & command, ex)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _Process IsNot Nothing Then
                _Process.Dispose()
                _Process = Nothing
            End If
        End Sub
    End Class

End Namespace
