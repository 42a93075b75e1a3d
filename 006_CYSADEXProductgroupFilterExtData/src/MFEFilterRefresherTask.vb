' Handles the MFE series as a filter-media refresher whose filter class may gain a "/600" suffix
' taken from the nominal size; no filter depth is given.
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class MFEFilterRefresherTask
    Inherits FilterMediaRefresherTask

    Const SeriePartKey As String = "01"
    Const SizePartKey As String = "02"
    Const FilterClassOptionKey As String = "01"
    Const NominalSizeOptionKey As String = "01"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = "MFE"
    End Function


    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As IOrderCode) As Integer?
        Return Nothing
    End Function


    Protected Overrides Function GetFilterClassByOrderCode(orderCode As IOrderCode) As String
        Dim serie As String = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
        Dim size As String = orderCode.GetPart(SizePartKey).GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey
        Dim optionparts As String() = size.Split("x"c)

        ' For example, "600x592" has first part "600" and gives "F7/600", while "592x592" gives
        ' plain "F7". A size without "x" is compared whole, so "600" alone also gives "F7/600".
        If size.Contains("x") = False AndAlso optionparts.Count = 3 Then
            Return serie
        Else
            Dim modi As String = optionparts(0).Trim
            If modi = "600" Then
                Return $"{serie}/{modi}"
            Else
                Return serie
            End If
        End If

    End Function

End Class
