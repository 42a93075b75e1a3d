Imports CYSADEX.Core
Imports Xunit

Namespace Core

    ''' <summary>
    ''' Values with their limits, compared through IComparable as a sort compares them.
    ''' </summary>
    Public Class MinMaxValueTests

        ''' <summary>
        ''' A list sorts by value, an unset (NaN) value first, and equal values by their limits; a
        ''' value with an unset default equals its copy.
        ''' </summary>
        <Fact>
        Public Sub AListOfValues_SortsByValueThenLimits()
            Dim values As New List(Of MinMaxValue) From {New MinMaxValue(3), New MinMaxValue(1, 0, 5), New MinMaxValue(), New MinMaxValue(1, 0, 2), New MinMaxValue(2)}
            values.Sort()

            Assert.Equal({Double.NaN, 1, 1, 2, 3}, values.Select(Function(v) v.Value))
            Assert.Equal(2.0, values(1).MaxValue)
            Assert.Equal(0, values(1).CompareTo(New MinMaxValue(values(1))))
        End Sub

    End Class

End Namespace
