' Takes a section's text from the product data itself, and in HTML wraps it as a one-item list or
' a paragraph according to KindOfList.
Imports CYSADEX.Core.Model.Positions

Public Class TextSectionMethodTextSupplier
    Inherits TextSection

    Public Overrides Function GetText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String

        ' Without product data it returns empty, so TextRule skips the section.
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        ' Once wrapped, even empty product text yields non-empty markup, so the section still gets
        ' its headline.
        If html Then
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle, TextSectionList.AlphabeticAll
                    Return "<ul style=""list-style-type: lower-alpha""> <li> " & dataobject.GetProductDataText(html) & " </li> </ul>"

                Case TextSectionList.NumericSingle, TextSectionList.NumericAll
                    Return "<ol> <li> " & dataobject.GetProductDataText(html) & " </li> </ol>"

                Case Else
                    Return "<p> " & dataobject.GetProductDataText(html) & " </p>"
            End Select
        End If

        Return dataobject.GetProductDataText(html)
    End Function

    Public Sub New()

    End Sub
End Class
