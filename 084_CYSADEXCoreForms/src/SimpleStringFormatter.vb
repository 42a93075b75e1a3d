''' <summary>
''' Format provider that returns itself for any type and treats the format string it receives as a
''' composite format, with the argument as {0}.
''' </summary>
Public Class SimpleStringFormatter
	Implements ICustomFormatter
	Implements IFormatProvider
#Region "Methods"
	Public Function GetFormat(formatType As Type) As Object Implements IFormatProvider.GetFormat
		Return Me
	End Function
	Public Function Format(ByVal formatString As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements System.ICustomFormatter.Format
		Return String.Format(formatString, arg)
	End Function
#End Region
End Class
