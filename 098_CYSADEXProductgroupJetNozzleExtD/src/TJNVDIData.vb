' Builds the VDI 110 file path under the LD directory for TJN order codes. Every other value comes
' from VDIStandardData's empty defaults.
Imports CYSADEX.Core.Model.IOC

Public Class TJNVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "LD\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Select Case _Ordercode.Serie
                Case "TJN"
                    Return DirectoryOfFile + "05-Weitwurfduese-TJN.110"
            End Select
            ' Any other series returns Nothing here, not the base class's empty string.
            Return Nothing
        End Get
    End Property

End Class
