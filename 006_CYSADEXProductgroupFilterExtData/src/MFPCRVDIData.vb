' Picks the VDI 110 file for a pleated panel filter from the filter class in the first option of
' the first order-code part.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class Pleated Panel Filters
''' </summary>
Public Class MFPCRVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "FILTER" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                ' The classes H14, U15 and U16 all return the same H14 file path, and any other
                ' class returns Nothing.
                Case "H14"
                    Return DirectoryOfFile & "10-Plisseefilter-Platten-H14 gem_ DIN EN 1822.110"
                Case "U15"
                    Return DirectoryOfFile & "10-Plisseefilter-Platten-H14 gem_ DIN EN 1822.110"
                Case "U16"
                    Return DirectoryOfFile & "10-Plisseefilter-Platten-H14 gem_ DIN EN 1822.110"

                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

End Class
