''' <summary>
''' Holds an integer range from Min to Max, where the one-argument constructor gives a single value
''' with Min = Max, and matches other keys by containment. Two keys are equal when either range lies
''' wholly inside the other: 5 equals 3..8, but 5..9 does not equal 3..8. The hash code is constant,
''' so hash-based collections always fall through to Equals. CompareTo returns 0 for containment and
''' otherwise the Min difference, here 5 - 3 = 2.
''' </summary>
Public Class FuzzyKey
    Implements System.IComparable
    Private _min As Integer
    Private _max As Integer

    Public ReadOnly Property Min As Integer
        Get
            Return _min
        End Get
    End Property

    Public ReadOnly Property Max As Integer
        Get
            Return _max
        End Get
    End Property

    Public Sub New(value As Integer)
        _min = value
        _max = value
    End Sub

    Public Sub New(min As Integer, max As Integer)
        _min = min
        _max = max
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is FuzzyKey Then
            Dim fuzzy As FuzzyKey = CType(obj, FuzzyKey)
            Return (_min <= fuzzy._min AndAlso _max >= fuzzy._max) OrElse (_min >= fuzzy._min AndAlso _max <= fuzzy._max)
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return 0
    End Function

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If Equals(obj) Then
            Return 0
        ElseIf TypeOf obj Is FuzzyKey Then
            Dim fuzzy As FuzzyKey = CType(obj, FuzzyKey)
            Return _min - fuzzy._min
        Else
            Return Integer.MinValue
        End If
    End Function
End Class
