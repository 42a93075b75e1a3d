' Maps the first option of the first order-code part to one of three cell-frame drawing files
' under the Filter\ directory. Everything except the file name keeps the defaults from
' VDIStandardData.
Imports CYSADEX.Core

Public Class SCFVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "Filter\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            ' Each path is DirectoryOfFile followed by the file name, so option "B" yields
            ' "Filter\10-Standard-Zellenrahmen F240-ohne Filter.110".
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                Case "A"
                    Return DirectoryOfFile & "10-Standard-Zellenrahmen F242-ohne Filter.110"
                Case "B"
                    Return DirectoryOfFile & "10-Standard-Zellenrahmen F240-ohne Filter.110"
                Case "C"
                    Return DirectoryOfFile & "10-Standard-Zellenrahmen F210-ohne Filter.110"
            End Select
            ' An option other than A, B or C returns Nothing.
            Return Nothing
        End Get
    End Property
End Class
