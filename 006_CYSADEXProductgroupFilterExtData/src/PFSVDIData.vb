' Chooses the sheet-110 file for a bag-filter series by reading the first option of the order
' code's first part. Each of the four accepted presentations maps to its own file under FILTER\,
' and all other values are inherited as neutral defaults.
Imports CYSADEX.Core

Public Class PFSVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "FILTER\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            ' The match is exact and case-sensitive, so a presentation of "m5" matches none of the
            ' cases.
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                Case "M5"
                    Return "FILTER\10-Beutelfilter-Einsaetze-M5 gem_ DIN EN 779.110"
                Case "M6"
                    Return "FILTER\10-Beutelfilter-Einsaetze-M6 gem_ DIN EN 779.110"
                Case "F7"
                    Return "FILTER\10-Beutelfilter-Einsaetze-F7 gem_ DIN EN 779.110"
                Case "F8"
                    Return "FILTER\10-Beutelfilter-Einsaetze-F8 gem_ DIN EN 779.110"
            End Select
            ' Any other presentation returns Nothing, unlike VDIStandardData, whose default is an
            ' empty string.
            Return Nothing
        End Get
    End Property

End Class
