' Picks the VDI data class for an order code from its series string; callers get an IVDIData whose
' file path and Blatt800 code come from that class.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class VDIDataFactory

    Public Function GetVDIDataForOrdercode(ordercode As IOrderCode) As IVDIData
        Dim vdidata As IVDIData = Nothing
        Select Case ordercode.Serie
            Case "RA"
                vdidata = New RAVDIData(ordercode)
            Case "WD"
                vdidata = New WDVDIData(ordercode)
            Case "W"
                vdidata = New WVDIData(ordercode)
            Case "HCF"
                vdidata = New HCFVDIData(ordercode)
            Case "DR30"
                vdidata = New DRVDIData(ordercode)
            Case "HKS"
                vdidata = New HKSVDIData(ordercode)
            Case "PASS"
                vdidata = New PASSVDIData(ordercode)
            Case "PCD"
                vdidata = New PCDVDIData(ordercode)
            Case "SB"
                vdidata = New SBVDIData(ordercode)
            ' An unlisted series throws NotSupportedException, so the function never returns
            ' Nothing; each new series needs its own case here.
            Case Else
                Throw New NotSupportedException(ordercode.Serie & " wird nicht unterstützt")
        End Select
        Return vdidata
    End Function

End Class
