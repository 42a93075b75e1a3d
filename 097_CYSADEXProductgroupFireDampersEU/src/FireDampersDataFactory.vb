' Maps the series string of an order code to the matching damper data subclass and passes the
' order code and settings straight to its constructor.
Imports CYSADEX.Core.Model.IOC

Public Class FireDampersDataFactory
    Private Sub New()
    End Sub

    Public Shared Function CreateDataByOrdercode(ByVal oc As IOrderCode, ByVal settings As SettingsDataSet) As DampersEUData
        Dim result As DampersEUData

        ' Matching is exact and case-sensitive on the whole series string. Two series values share
        ' the EK-EU class, and any other value throws NotSupportedException instead of returning
        ' Nothing.
        Select Case oc.Serie
            Case "<2.3.6EK-EU", "EK-EU"
                result = New EkEuData(oc, settings)
            Case "FK-EU"
                result = New FkEuData(oc, settings)
            Case "FKR-EU"
                result = New FkrEuData(oc, settings)
            Case "FKS-EU"
                result = New FksEuData(oc, settings)
            Case "FKRS-EU"
                result = New FkrsEuData(oc, settings)
            Case "FK-EU-Airtransfer"
                result = New FkEuAirTransferData(oc, settings)
            Case Else
                Throw New NotSupportedException($"Serie {oc.Serie} is not supported!")
        End Select
        Return result
    End Function

End Class
