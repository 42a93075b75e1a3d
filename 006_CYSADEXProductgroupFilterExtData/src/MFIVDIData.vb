' Picks the VDI 110 file for a pleated filter insert from the filter class in the first option of
' the first order-code part.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class pleated filter insert 
''' </summary>
Public Class MFIVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "FILTER" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get

            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation

                Case "M5"
                    ' M5 has no file and returns String.Empty, while unknown classes return
                    ' Nothing below. The two outcomes stay distinct.
                    Return String.Empty
                Case "M6", "F7", "F9"
                    Return DirectoryOfFile & "10-Plisseefilter-Einsaetze-M6 gem_ DIN EN 779.110"

                Case "E11", "H13", "H14"
                    ' The class is put into the file name, so "H13" gives
                    ' "FILTER\10-Plisseefilter-Einsaetze-H13 gem_ DIN EN 1822.110".
                    Return DirectoryOfFile & "10-Plisseefilter-Einsaetze-" & _Ordercode.GetPart(0).GetOption(0).CurrentPresentation & " gem_ DIN EN 1822.110"

                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

End Class
