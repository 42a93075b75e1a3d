''' <summary>
''' Maps a value to enum type T by parsing its ToString text.
''' </summary>
Public Module Conversions

	Public Function ConvertEnums(Of S, T)(input As S) As T
		Return CType([Enum].Parse(GetType(T), input.ToString()), T)
	End Function
End Module
