' Picks the VDI data class from an order code's series.
Imports CYSADEX.Core

Public Class VDIDataFactory

    Public Function GetVDIDataForOrdercode(ordercode As Model.IOC.IOrderCode) As IVDIData

        Select Case ordercode.Serie

            Case "TJN"
                Return New TJNVDIData(ordercode)

            ' Only TJN is supported, so any other series throws here.
            Case Else
                Throw New NotSupportedException(String.Format("Die Serie '{0}' wird nicht unterstützt", ordercode.Serie))

        End Select

    End Function

End Class
