' Maps the four FK-EU family prefixes (FKRS, FKR, FKS and FK) to an original serie key and a
' target serie name, for use by FireDampersConverterNew. No prefix is a prefix of another, so at
' most one branch can match any code. A code that matches none makes both Try methods return False
' with an empty output, which lets the converter move on to its next helper.
Imports CYSADEX.Core

Public Class FireDampersConverterHelperNew : Implements Core.Services.IConverterHelper
    Public Function TryGetOrigSerieBySerie(sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetOrigSerieBySerie
        Dim result = True

        ' Each branch writes the output argument before returning, so the caller's variable always
        ' holds either a key or an empty string.
        If sourceOrdercode.StartsWith("FKRS-EU") Then
            origSerie = "<2.3.6FKRS-EU"
        ElseIf sourceOrdercode.StartsWith("FKR-EU") Then
            origSerie = "<2.3.6FKR-EU"
        ElseIf sourceOrdercode.StartsWith("FKS-EU") Then
            origSerie = "<2.4.9FKS-EU"
        ElseIf sourceOrdercode.StartsWith("FK-EU") Then
            origSerie = "<2.3.6FK-EU"
        Else
            result = False
            origSerie = String.Empty
        End If

        Return result
    End Function

    Public Function TryGetSerieNameBySerie(orderCode As String, ByRef targetSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetSerieNameBySerie
        Dim result = True

        ' These names are passed on to GetSerieIdBySerie, so they must match the serie names the
        ' target data uses.
        If orderCode.StartsWith("FKRS-EU") Then
            targetSerie = "FKRS-EU"
        ElseIf orderCode.StartsWith("FKR-EU") Then
            targetSerie = "FKR-EU"
        ElseIf orderCode.StartsWith("FKS-EU") Then
            targetSerie = "FKS-EU"
        ElseIf orderCode.StartsWith("FK-EU") Then
            targetSerie = "FK-EU"
        Else
            result = False
            targetSerie = String.Empty
        End If

        Return result
    End Function

    Public Function GetSerieName(sourceOrdercode As Core.Model.IOC.IOrderCode) As String Implements Core.Services.IConverterHelper.GetSerieName
        ' This returns the order code's alias unchanged, whereas the air-transfer helper derives
        ' the name from the presentation string.
        Return sourceOrdercode.SerieAlias
    End Function

    Public Function GetSerieDueToMarketArea(origSerie As String) As String Implements Core.Services.IConverterHelper.GetSerieDueToMarketArea
        ' Unsupported for every input, like the air-transfer helper.
        Throw New NotSupportedException()
    End Function
End Class
