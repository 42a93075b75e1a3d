''' <summary>
''' Holds the criteria for one calculation request and turns them into a single text request string.
''' </summary>
Public Class CriteriaCalculation
    Public Property IdFans As Integer
    Public Property AirFlow As Double
    Public Property RequestPressure As Double
    Public Property Frequency As String
    Public Property Density As Double
    Public Property StaticPressure As Boolean
    Public Property TotalPressure As Boolean

    ''' <summary>
    ''' Joins seven values with semicolons in a fixed order, using invariant culture so 1500.5 never
    ''' turns into 1500,5; for example 1500.5, 1.2, "50", 7, 300, True, False gives
    ''' 1500.5;1.2;50;7;300;True;False.
    ''' </summary>
    Public Function GetRequestString() As String
        Return AirFlow.ToString(Globalization.CultureInfo.InvariantCulture) + ";" +
            Density.ToString(Globalization.CultureInfo.InvariantCulture) + ";" +
            Frequency.ToString(Globalization.CultureInfo.InvariantCulture) + ";" +
            IdFans.ToString(Globalization.CultureInfo.InvariantCulture) + ";" +
            RequestPressure.ToString(Globalization.CultureInfo.InvariantCulture) + ";" +
            StaticPressure.ToString(Globalization.CultureInfo.InvariantCulture) + ";" +
            TotalPressure.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
