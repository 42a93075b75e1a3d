' Picks the VDI 110 file for a filter cell from the class held in the first option of the first
' order-code part. Only E11 and H13 have a file.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class High efficiency particulat air filter terminal
''' </summary>
Public Class DFHVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "FILTER" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim result As String
            ' A class such as "H14", or any text other than the two cases, falls to Case Else and
            ' gives String.Empty.
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                Case "E11"
                    result = DirectoryOfFile & "10-Schwebstofffilter-Zellen-E11 gem_ DIN EN 1822.110"
                Case "H13"
                    result = DirectoryOfFile & "10-Schwebstofffilter-Zellen-H13 gem_ DIN EN 1822.110"
                Case Else
                    result = String.Empty
            End Select

            Return result
        End Get
    End Property

End Class
