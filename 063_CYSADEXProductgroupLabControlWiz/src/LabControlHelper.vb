Imports System.Globalization

''' <summary>
''' Helpers of the result grid's order-code search: the series of a row and of an order code
''' compared by their number, and a row's volume flow checked for the dimension sought.
''' </summary>
Friend Module LabControlHelper

    ''' <summary>
    ''' The whole number a decimal text holds ("2014.0" gives "2014"); any other text comes back as
    ''' it is, so series names compare as text.
    ''' </summary>
    Public Function GetIntValueFromDecimalString(value As Object) As String
        Dim text As String = Convert.ToString(value, CultureInfo.InvariantCulture)
        Dim number As Decimal
        If Decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, number) Then
            Return Decimal.Truncate(number).ToString(CultureInfo.InvariantCulture)
        End If
        Return text
    End Function

    ''' <summary>
    ''' True when a dimension is sought and the row holds a volume flow for it (a number above 0).
    ''' </summary>
    Public Function IsVolumeFlowValueOK(dimension As String, value As Object) As Boolean
        If String.IsNullOrEmpty(dimension) OrElse value Is Nothing OrElse IsDBNull(value) Then Return False
        Dim number As Double
        Return Double.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, number) AndAlso number > 0
    End Function

End Module
