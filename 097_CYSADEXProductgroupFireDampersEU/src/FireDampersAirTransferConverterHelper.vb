' Maps order codes beginning with "FK-EU" to the air-transfer series for the converter framework.
' The two Try methods return True and fill their ByRef output on a match. On no match they return
' False and set the output to an empty string.
Imports CYSADEX.Core

Public Class FireDampersAirTransferConverterHelper : Implements Core.Services.IConverterHelper
    Public Function TryGetOrigSerieBySerie(sourceOrdercode As String, ByRef origSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetOrigSerieBySerie
        Dim result = True

        If sourceOrdercode.StartsWith("FK-EU") Then
            origSerie = "<2.3.6FK-EU-Airtrans"
        Else
            result = False
            origSerie = String.Empty
        End If

        Return result
    End Function

    Public Function TryGetSerieNameBySerie(orderCode As String, ByRef targetSerie As String) As Boolean Implements Core.Services.IConverterHelper.TryGetSerieNameBySerie
        Dim result = True

        If orderCode.StartsWith("FK-EU") Then
            targetSerie = "FK-EU-Airtransfer"
        Else
            result = False
            targetSerie = String.Empty
        End If

        Return result
    End Function

    Public Function GetSerieName(sourceOrdercode As Core.Model.IOC.IOrderCode) As String Implements Core.Services.IConverterHelper.GetSerieName
        ' Unlike the general helper, the serie name here is derived from the order code's current
        ' presentation and not from its alias. A non-FK-EU code therefore gives an empty name,
        ' which makes the caller's prefix just the pre-character.
        If sourceOrdercode.CurrentPresentation.StartsWith("FK-EU") Then
            Return "FK-EU"
        Else
            Return String.Empty
        End If
    End Function

    Public Function GetSerieDueToMarketArea(origSerie As String) As String Implements Core.Services.IConverterHelper.GetSerieDueToMarketArea
        ' This throws for every input, so market-area lookups must not be routed through this
        ' helper.
        Throw New NotSupportedException()
    End Function
End Class
