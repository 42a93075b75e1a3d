' Maps louvre order-code prefixes to series names for the converter. TryGetOrigSerieBySerie gives
' the string for the source series and TryGetSerieNameBySerie gives the target series name. Both
' set an empty result and return False when no prefix matches.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services

Public Class JalousieConverterHelperNew
    Implements IConverterHelper

    Public Function TryGetOrigSerieBySerie(ByVal sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements IConverterHelper.TryGetOrigSerieBySerie
        Dim okay As Boolean = True
        ' Select Case True takes the first case that holds, so JZ-HL-AL and JZ-LL-AL must come
        ' before JZ-HL and JZ-LL, which they also start with.
        Select Case True
            Case sourceOrdercode.StartsWith("JZ-AL")
                origSerie = "<2.3.8JZ-AL"

            Case (sourceOrdercode.StartsWith("JZ-HL-AL") OrElse sourceOrdercode.StartsWith("JZ-LL-AL"))
                origSerie = "<2.3.8JZ-luftdichtAL"

            Case (sourceOrdercode.StartsWith("JZ-HL") OrElse sourceOrdercode.StartsWith("JZ-LL"))
                origSerie = "<2.3.8JZ-luftdicht"

            Case (sourceOrdercode.StartsWith("JZ-S") OrElse sourceOrdercode.StartsWith("JZ-P"))
                origSerie = "<2.3.8JZ-ST"

            Case Else
                okay = False
                origSerie = String.Empty
        End Select
        Return okay
    End Function

    ''' <summary>
    ''' Uses the same prefix order as TryGetOrigSerieBySerie; for example, "JZ-LL-AL..." gives
    ''' JZ-luftdicht-alu and "JZ-P..." gives JZ-ST.
    ''' </summary>
    Public Function TryGetSerieNameBySerie(ByVal orderCode As String, ByRef targetSerie As String) As Boolean Implements IConverterHelper.TryGetSerieNameBySerie
        Dim okay As Boolean = True
        Select Case True
            Case orderCode.StartsWith("JZ-AL")
                targetSerie = "JZ-AL"

            Case (orderCode.StartsWith("JZ-HL-AL") OrElse orderCode.StartsWith("JZ-LL-AL"))
                targetSerie = "JZ-luftdicht-alu"
            Case (orderCode.StartsWith("JZ-HL") OrElse orderCode.StartsWith("JZ-LL"))
                targetSerie = "JZ-luftdicht"

            Case (orderCode.StartsWith("JZ-S") OrElse orderCode.StartsWith("JZ-P"))
                targetSerie = "JZ-ST"

            Case Else
                okay = False
                targetSerie = String.Empty
        End Select
        Return okay
    End Function

    ''' <summary>
    ''' Takes the alias directly from the order code, without any prefix mapping.
    ''' </summary>
    Public Function GetSerieName(ByVal sourceOrdercode As CYSADEX.Core.Model.IOC.IOrderCode) As String Implements IConverterHelper.GetSerieName
        Return sourceOrdercode.SerieAlias
    End Function

    ''' <summary>
    ''' The louvre series do not differ by market area.
    ''' </summary>
    Public Function GetSerieDueToMarketArea(origSerie As String) As String Implements IConverterHelper.GetSerieDueToMarketArea
        ' Any call throws NotSupportedException, so callers must not rely on it for these series.
        Throw New NotSupportedException()
    End Function
End Class
