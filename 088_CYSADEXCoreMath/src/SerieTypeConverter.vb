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
        ' Built on each call from the series of the calculator being edited. Throws if the
        ' edited object is not a Calculator.
        Dim calc = DirectCast(context.Instance, Calculator)
        Return New StandardValuesCollection(calc.GetAvailableSeries.ToList)
    End Function

End Class
