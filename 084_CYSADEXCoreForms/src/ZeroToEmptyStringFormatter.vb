''' <summary>
''' Renders numeric arguments equal to zero or NaN, including numeric strings such as "0", as empty
''' text; everything else goes through ToString, ignoring the format string.
''' </summary>
Public Class ZeroToEmptyStringFormatter
	Implements ICustomFormatter
	Implements IFormatProvider

#Region "Methods"
	Public Function GetFormat(formatType As Type) As Object Implements IFormatProvider.GetFormat
		Return Me
	End Function
	Public Function Format(ByVal formatString As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements System.ICustomFormatter.Format
		If (IsNumeric(arg) = True) AndAlso (CDbl(arg) = 0 Or Double.IsNaN(CDbl(arg))) Then
			Return String.Empty
		End If
		Return arg.ToString
	End Function

#End Region

End Class
