' Picks the VDI 110 file for a pleated panel filter from the filter class in the first option of
' the first order-code part. Several classes share one file.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class Pleated Panel Filters
''' </summary>
Public Class MFPVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "Filter" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get

            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation

                Case "M5"
                    ' M5 returns String.Empty, while classes not listed return Nothing. For
                    ' example, "F9" goes to the M6 file and "H14" goes to the H13 file.
                    Return String.Empty
                Case "M6", "F7", "F9"
                    Return DirectoryOfFile & "10-Plisseefilter-Platten-M6 gem_ DIN EN 779.110"

                Case "E11"
                    Return DirectoryOfFile & "10-Plisseefilter-Platten-E11 gem_ DIN EN 1822.110"

                Case "H13", "H14"
                    Return DirectoryOfFile & "10-Plisseefilter-Platten-H13 gem_ DIN EN 1822.110"

                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

End Class
