' Tolerance-based comparisons for Double values, plus truncation, rounding and NaN helpers. The
' Integer overloads read diff as a number of decimal places and compare against 10^-diff, so the
' default 3 gives a tolerance of 0.001. The Double overloads take the tolerance itself. The
' OrEqual forms join the strict and equality checks, so values within the tolerance count as
' equal.
Imports System.Runtime.CompilerServices
Public Module DoubleExtensions

    'IsEqual
    <Extension()>
    Public Function IsEqual(x As Double, y As Double, Optional diff As Integer = 3) As Boolean
        ' With diff 3, 1.0004 and 1.0 differ by 0.0004, which is below 0.001, so they are equal.
        Return Math.Abs(x - y) < (10 ^ (diff * -1))
    End Function
    <Extension()>
    Public Function IsLower(x As Double, y As Double, Optional diff As Integer = 3) As Boolean
        ' x counts as lower only when it is below y by more than the tolerance. Values within
        ' the tolerance are neither lower nor greater.
        Return x + (10 ^ (diff * -1)) < y
    End Function
    <Extension()>
    Public Function IsEqual(x As Double, y As Double, diff As Double) As Boolean
        Return Math.Abs(x - y) < diff
    End Function
    <Extension()>
    Public Function IsLower(x As Double, y As Double, diff As Double) As Boolean
        Return x + diff < y
    End Function
    <Extension()>
    Public Function IsLowerOrEqual(x As Double, y As Double, Optional diff As Integer = 3) As Boolean
        ' Or evaluates both calls rather than short-circuiting.
        Return x.IsLower(y, diff) Or x.IsEqual(y, diff)
    End Function
    <Extension()>
    Public Function IsLowerOrEqual(x As Double, y As Double, diff As Double) As Boolean
        Return x.IsLower(y, diff) Or x.IsEqual(y, diff)
    End Function
    <Extension()>
    Public Function IsGreater(x As Double, y As Double, Optional diff As Integer = 3) As Boolean
        Return x - (10 ^ (diff * -1)) > y
    End Function
    <Extension()>
    Public Function IsGreater(x As Double, y As Double, diff As Double) As Boolean
        Return x - diff > y
    End Function
    <Extension()>
    Public Function IsGreaterOrEqual(x As Double, y As Double, Optional diff As Integer = 3) As Boolean
        Return x.IsGreater(y, diff) Or x.IsEqual(y, diff)
    End Function
    <Extension()>
    Public Function IsGreaterOrEqual(x As Double, y As Double, diff As Double) As Boolean
        Return x.IsGreater(y, diff) Or x.IsEqual(y, diff)
    End Function
    <Extension()>
    Public Function roundOff(x As Double, decimalPlaces As Integer) As Double
        Dim dy As Double = x
        Dim zeroDecimal As Integer = 0
        ' For zero, negative values and values of 1 or more, zeroDecimal stays 0.
        If x < 1 Then
            While (dy > 0 AndAlso dy < 1)
                dy = dy * 10
                zeroDecimal += 1
            End While
        End If
        Return Math.Floor(x * (10 ^ (zeroDecimal + decimalPlaces))) / (10 ^ (zeroDecimal + decimalPlaces))
    End Function
    <Extension()>
    Public Function round(x As Double, decimalPlaces As Integer) As Double
        ' Math.Round rounds midpoints to even, so 0.125 with 2 places gives 0.12.
        Return Math.Round(x * (10 ^ decimalPlaces)) / (10 ^ decimalPlaces)
    End Function
    <Extension()>
    Public Function IsNaNOrZero(x As Double) As Boolean
        Return Double.IsNaN(x) OrElse x = 0
    End Function

    <Extension()>
    Public Function ToSingle(x As Double?) As Single?
        ' Nothing and non-NaN values pass through the implicit nullable conversion on return.
        If x.HasValue AndAlso Double.IsNaN(x.Value) Then
            Return Single.NaN
        Else
            Return x
        End If
    End Function

End Module
