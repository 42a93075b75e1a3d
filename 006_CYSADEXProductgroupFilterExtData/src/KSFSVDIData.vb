' Picks the VDI 110 file for a duct HEPA filter housing from the first option of the first
' order-code part. "M" and "PM" each name a different housing.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class High efficiency particulat air filter terminal
''' </summary>
Public Class KSFSVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "Filter" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                Case "M"
                    Return DirectoryOfFile & "10-Kanal-Schwebstofffilter F360-ohne Filter.110"
                Case "PM"
                    Return DirectoryOfFile & "10-Kanal-Schwebstofffilter mit Vorfiltergehaeuse F370-ohne Filter.110"

                Case Else
                    ' Any other presentation returns Nothing, where some sibling classes return
                    ' String.Empty.
                    Return Nothing
            End Select
        End Get
    End Property

End Class
