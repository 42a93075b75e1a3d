' Picks the VDI 110 duct-filter housing file from the size in order-code part 1. The second
' dimension of that size decides the file.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class High efficiency particulat air filter terminal
''' </summary>
Public Class KSFVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "Filter" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' The presentation must contain at least one "x", or the index 1 is out of range. For
            ' example, "610x520" splits to "520", which gives the F353 file.
            Select Case _Ordercode.GetPart(1).CurrentPresentation.Split("x"c)(1)
                Case "378"
                    Return DirectoryOfFile & "10-Kanal-Schwebstofffilter F352-ohne Filter.110"
                Case "520"
                    Return DirectoryOfFile & "10-Kanal-Schwebstofffilter F353-ohne Filter.110"

                Case Else
                    ' Any other second dimension returns Nothing.
                    Return Nothing
            End Select
        End Get
    End Property

End Class
