' Handles the PFG series with the same filter-class rule as PFC: the class option is extended with
' the inherited variant and the third number of a three-part nominal size. No filter depth is
' given.
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.Models

Public Class PFGFilterRefresherTask
    Inherits FilterMediaRefresherTask

    Const SeriePartKey As String = "01"
    Const SizePartKey As String = "02"
    Const FilterPackagePartKey As String = "03"

    Const FilterClassOptionKey As String = "01"
    Const VarianteOptionKey As String = "02"

    Const NominalSizeOptionKey As String = "01"
    Const FilterPackageOptionKey As String = "01"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = (New String() {"PFG"}).SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overrides Function GetFilterClassByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As String
        Dim fc As String
        Dim variante = GetVarianteByOrderCode(orderCode)
        Dim A As String = orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
        Dim B As String = orderCode.GetPart(SizePartKey).GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey

        ' For example, class "G4", variant "W" and size "592x287x96" give "G4/W/96". Two-part
        ' sizes, sizes without "x", or an empty variant leave plain "G4".
        If Not (B.Contains("x") AndAlso B.Split("x"c).Count = 3) Then
            fc = A
        Else
            Dim t = Convert.ToDouble(B.Split("x"c)(2))

            If Not String.IsNullOrEmpty(variante) Then
                fc = $"{A}/{variante}/{t}"
            Else
                fc = A
            End If
        End If

        Return fc
    End Function

    Protected Overrides Function GetFilterTiefeByOrderCode(orderCode As Core.Model.IOC.IOrderCode) As Integer?
        Return Nothing
    End Function

End Class
