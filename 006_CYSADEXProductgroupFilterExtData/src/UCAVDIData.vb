' Picks a universal-housing drawing from the first option of the first order-code part. The choice
' covers single-stage and two-stage housings, each for either panel filters or activated-carbon
' cartridges.
Imports CYSADEX.Core

Public Class UCAVDIData
    Inherits VDIStandardData
    Protected Const DirectoryOfFile As String = "Filter\"
    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
    End Sub
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            ' A code starting with 1 or 2 selects one or two stages. For example, "2SAF" yields
            ' "Filter\10-Universalgehaeuse fuer Aktivkohle-Patronen zweistufig F345-ohne
            ' Filter.110".
            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation
                Case "1SPF"
                    Return DirectoryOfFile + "10-Universalgehaeuse einstufig F340-ohne Filter.110"
                Case "2SPF"
                    Return DirectoryOfFile + "10-Universalgehaeuse zweistufig F344-ohne Filter.110"
                Case "1SAF"
                    Return DirectoryOfFile + "10-Universalgehaeuse fuer Aktivkohle-Patronen einstufig F341-ohne Filter.110"
                Case "2SAF"
                    Return DirectoryOfFile + "10-Universalgehaeuse fuer Aktivkohle-Patronen zweistufig F345-ohne Filter.110"
            End Select
            ' Any other option returns Nothing.
            Return Nothing
        End Get
    End Property
End Class
