''' <summary>
''' Pairs each value of enum T with a display title produced by a caller-supplied FormatEnum
''' delegate. GetFormattedEnumValues is the only way to get instances and returns them in
''' Enum.GetValues order. ToString returns the title. CompareTo orders by title using the default
''' comparer, so sorting is alphabetical by title rather than by enum value. It expects another
''' FormattedEnumValue(Of T).
''' </summary>
Public Class FormattedEnumValue(Of T)
    Implements IComparable

    Private Sub New(ByVal title As String, ByVal value As T)
        _Title = title
        _Value = value
    End Sub

    Public Shared Function GetFormattedEnumValues(ByVal formatter As FormatEnum) As FormattedEnumValue(Of T)()
        Dim enumValues As T() = [Enum].GetValues(GetType(T))
        Dim formattedValues(enumValues.Count - 1) As FormattedEnumValue(Of T)
        For i As Integer = 0 To enumValues.Count - 1
            formattedValues(i) = New FormattedEnumValue(Of T)(formatter.Invoke(enumValues(i)), enumValues(i))
        Next
        Return formattedValues
    End Function

    Public ReadOnly Property Title As String
    Public ReadOnly Property Value As T

    Public Overrides Function ToString() As String
        Return _Title
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return Collections.Comparer.Default.Compare(Me.Title, CType(obj, FormattedEnumValue(Of T)).Title)
    End Function

    Public Delegate Function FormatEnum(ByVal e As T) As String
End Class
