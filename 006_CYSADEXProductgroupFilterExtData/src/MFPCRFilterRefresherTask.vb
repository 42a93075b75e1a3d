' Handles the MFPCR series with PFNFilterRefresherTask's filter class, adding two things: a filter
' depth read as an integer from option "02" of the size part, and a fixed maximum flow.
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class MFPCRFilterRefresherTask
    Inherits PFNFilterRefresherTask


    Const SizePartKey As String = "02"
    Const DeepSizeOptionKey As String = "02"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = (New String() {"MFPCR"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As Integer?
        ' For example, key "300" gives depth 300, while a non-numeric key throws
        ' InvalidCastException.
        Dim tiefe As Integer = CInt(orderCode.GetPart(SizePartKey).GetOption(DeepSizeOptionKey).CurrentSignature.SignaturKey)
        Return tiefe
    End Function

    Protected Overrides Function GetVmax(filterData As Filter_MediaLegacy, filterClassData As Filter_FilterklasseLegacy) As Double
        ' This value is constant, whatever media and class records are passed in.
        Return 0.5
    End Function

End Class
