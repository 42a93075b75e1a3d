''' <summary>
''' Pairs each value of enum T with a title made by a caller-supplied formatter, so lists can show
''' and sort entries by that title; instances come only from GetFormattedEnumValues.
''' </summary>
Public Class FormattedEnumValue(Of T)
	Implements IComparable

	Public Delegate Function FormatEnum(e As T) As String

	Public ReadOnly Property Title As String
	Public ReadOnly Property Value As T

	Private Sub New(ByVal title As String, ByVal value As T)
		_Title = title
		_Value = value
	End Sub

	Public Shared Function GetFormattedEnumValues(formatter As FormatEnum) As FormattedEnumValue(Of T)()
		' Entries keep the order Enum.GetValues returns, and a T that is not an enum makes this
		' call throw.
		Dim values As T() = System.Enum.GetValues(GetType(T))
		Dim fvalues(values.Count - 1) As FormattedEnumValue(Of T)
		For i As Integer = 0 To values.Count - 1
			fvalues(i) = New FormattedEnumValue(Of T)(formatter(values(i)), values(i))
		Next i
		Return fvalues
	End Function

	Public Overrides Function ToString() As String
		Return _Title
	End Function

	Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
		' Sorts by title alone; an obj of another type makes DirectCast throw.
		Return System.Collections.Comparer.Default.Compare(Me.Title, DirectCast(obj, FormattedEnumValue(Of T)).Title)
	End Function
End Class
