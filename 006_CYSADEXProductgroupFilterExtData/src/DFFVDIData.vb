' Picks the VDI 110 file for a compact fine-dust filter from the filter class held in the first
' option of the first order-code part.
Imports CYSADEX.Core.Model.IOC

Public Class DFFVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "FILTER" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim result As String

            ' For example, a presentation of "F7" gives "FILTER\10-Feinstaub-Kompaktfilter-F7 gem_
            ' DIN EN 779.110".
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation

                Case "M6"
                    result = DirectoryOfFile & "10-Feinstaub-Kompaktfilter-M6 gem_ DIN EN 779.110"

                Case "F7"
                    result = DirectoryOfFile & "10-Feinstaub-Kompaktfilter-F7 gem_ DIN EN 779.110"

                Case "F9"
                    result = DirectoryOfFile & "10-Feinstaub-Kompaktfilter-F9 gem_ DIN EN 779.110"

                ' Any class other than M6, F7 or F9, M5 included, gives String.Empty.
                Case Else
                    result = String.Empty
            End Select

            Return result
        End Get
    End Property

End Class
