' Maps order codes that start with "EK-EU" to fixed series strings for the converter service. Each
' Try method returns True with the mapped string, or False with an empty string, so callers branch
' on the Boolean. Market-area mapping is not provided.
Imports CYSADEX.Core

Public Class SmokeExtrDampersConverterHelper : Implements Core.Services.IConverterHelper
    Public Function TryGetOrigSerieBySerie(sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetOrigSerieBySerie
        ' The result starts True and is cleared only in the Else branch. The ByRef output is
        ' assigned on both paths, so it never keeps a caller's earlier value.
        Dim result = True

        ' Only EK-EU codes are recognised. The check is case-sensitive.
        If sourceOrdercode.StartsWith("EK-EU") Then
            ' Every accepted code gets this same value, whatever follows the prefix.
            origSerie = "<2.3.6EK-EU"
        Else
            result = False
            origSerie = String.Empty
        End If

        Return result
    End Function

    Public Function TryGetSerieNameBySerie(orderCode As String, ByRef targetSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetSerieNameBySerie
        Dim result = True

        ' This is the same prefix test as TryGetOrigSerieBySerie, so both methods accept and
        ' reject the same codes.
        If orderCode.StartsWith("EK-EU") Then
            ' This exact name string is what GetSerieIdBySerie receives.
            targetSerie = "Ek-Eu"
        Else
            result = False
            targetSerie = String.Empty
        End If

        Return result
    End Function

    Public Function GetSerieName(sourceOrdercode As Core.Model.IOC.IOrderCode) As String Implements Core.Services.IConverterHelper.GetSerieName
        ' Returns the alias as stored, with no prefix check.
        Return sourceOrdercode.SerieAlias
    End Function

    ''' <summary>
    ''' Market area mapping is not supported and always throws.
    ''' </summary>
    Public Function GetSerieDueToMarketArea(origSerie As String) As String Implements Core.Services.IConverterHelper.GetSerieDueToMarketArea
        Throw New NotSupportedException()
    End Function
End Class
