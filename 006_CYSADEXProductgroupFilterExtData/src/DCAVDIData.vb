' Returns one fixed VDI 110 path under the Filter folder for every instance; the order code passed
' to the constructor plays no part in the choice.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class High efficiency particulat air filter terminal
''' </summary>
Public Class DCAVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "Filter" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & "10-Kanalgehaeuse fuer Schwebstofffilter F383-ohne Filter.110"
        End Get
    End Property

End Class
