' Handles the MFI series with MFCAFilterRefresherTask's class and depth rules, changing only the
' filter package, which is read from option "02" of the size part.
Imports System.Linq
Imports System.Xml.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class MFIFilterRefresherTask
    Inherits MFCAFilterRefresherTask


    Const SizePartKey As String = "02"
    Const FilterPackageOptionKey As String = "02"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = (New String() {"MFI"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overrides Function GetFilterPackageByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        ' Converting through Integer strips leading zeros, so "05" becomes "5"; a non-numeric key
        ' throws InvalidCastException.
        Return CStr(CInt(orderCode.GetPart(SizePartKey).GetOption(FilterPackageOptionKey).CurrentSignature.SignaturKey))
    End Function

End Class
