' Handles the PFN and PFS series as a filter-media refresher whose filter class joins two options
' of the series part, with no filter depth. MFCAFilterRefresherTask and MFPCRFilterRefresherTask
' build on it, each overriding part of this behaviour.
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class PFNFilterRefresherTask
    Inherits FilterMediaRefresherTask

    Const SeriePartKey As String = "01"
    Const SizePartKey As String = "02"
    Const FilterClassOptionKey As String = "01"
    Const NominalSizeOptionKey As String = "01"
    Const VarianteOptionKey As String = "02"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = (New String() {"PFN", "PFS"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function

    Protected Overrides Function GetFilterClassByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        Dim sizePart = orderCode.GetPart(SeriePartKey)
        Dim variante As String = sizePart.GetOption(VarianteOptionKey).CurrentSignature.SignaturKey
        Dim serie As String = sizePart.GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
        ' Option "01" comes before option "02", joined with a slash, so "F7" and "V1" give
        ' "F7/V1". An empty variant still leaves the slash, giving "F7/".
        Return $"{serie}/{variante}"
    End Function

    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As Integer?
        Return Nothing
    End Function

End Class
