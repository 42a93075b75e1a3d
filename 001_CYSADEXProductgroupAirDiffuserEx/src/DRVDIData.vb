' Supplies the VDI 110 file path for DR30 orders by joining the shared directory, ceiling-diffuser
' prefix and file name.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Public Class DRVDIData
    Inherits VDIStandardData

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & Deckenluftdurchlass & "Duesenrohrdurchlass DR.110"
        End Get
    End Property

End Class
