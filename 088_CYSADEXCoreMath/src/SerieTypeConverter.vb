Imports System.ComponentModel
Imports CYSADEX.Core.Math.Calculators

Friend Class SerieTypeConverter
    Inherits TypeConverter
    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only listed series can be chosen.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As StandardValuesCollection
        ' Cached once per process: the series of the first calculator asked apply to every
        ' later instance.
        Static SerieTypeConverterValueCollection As StandardValuesCollection
        If SerieTypeConverterValueCollection Is Nothing Then
            ' Throws if the edited object is not a Calculator.
            Dim calc = DirectCast(context.Instance, Calculator)
            SerieTypeConverterValueCollection = New StandardValuesCollection(calc.GetAvailableSeries.ToList)
        End If
        Return SerieTypeConverterValueCollection
    End Function

End Class
