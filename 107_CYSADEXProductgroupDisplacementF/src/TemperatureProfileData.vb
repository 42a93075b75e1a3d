''' <summary>
''' Holds four profile temperatures with defaults Tzl 18, Tb 21.9, Tr 24 and Tal 26. Each has an
''' RH-prefixed partner whose default is 0, 0.1, 1 and 3 in the same order.
''' </summary>
Public Class TemperatureProfileData
    Public Sub New()
    End Sub

    Public Property Tzl As Double = 18
    Public Property Tb As Double = 21.9
    Public Property Tr As Double = 24
    Public Property Tal As Double = 26

    Public Property RHTzl As Double = 0
    Public Property RHTb As Double = 0.1
    Public Property RHTr As Double = 1
    Public Property RHTal As Double = 3

End Class
