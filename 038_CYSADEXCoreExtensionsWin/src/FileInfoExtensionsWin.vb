' Adds Windows helpers to file objects: the short path through a kernel32 call, falling back to
' the full path, plus a DirectX Video and an absolute Uri for files that exist, otherwise Nothing.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.DirectX.AudioVideoPlayback

<HideModuleName()>
Public Module FileInfoExtensionsWin
	Public Declare Unicode Function GetShortPathName Lib "kernel32.dll" Alias "GetShortPathNameW" (ByVal longPath As String, <MarshalAs(UnmanagedType.LPTStr)> shortPath As StringBuilder, <MarshalAs(UnmanagedType.U4)> bufferSize As UInteger) As Integer

	Public Function GetShortName(ByVal self As FileSystemInfo) As String
		Try
			' Capacity matches the buffer size passed to GetShortPathName.
			Dim shortPathNameBuffer As New StringBuilder(1024)
			' A zero return means the call failed, so the full path is used instead.
			If GetShortPathName(self.FullName, shortPathNameBuffer, 1024) = 0 Then
				Return self.FullName
			End If

			Return shortPathNameBuffer.ToString()
		Catch ex As Exception
			Return self.FullName
		End Try
	End Function

	Public Function GetVideo(ByVal self As FileInfo) As Video
		If self IsNot Nothing AndAlso self.Exists Then
			Return New Video(self.FullName, False)
		End If
		Return Nothing
	End Function

	Public Function ToUri(ByVal self As FileInfo) As Uri
		If self IsNot Nothing AndAlso self.Exists Then
			Return New Uri(self.FullName, UriKind.Absolute)
		End If
		Return Nothing
	End Function

End Module
