''' <summary>
''' Holds a fan's nominal rating data as filled by calculateFan. Most values are text passed through
''' as received; phase, insulation class, weight, maximum ambient and impeller diameter are numeric,
''' and KValue is nullable and may hold no value.
''' </summary>
Public Class NominalData
    Public Property Phase As Integer
    Public Property NominalVoltage As String
    Public Property NominalVoltageRange As String
    Public Property Frequency As String
    Public Property InputPower As String
    Public Property InputCurrent As String
    Public Property NominalSpeed As String
    Public Property MinAmbient As String
    Public Property ProtectionClass As String
    Public Property InsulationClass As Integer
    Public Property Weight As Decimal
    Public Property KValue As Integer?
    Public Property MaxAmbient As Integer
    Public Property Connection As String
    Public Property Capacitor As String
    Public Property ImpelerDiameter As Integer

End Class
