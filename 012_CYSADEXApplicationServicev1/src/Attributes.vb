''' <summary>
''' Property bags: Attribute carries a named XmlCData value with integer unit, type and group codes,
''' and starts as an instance parameter; InstanceAttribute pairs a unit code with a Double.
''' </summary>
Public Class Attribute

    Public Sub New()
        Me.IsInstanceParameter = True
    End Sub

    Public Property Guid As String
    Public Property Name As String
    Public Property Value As XmlCData
    Public Property Unit As Integer
    Public Property Type As Integer
    Public Property Group As Integer
    Public Property IsInstanceParameter As Boolean

End Class

Public Class InstanceAttribute
    Public Property Unit As Integer
    Public Property Value As Double
End Class
