' Builds Kugel-type calculators for HKS orders. It reuses the base builder's HKS query and
' spigot-diameter branches and adds the length, spigot count and hole diameter read from the order
' code.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data

Namespace Calculators
    Public Class HKSCalculatorBuilder
        Inherits AirDiffuserExtCalculatorBuilder

        Public Sub New()

        End Sub

        Public Overrides Function CanBuild(ByVal orderCode As IOrderCode) As Boolean
            Return IIf(orderCode.Serie = "HKS", True, False)
        End Function

        ''' <summary>
        ''' Returns Nothing when no aerodynamic row matches. The length is option 0 of part 1
        ''' divided by 1000; if the whole text fails to parse, the figure before the first hyphen is
        ''' used, so 1200-2 gives 1.2.
        ''' </summary>
        Public Overrides Function BuildCalculator(ByVal orderCode As IOrderCode) As Calculator
            Dim aeroDynamicData = ADDExtLoadData(orderCode).FirstOrDefault
            If aeroDynamicData Is Nothing Then Return Nothing
            Dim result = AirDiffuserCalculator.Parse(aeroDynamicData)
            result.Serientyp = AirDiffuserCalculator.Serientypen.Kugel
            Try
                result.LaengeLiniendurchlass = Double.Parse(orderCode.GetPart(1).GetOption(0).CurrentPresentation) / 1000
            Catch
                result.LaengeLiniendurchlass = Double.Parse(orderCode.GetPart(1).GetOption(0).CurrentPresentation.Split("-"c)(0)) / 1000
            End Try

            ' Any failure while reading or parsing the spigot count falls back to one spigot.
            Try
                result.AnzahlStutzen = Double.Parse(orderCode.GetPart("02").GetOption("02").CurrentPresentation)
            Catch ex As Exception
                result.AnzahlStutzen = 1
            End Try

            ' A '0' in part 7 option 0 maps to a hole diameter of 12. Any other text must parse as
            ' a number, or Double.Parse throws.
            If orderCode.GetPart(7).GetOption(0).CurrentPresentation = "0" Then
                result.KugellochDurchmesser = 12
            Else
                result.KugellochDurchmesser = Double.Parse(orderCode.GetPart(7).GetOption(0).CurrentPresentation)
            End If
            result.AnschlussDurchmesser = GetSpigotDiameter(orderCode)
            Return result
        End Function
    End Class
End Namespace
