Imports System.Globalization

''' <summary>
''' Helpers of the calculation entries: text values of the input arrays and the fluid type.
''' </summary>
Friend Module CalculationModule

    ''' <summary>
    ''' Reads a number written with a point or, when bComma is set, with a comma; an empty or
    ''' unreadable text gives 0.
    ''' </summary>
    Friend Function ValS(sValue As String, bComma As Boolean) As Double
        Dim dValue As Double
        If String.IsNullOrWhiteSpace(sValue) Then Return 0
        If bComma Then sValue = sValue.Replace(",", ".")
        If Double.TryParse(sValue, NumberStyles.Float, CultureInfo.InvariantCulture, dValue) Then Return dValue
        Return 0
    End Function

    Friend Function CoilsDll_FixTipoFluidoConst(iFluidType As DllMain.EC6FluidTypes) As DllMain.EC6FluidTypes
        Return iFluidType
    End Function

End Module
