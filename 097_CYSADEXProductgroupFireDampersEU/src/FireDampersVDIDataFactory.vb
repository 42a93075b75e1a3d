''' <summary>
''' Chooses the VDI data class from the order code's series string, with FK-EU and FK-EU-Airtransfer
''' sharing FKEUVDIData. Any other series throws NotSupportedException, so callers never receive
''' Nothing.
''' </summary>
Public Class FireDampersVDIDataFactory
    Public Function GetVDIDataForOrdercode(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As CYSADEX.Core.IVDIData
        Dim result As CYSADEX.Core.IVDIData = Nothing
        Select Case ordercode.Serie
            Case "FK-EU"
                result = New FKEUVDIData(ordercode)
            Case "FKS-EU"
                result = New FKSEUVDIData(ordercode)
            Case "FKRS-EU"
                result = New FKRSEUVDIData(ordercode)
            Case "FK-EU-Airtransfer"
                result = New FKEUVDIData(ordercode)
            Case Else
                Throw New NotSupportedException(ordercode.Serie & " wird nicht unterstützt")
        End Select
        Return result
    End Function
End Class
