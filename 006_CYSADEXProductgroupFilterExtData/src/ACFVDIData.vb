' Maps an order code's series to the relative path of a VDI 110 file under the FILTER folder. It
' has three known series, and any other series gets String.Empty.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class Activated carbon Filter
''' </summary>
Public Class ACFVDIData
    Inherits VDIStandardData

    ''' <summary>
    ''' The trailing backslash lets the constant go straight in front of a file name with no
    ''' separator in between.
    ''' </summary>
    Protected Const DirectoryOfFile As String = "FILTER" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim result As String

            ' Matching uses the whole Serie string, so "ACFI" never falls into the "ACF" case.
            Select Case _Ordercode.Serie
                Case "ACF"
                    result = DirectoryOfFile & "10-Aktivkohlefilter-Zellen-GF Aktivkohle.110"
                Case ("ACFI")
                    result = DirectoryOfFile & "10-Aktivkohlefilter-Einsaetze-GF Aktivkohle.110"
                Case ("ACFC")
                    result = DirectoryOfFile & "10-Aktivkohlefilter-Patronen-GF Aktivkohle.110"
                Case Else
                    result = String.Empty
            End Select

            Return result
        End Get
    End Property

End Class
