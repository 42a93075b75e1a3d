' Turns an order code into the matching VDI data object by switching on its series string. Each
' supported series is bound to one VDIData subclass, and that subclass then derives the file name
' and dimensions from the same order code. Callers therefore get a polymorphic IVDIData and never
' choose the class themselves.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class VDIDataFactory

    ''' <summary>
    ''' The ordercode must not be Nothing, because its Serie is read before any case is tested.
    ''' </summary>
    Public Function GetVDIDataForOrdercode(ByVal ordercode As IOrderCode) As IVDIData
        ' Matching is exact, so a series in a different case, such as "tfc", falls through to the
        ' exception.
        Select Case ordercode.Serie
            Case "TFC"
                Return New TFCVDIData(ordercode)
            Case "MFP"
                Return New MFPVDIData(ordercode)
            Case "UCA"
                Return New UCAVDIData(ordercode)
            Case "SCF"
                Return New SCFVDIData(ordercode)
            Case "KSF"
                Return New KSFVDIData(ordercode)
            ' Several series strings can share one class; here both KSFS and KSFSSP map to
            ' KSFSVDIData.
            Case "KSFS", "KSFSSP"
                Return New KSFSVDIData(ordercode)
            Case "MP"
                Return New MPVDIData(ordercode)
            Case "DCA"
                Return New DCAVDIData(ordercode)
            Case "MF"
                Return New MFVDIData(ordercode)
            Case "TFM"
                Return New TFMVDIData(ordercode)
            Case "TFP"
                Return New TFPVDIData(ordercode)
            Case "TFW"
                Return New TFWVDIData(ordercode)
            Case "DFH"
                Return New DFHVDIData(ordercode)
            Case "DFF"
                Return New DFFVDIData(ordercode)
            ' The three ACF variants all map to the same class.
            Case "ACF", "ACFI", "ACFC"
                Return New ACFVDIData(ordercode)
            Case "MFI"
                Return New MFIVDIData(ordercode)
            Case "PFS"
                Return New PFSVDIData(ordercode)
            Case "MFPCR"
                Return New MFPCRVDIData(ordercode)
            Case "PFG"
                Return New PFGVDIData(ordercode)
            Case Else
                ' An unknown series raises NotSupportedException with a German message naming that
                ' series, rather than returning Nothing.
                Throw New NotSupportedException(String.Format("Die Serie '{0}' wird nicht unterstützt", ordercode.Serie))
        End Select
    End Function
End Class
