' Builds an air-diffuser calculator for order codes of series "SB" by taking the first record from
' the inherited ADDExtLoadData and setting it to the line type. It then reads the length and
' spigot count from options 01 and 02 of part 02.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Math.CalculatorBuilder
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.Models

Partial Public Class SBCalculatorBuilder
    Inherits AirDiffuserExtCalculatorBuilder
    Sub New()
    End Sub

    Public Overrides Function CanBuild(orderCode As IOrderCode) As Boolean
        Return CBool(IIf(orderCode.Serie = "SB", True, False))
    End Function

    Public Overrides Function BuildCalculator(orderCode As IOrderCode) As Calculator

        Dim airDiffuserData = ADDExtLoadData(orderCode).FirstOrDefault

        ' With no diffuser record, no calculator is built.
        If airDiffuserData Is Nothing Then Return Nothing

        Dim calc = AirDiffuserCalculator.Parse(airDiffuserData)
        calc.Serientyp = AirDiffuserCalculator.Serientypen.Linie

        Try
            calc.LaengeLiniendurchlass = Double.Parse(orderCode.GetPart("02").GetOption("01").CurrentPresentation) / 1000
        Catch
            ' A ranged value such as "1000-1200" falls back to its first number, giving 1.0; a
            ' value that still fails to parse throws.
            calc.LaengeLiniendurchlass = Double.Parse(orderCode.GetPart("02").GetOption("01").CurrentPresentation.Split("-")(0)) / 1000
        End Try

        Try
            calc.AnzahlStutzen = Double.Parse(orderCode.GetPart("02").GetOption("02").CurrentPresentation)
        Catch ex As Exception
            ' Any failure, including a missing part or option, yields one spigot.
            calc.AnzahlStutzen = 1
        End Try

        calc.AnschlussDurchmesser = GetSpigotDiameter(orderCode)


        Return calc
    End Function

End Class
