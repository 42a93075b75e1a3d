' Returns one fixed VDI 110 path for a mounting plate under the Filter folder, and it never reads
' the order code.
Imports CYSADEX.Core.Model.IOC

Public Class MPVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "Filter" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & "10-Aufnahmeplatten fuer Aktivkohle-Patronen F270-ohne Filter.110"
        End Get
    End Property

End Class
