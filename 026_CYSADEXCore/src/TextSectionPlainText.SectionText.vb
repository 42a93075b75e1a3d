' Renders a list of plain text lines as an HTML list or paragraph, or as prefixed plain text,
' depending on KindOfList. TextSectionOCReplacer applies the same rendering to this text before it
' fills placeholders.
Imports System.Text
Imports System.Xml.Serialization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC

<XmlInclude(GetType(TextSectionOCReplacer))> _
Partial Public Class TextSectionPlainText
    Inherits TextSection

    Public Property PlainSectionText() As List(Of String)

    ''' <summary>
    ''' Ignores dataobject and translationService, so the output depends only on PlainSectionText,
    ''' KindOfList and _listPreText.
    ''' </summary>
    Public Overrides Function GetText(dataobject As Model.Positions.IProductData, html As Boolean, translationService As ITranslatingService) As String
        Dim SectionText As New StringBuilder
        If html Then
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle
                    Return Me.PlainSectionText.ToHtmlListAlphabeticSingle()
                Case TextSectionList.NumericSingle
                    Return Me.PlainSectionText.ToHtmlListNumericSingle()
                Case TextSectionList.AlphabeticAll
                    Return Me.PlainSectionText.ToHtmlListAlphabeticCumulated()
                Case TextSectionList.NumericAll
                    Return Me.PlainSectionText.ToHtmlListNumericCumulated()
                Case TextSectionList.None
                    Return Me.PlainSectionText.ToHtmlTextParagraph
            End Select
        Else
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle, TextSectionList.NumericSingle
                    Return Me.PlainSectionText.ToStringEachLineStartingWith(_listPreText)
                Case TextSectionList.AlphabeticAll, TextSectionList.NumericAll
                    Return Me.PlainSectionText.ToStringStartingWith(_listPreText)
                Case TextSectionList.None
                    Return Me.PlainSectionText.ToStringStartingWith
            End Select
        End If

        ' Reached only for a KindOfList value outside the handled cases, and each line is then
        ' written followed by a newline.
        For Each line As String In Me.PlainSectionText
            SectionText.AppendLine(line)
        Next
        Return SectionText.ToString
    End Function

End Class
