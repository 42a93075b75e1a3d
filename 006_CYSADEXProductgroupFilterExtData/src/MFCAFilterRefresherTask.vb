' Handles the MFCA series on top of PFNFilterRefresherTask by overriding two of its keys. The
' filter class becomes the bare option "01" of the series part, without the variant that PFN
' appends, and no filter depth is given. MFC and MFI derive from this class.
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class MFCAFilterRefresherTask
    Inherits PFNFilterRefresherTask

    Const SeriePartKey As String = "01"
    Const FilterClassOptionKey As String = "01"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = (New String() {"MFCA"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As IOrderCode) As Integer?
        Return Nothing
    End Function


    Protected Overrides Function GetFilterClassByOrderCode(orderCode As IOrderCode) As String
        Dim serie As String = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
        Return serie
    End Function

End Class
