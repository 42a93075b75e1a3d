' Claims the FHD series for the filter-media refresh and supplies neither a variant nor a filter
' depth, leaving every other lookup key to the inherited FilterMediaRefresherTask logic.
Imports System.Linq
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class FHDFilterRefresherTask
    Inherits FilterMediaRefresherTask


    Public Overrides Function CanDealWith(serie As String) As Boolean
        ' SingleOrDefault over a one-element array acts as an exact, case-sensitive match on the
        ' series name.
        Dim serieSupported As String = (New String() {"FHD"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overrides Function GetVarianteByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        Return Nothing
    End Function


    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As Integer?
        Return Nothing
    End Function

End Class
