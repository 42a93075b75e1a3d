''' <summary>
''' Read-only X/Y point for graphs; the constructor keeps X as given but clamps Y to at least zero,
''' so -3 is stored as 0 while 2.5 stays 2.5.
''' </summary>
Public Class GraphPoint
    Private _x As Double
    Private _y As Double
    Public Sub New(x As Double, y As Double)
        _x = x
        _y = GetPositiveValue(y)
    End Sub

    Private Function GetPositiveValue(number As Double) As Double
        Return Math.Max(number, 0)
    End Function

    Public ReadOnly Property X As Double
        Get
            Return _x
        End Get
    End Property

    Public ReadOnly Property Y As Double
        Get
            Return _y
        End Get
    End Property
End Class
