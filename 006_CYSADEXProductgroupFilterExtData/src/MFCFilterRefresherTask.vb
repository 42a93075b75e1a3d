' Handles the MFC series by extending MFCAFilterRefresherTask with a numeric filter package and a
' filter class that can carry a package suffix. The package comes from option "02" of the size
' part, while the class suffix comes from part "03", so the two keys read different options. Depth
' stays Nothing, as inherited from MFCA.
Imports System.Linq
Imports System.Xml.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class MFCFilterRefresherTask
    Inherits MFCAFilterRefresherTask

    Const SizePartKey As String = "02"
    Const SeriePartKey As String = "01"
    Const FilterPackageOptionKey As String = "02"
    Const FilterClassOptionKey As String = "01"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = (New String() {"MFC"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overrides Function GetFilterPackageByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        ' The round trip through Integer normalises the key, so "08" becomes "8"; a non-numeric
        ' key throws InvalidCastException.
        Return CStr(CInt(orderCode.GetPart(SizePartKey).GetOption(FilterPackageOptionKey).CurrentSignature.SignaturKey))
    End Function

    Protected Overrides Function GetFilterClassByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        Dim fc As String
        Dim serie As String = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
        Dim filterPackagePart As IOrderCodePart = orderCode.GetPart("03")
        Dim filterPackage As String = filterPackagePart.GetOption("01").CurrentSignature.SignaturKey

        ' Or evaluates both operands, so AccessState is read even when the key is "NONE". Class
        ' "F7" with package "P1" on an enabled part gives "F7/P1".
        If filterPackage.ToUpper = "NONE" Or filterPackagePart.AccessState = Enumeration.AccessState.Disabled Then
            fc = serie
        Else
            fc = $"{serie}/{filterPackage}"
        End If

        Return fc
    End Function

End Class
