' Gathers descriptions of every .exe and .dll in the running assembly's folder. Files that fail to
' load as assemblies are skipped silently.
Imports System.IO
Imports System.Reflection

Namespace StaticClasses
Friend Class AssemblyDescriptions
	Inherits List(Of AssemblyDescription)

	Private Sub New()
		' default
	End Sub

	Public Sub Refresh()
		Clear()
		Dim file = New FileInfo(Assembly.GetExecutingAssembly.Location)
		For Each pattern In {"*.exe", "*.dll"}
			For Each dll As FileInfo In file.Directory.EnumerateFiles(pattern)
				Try
					Me.Add(New AssemblyDescription(dll))
				Catch ex As Exception
				End Try
			Next
		Next
	End Sub

	Public Shared Function GetList() As AssemblyDescriptions
		' The static local is created once, so every caller shares one list, which is refilled on
		' each call.
		Static result As AssemblyDescriptions = New AssemblyDescriptions
		result.Refresh()
		Return result
	End Function
End Class
End Namespace
