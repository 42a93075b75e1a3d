' Maps DFF order codes to the variant and filter-class keys that FilterMediaRefresherTask works
' with, adding the selected filter package to both when that package is in effect. Both key
' methods read the same package option and apply the same test, so the variant and class derived
' from one order code always agree on whether the package is included. No filter depth is ever
' supplied.
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class DFFFilterRefresherTask
    Inherits FilterMediaRefresherTask

    Const SeriePartKey As String = "01"
    Const SizePartKey As String = "02"
    Const FilterPackagePartKey As String = "03"

    Const FilterClassOptionKey As String = "01"
    Const VarianteOptionKey As String = "02"

    Const NominalSizeOptionKey As String = "01"
    Const FilterPackageOptionKey As String = "01"
    Const DeepSizeOptionKey As String = "02"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = "DFF"
    End Function


    Protected Overrides Function GetVarianteByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        Dim v As String

        Dim variante As String = orderCode.GetPart(SeriePartKey).GetOption(VarianteOptionKey).CurrentSignature.SignaturKey
        Dim filterPackagePart As Core.Model.IOC.IOrderCodePart = orderCode.GetPart(FilterPackagePartKey)
        Dim filterPackage As String = filterPackagePart.GetOption(FilterPackageOptionKey).CurrentSignature.SignaturKey

        ' The package counts only when three things hold: its key is non-empty, it is not "none"
        ' in any letter case, and its part is not disabled. For example, variant "A" with package
        ' "P1" gives "A-P1", while package "NONE" gives just "A".
        If Not String.IsNullOrEmpty(filterPackage) AndAlso filterPackage.ToUpper <> "NONE" AndAlso filterPackagePart.AccessState <> Core.Model.Enumeration.AccessState.Disabled Then
            v = $"{variante}-{filterPackage}"
        Else
            v = variante
        End If

        Return v
    End Function


    Protected Overrides Function GetFilterClassByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        Dim fc As String

        Dim serie As String = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
        Dim filterPackagePart As Core.Model.IOC.IOrderCodePart = orderCode.GetPart(FilterPackagePartKey)
        Dim filterPackage As String = filterPackagePart.GetOption(FilterPackageOptionKey).CurrentSignature.SignaturKey

        ' This is the same package test as for the variant, so class "F7" with package "P1"
        ' becomes "F7/P1", and without it stays "F7".
        If Not String.IsNullOrEmpty(filterPackage) AndAlso filterPackage.ToUpper <> "NONE" AndAlso filterPackagePart.AccessState <> Core.Model.Enumeration.AccessState.Disabled Then
            fc = $"{serie}/{filterPackage}"
        Else
            fc = serie
        End If

        Return fc
    End Function

    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As Integer?
        Return Nothing
    End Function

End Class
