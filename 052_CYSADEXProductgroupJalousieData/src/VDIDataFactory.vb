' Maps an order code's Serie to its VDI data class. The four JZ series share JZVDIData, WG and WGK
' each get their own type, and any other series raises NotSupportedException with a German message
' naming that series.
Imports CYSADEX.Core.Model.IOC

Public Class VDIDataFactory

    ''' <summary>
    ''' Depends on Serie still
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVDIDataForOrdercode(ordercode As IOrderCode) As Core.IVDIData
        Dim retval As Core.IVDIData = Nothing
        Select Case ordercode.Serie
            Case "JZ-ST", "JZ-AL", "JZ-luftdicht", "JZ-luftdicht-alu"
                retval = New JZVDIData(ordercode)
            Case "WG"
                retval = New WGVDIData(ordercode)
            Case "WGK"
                retval = New WGKVDIData(ordercode)
            Case Else
                Throw New NotSupportedException(ordercode.Serie & " wird nicht unterstützt")
        End Select
        Return retval
    End Function
End Class
