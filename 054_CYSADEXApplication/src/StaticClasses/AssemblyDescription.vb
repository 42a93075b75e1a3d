' Describes one assembly file for display. The constructor loads the file for reflection only and
' reads its informational attributes from raw attribute data rather than creating attribute
' objects. Library and Version come from the assembly name. Browsable(False) hides the other
' properties from property grids.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

Namespace StaticClasses
Friend Class AssemblyDescription
	Private Sub New()
		' default
	End Sub

	Public Sub New(file As FileInfo)
		_FileInfo = file
		' A reflection-only load reads metadata without running the assembly's code. It throws for
		' files that are not managed assemblies, so callers must expect the constructor to fail.
		_Assembly = Assembly.ReflectionOnlyLoadFrom(file.FullName)
		_AssemblyName = _Assembly.GetName

		' Attributes are matched by simple type name, and the first constructor argument is taken
		' as the value. An attribute that the assembly lacks leaves its property as Nothing.
		For Each attr In CustomAttributeData.GetCustomAttributes(_Assembly)
			Dim name = attr.Constructor.DeclaringType.Name
			Select Case name
				Case "AssemblyCompanyAttribute"
					_Company = CStr(attr.ConstructorArguments(0).Value)
				Case "AssemblyCopyrightAttribute"
					_Copyright = CStr(attr.ConstructorArguments(0).Value)
				Case "AssemblyDescriptionAttribute"
					_Description = CStr(attr.ConstructorArguments(0).Value)
				Case "AssemblyFileVersionAttribute"
					_FileVersion = CStr(attr.ConstructorArguments(0).Value)
				Case "AssemblyTitleAttribute"
					_Title = CStr(attr.ConstructorArguments(0).Value)
				Case "AssemblyTrademarkAttribute"
					_Trademark = CStr(attr.ConstructorArguments(0).Value)
				Case "AssemblyProductAttribute"
					_Product = CStr(attr.ConstructorArguments(0).Value)
			End Select
		Next
	End Sub

	<Browsable(False)>
	Public ReadOnly Property Assembly As Assembly

	<Browsable(False)>
	Public ReadOnly Property AssemblyName As AssemblyName

	Public ReadOnly Property Library As String
		Get
			Return _AssemblyName.Name
		End Get
	End Property

	Public ReadOnly Property Version As Version
		Get
			Return _AssemblyName.Version
		End Get
	End Property

	<Browsable(False)>
	Public ReadOnly Property Company As String

	<Browsable(False)>
	Public ReadOnly Property Copyright As String

	<Browsable(False)>
	Public ReadOnly Property Description As String

	<Browsable(False)>
	Public ReadOnly Property FileInfo As FileInfo

	<Browsable(False)>
	Public ReadOnly Property FileVersion As String

	<Browsable(False)>
	Public ReadOnly Property Product As String

	<Browsable(False)>
	Public ReadOnly Property Title As String

	<Browsable(False)>
	Public ReadOnly Property Trademark As String

	Public Overrides Function ToString() As String
		Return String.Format("{0} {1}", _AssemblyName.Name, _AssemblyName.Version)
	End Function
End Class
End Namespace
