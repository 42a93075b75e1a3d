' Derives filter information for an XCube unit from order codes. GetFilterProduct reads the series
' description of a selected filter order code and maps it to a FilterProduct size group;
' GetFilterType takes such a group plus an accessory order code, fills a default MFI template from
' IDataService and returns a count followed by the template's order code text. Instances only
' carry a product, surface and class that callers set.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator

Public Class Filter
    Private _Product As FilterProduct

    Public Property FilterProduct() As FilterProduct
        Get
            Return _Product
        End Get
        Set(ByVal value As FilterProduct)
            _Product = value
        End Set
    End Property

    Private _Surface As Double

    Public Property Surface As Double
        Get
            Return _Surface
        End Get
        Set(value As Double)
            _Surface = value
        End Set
    End Property

    Private _FilterClass As FilterClass

    Public Property FilterClass As FilterClass
        Get
            Return _FilterClass
        End Get
        Set(ByVal value As FilterClass)
            _FilterClass = value
        End Set
    End Property

    Public Sub New(filterproduct As FilterProduct)
        _Product = filterproduct
    End Sub

    Public Shared Function GetFilterType(AccessoryFilter As IOrderCode, filterProduct As FilterProduct) As String

        Dim dataService As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)

        Dim Result As String = String.Empty
        ' A fresh template comes from the data service; the accessory's classification from part
        ' 0, option 1 is copied into part 0, option 0, and the remaining options are fixed before
        ' the size is chosen.
        Dim OCTemplate As IOrderCode = dataService.GetDefaultOrderCodeBySerie("MFI", "MFI").GetOriginalOrderCode(Of IOrderCode)
        Dim filterClassification As String = AccessoryFilter.GetPart(0).GetOption(1).CurrentPresentation

        OCTemplate.GetPart(0).GetOption(0).SetCurrent(filterClassification)
        OCTemplate.GetPart(0).GetOption(1).SetCurrent("PLA")
        OCTemplate.GetPart(1).GetOption(1).SetCurrent("6")
        OCTemplate.GetPart(2).GetOption(0).SetCurrent("None")
        OCTemplate.GetPart(3).GetOption(0).SetCurrent("None")
        OCTemplate.GetPart(4).GetOption(0).SetCurrent("None")


        ' FilterProduct.None and any group not listed leave Result as an empty string.
        Select Case filterProduct

            Case FilterProduct.F16

                ' The template option holds 592x490x292, but only the returned text is edited to
                ' read x402x.
                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x490x292")
                Dim tmpoc As String = OCTemplate.CurrentPresentation.ToString
                tmpoc = tmpoc.Replace("x490x", "x402x")
                Result = "1x " & tmpoc

            Case FilterProduct.F17

                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x287x292")
                Result = "1x " & OCTemplate.CurrentPresentation.ToString

            Case FilterProduct.F18

                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x490x292")
                Result = "1x " & OCTemplate.CurrentPresentation.ToString

            Case FilterProduct.F19

                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x592x292")
                Result = "2x " & OCTemplate.CurrentPresentation.ToString


            ' The same template is read twice with different sizes, so the text holds two
            ' comma-separated entries, 592x287x292 and 592x592x292.
            Case FilterProduct.F19MinusF17
                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x287x292")
                Result = "1x " & OCTemplate.CurrentPresentation.ToString
                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x592x292")
                Result += ", 1x " & OCTemplate.CurrentPresentation.ToString

            Case FilterProduct.F24

                OCTemplate.GetPart(1).GetOption(0).SetCurrent("592x490x292")
                Result = "2x " & OCTemplate.CurrentPresentation.ToString

        End Select

        Return Result

    End Function

    Public Shared Function GetFilterProduct(selectedFilterOC As IOrderCode) As FilterProduct
        Dim Result As FilterProduct = FilterProduct.None


        ' Any exception while reading part 0, option 2 is swallowed, so an incomplete order code
        ' yields FilterProduct.None, as does an unlisted description.
        Try
            Dim SeriesDescription As String = selectedFilterOC.GetPart(0).GetOption(2).CurrentPresentation


            Select Case SeriesDescription

                ' Example: "P/1800" falls into F18, which GetFilterType turns into one 592x490x292
                ' filter.
                Case "R/2000"
                    Result = FilterProduct.F16
                Case "R/1300", "P/1230"
                    Result = FilterProduct.F17
                Case "R/3000", "P/1800", "P/2400"
                    Result = FilterProduct.F18
                Case "R/5250"
                    Result = FilterProduct.F19
                Case "R/4200"
                    Result = FilterProduct.F19MinusF17
                Case "P/3600"
                    Result = FilterProduct.F24

            End Select
        Catch ex As Exception

        End Try

        Return Result
    End Function

End Class
