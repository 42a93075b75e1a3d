' Returns one fixed VDI 110 path for a pleated-insert mounting frame under the Filter folder, no
' matter what the order code holds.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class Pleated Panel Filters cassettes
''' </summary>
Public Class MFVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "Filter" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile & "10-Aufnahmerahmen fuer Plisseefilter-Einsaetze F250-ohne Filter.110"
        End Get
    End Property

End Class
