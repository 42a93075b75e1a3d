' Builds the specification text of a product from a configured list of text sections, either as
' plain text or as a complete HTML document. Every public getter picks one section kind and hands
' off to GetSpecificationTextOfKind. That method filters and sorts AllTextSections, asks each
' section for its text, and adds breaks and headlines from the section's format. Plain text then
' passes through HandlePriority, which keeps one line per priority group, while HTML output is
' wrapped in a header with a stylesheet link and a footer. AllTextSections must be assigned before
' any getter reaches the section query.
Imports System.IO
Imports System.Text
Imports CYSADEX.Core.Model.Positions

Public Class TextRule
    ''' <summary>
    ''' Must be set before use; while it is Nothing, the Where call in GetSpecificationTextOfKind
    ''' throws.
    ''' </summary>
    Public Property AllTextSections As List(Of TextSection)

    Public Sub New()

    End Sub

    Public Function GetText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        ' Getters that need product data return an empty string for Nothing without touching the
        ' sections.
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.None, html, translationService)
    End Function

    Public Function GetMaterialText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.Material, html, translationService)
    End Function

    Public Function GetVariantsText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.Variants, html, translationService)
    End Function

    Public Function GetControlComponentText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.ControlComponent, html, translationService)
    End Function

    Public Function GetInfoText(html As Boolean, translationService As ITranslatingService) As String
        ' Information sections are built with no product data, so sections that need it, such as
        ' TextSectionMethodTextSupplier, return empty and are skipped.
        Return GetSpecificationTextOfKind(Nothing, TextSectionEnum.Information, html, translationService)
    End Function

    ''' <summary>
    ''' Allows any kind, with product data optional. Unlike the other getters it does not stop on
    ''' Nothing and leaves that case to each section.
    ''' </summary>
    Public Function GetInfoTextBySection(html As Boolean, translationService As ITranslatingService, sectionKind As TextSectionEnum, Optional dataObject As IProductData = Nothing) As String
        Return GetSpecificationTextOfKind(dataObject, sectionKind, html, translationService)
    End Function

    Public Function GetDescriptionText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.Description, html, translationService)
    End Function

    Public Function GetTabInfoText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.TabInfo, html, translationService)
    End Function

    Public Function GetReportText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then
            Return String.Empty
        End If

        Return GetSpecificationTextOfKind(dataobject, TextSectionEnum.ReportText, html, translationService)
    End Function

    Private Function GetSpecificationTextOfKind(dataobject As IProductData, kindOfTextSection As TextSectionEnum, html As Boolean, translationService As ITranslatingService) As String
        Dim text As String

        Dim sb = New StringBuilder()
        Dim resulttext = String.Empty


        ' None means the general text: every kind except Information, TabInfo, ReportText and
        ' MoreDetails. Any other kind selects exactly the sections of that kind.
        Dim fitAndSortedTextSections = If(kindOfTextSection = TextSectionEnum.None,
            AllTextSections.Where(Function(ts) _
                ts.KindOfTextSection <> TextSectionEnum.Information _
                And ts.KindOfTextSection <> TextSectionEnum.TabInfo _
                And ts.KindOfTextSection <> TextSectionEnum.ReportText _
                And ts.KindOfTextSection <> TextSectionEnum.MoreDetails),
            AllTextSections.Where(Function(ts) ts.KindOfTextSection = kindOfTextSection))

        ' OrderBy is stable, so sections with equal SortOrder keep their list order.
        For Each section In fitAndSortedTextSections.OrderBy(Function(ts) ts.SortOrder)
            resulttext = section.GetText(dataobject, html, translationService)

            ' A section with no text adds nothing, not even its break or headline.
            If String.IsNullOrEmpty(resulttext) Then
                Continue For
            End If

            ' Puts an empty line, or a <br> in HTML, before the section to separate it from the
            ' text above.
            If section.TextSectionFormat.TextInterruption Then
                If html Then
                    sb.AppendLine("<br>")
                Else
                    sb.AppendLine()
                End If
            End If

            If section.TextSectionFormat.UseHeadline Then
                If html Then
                    ' TextSectionFormat keeps HtmlHeadlineSize in 1 to 4; for example, 2 gives an
                    ' h2 element around the translated headline.
                    sb.AppendLine(String.Format("<h{0}> {1} </h{0}>", section.TextSectionFormat.HtmlHeadlineSize, translationService.Translate(section.TextSectionFormat.Headline)))
                Else
                    ' Capitalisation applies to plain text only; HTML headlines are written
                    ' exactly as translated.
                    If section.TextSectionFormat.HeadlineCapital Then
                        sb.AppendLine(translationService.Translate(section.TextSectionFormat.Headline).ToUpper())
                    Else
                        sb.AppendLine(translationService.Translate(section.TextSectionFormat.Headline))
                    End If
                End If

                sb.AppendLine(resulttext)
            Else
                sb.AppendLine(resulttext)
            End If
        Next

        ' HTML output never passes through HandlePriority, and even with no sections it is a full
        ' document with an empty body, whereas plain text with no sections is an empty string.
        If html Then
            text = String.Format("{0} <body> {1} {2} </body> </html>", htmlHeader, sb.ToString(), HtmlFentarioWeb)
        Else
            text = HandlePriority(sb.ToString())
        End If
        Return text
    End Function


    ''' <summary>
    ''' Resolves priority markers in plain text. Lines marked PRIORITYPRIORITY followed by 1, 2 or 3
    ''' form one group, and only the first line carrying the highest digit found anywhere in the
    ''' text is kept, with its markers removed. The PRIORITYPRIORITYB group is resolved the same way
    ''' on its own, other marked lines are dropped, and unmarked lines pass unchanged. Example: the
    ''' lines A, xPRIORITYPRIORITY1, yPRIORITYPRIORITY2 and B give prio 2 and the result A, y, B.
    ''' </summary>
    Public Function HandlePriority(textIn As String) As String
        If Not textIn.Contains("PRIORITYPRIORITY") Then Return textIn
        Dim sb As StringBuilder
        sb = New StringBuilder()
        ' Splits on Environment.NewLine, the separator AppendLine writes. Every kept piece,
        ' including the empty one after a trailing newline, is re-appended with a newline.
        Dim lines As List(Of String) = textIn.Split(New String() {Environment.NewLine}, StringSplitOptions.None).ToList()
        Dim found1 As Boolean = False
        Dim foundB1 As Boolean = False
        Dim prio As Integer = 0
        Dim priob As Integer = 0
        ' Later checks overwrite earlier ones, so prio ends as the highest digit present. B
        ' markers do not match these strings, because B follows the marker.
        If textIn.Contains("PRIORITYPRIORITY1") Then prio = 1
        If textIn.Contains("PRIORITYPRIORITY2") Then prio = 2
        If textIn.Contains("PRIORITYPRIORITY3") Then prio = 3
        If textIn.Contains("PRIORITYPRIORITYB1") Then priob = 1
        If textIn.Contains("PRIORITYPRIORITYB2") Then priob = 2
        If textIn.Contains("PRIORITYPRIORITYB3") Then priob = 3
        ' Main
        For Each l As String In lines
            ' found1 stops after the first match, so a second line with the winning digit is
            ' dropped.
            If l.Contains("PRIORITYPRIORITY") And Not found1 And Not l.Contains("PRIORITYPRIORITYB") Then
                Select Case prio
                    Case 3
                        If Not l.Contains("PRIORITYPRIORITY1") AndAlso Not l.Contains("PRIORITYPRIORITY2") Then
                            sb = sb.AppendLine(l.Replace("PRIORITYPRIORITY1", String.Empty).Replace("PRIORITYPRIORITY2", String.Empty).Replace("PRIORITYPRIORITY3", String.Empty))
                            found1 = True
                        End If
                    Case 2
                        If Not l.Contains("PRIORITYPRIORITY1") AndAlso Not l.Contains("PRIORITYPRIORITY3") Then
                            sb = sb.AppendLine(l.Replace("PRIORITYPRIORITY1", String.Empty).Replace("PRIORITYPRIORITY2", String.Empty).Replace("PRIORITYPRIORITY3", String.Empty))
                            found1 = True
                        End If
                    Case 1
                        If Not l.Contains("PRIORITYPRIORITY2") AndAlso Not l.Contains("PRIORITYPRIORITY3") Then
                            sb = sb.AppendLine(l.Replace("PRIORITYPRIORITY1", String.Empty).Replace("PRIORITYPRIORITY2", String.Empty).Replace("PRIORITYPRIORITY3", String.Empty))
                            found1 = True
                        End If
                End Select
            End If
            If l.Contains("PRIORITYPRIORITYB") And Not foundB1 Then
                Select Case priob
                    Case 3
                        If Not l.Contains("PRIORITYPRIORITYB1") AndAlso Not l.Contains("PRIORITYPRIORITYB2") Then
                            sb = sb.AppendLine(l.Replace("PRIORITYPRIORITYB1", String.Empty).Replace("PRIORITYPRIORITYB2", String.Empty).Replace("PRIORITYPRIORITYB3", String.Empty))
                            foundB1 = True
                        End If
                    Case 2
                        If Not l.Contains("PRIORITYPRIORITYB1") AndAlso Not l.Contains("PRIORITYPRIORITYB3") Then
                            sb = sb.AppendLine(l.Replace("PRIORITYPRIORITYB1", String.Empty).Replace("PRIORITYPRIORITYB2", String.Empty).Replace("PRIORITYPRIORITYB3", String.Empty))
                            foundB1 = True
                        End If
                    Case 1
                        If Not l.Contains("PRIORITYPRIORITYB2") AndAlso Not l.Contains("PRIORITYPRIORITYB3") Then
                            sb = sb.AppendLine(l.Replace("PRIORITYPRIORITYB1", String.Empty).Replace("PRIORITYPRIORITYB2", String.Empty).Replace("PRIORITYPRIORITYB3", String.Empty))
                            foundB1 = True
                        End If
                End Select
            End If
            ' Marked lines reach the output only through the selections above.
            If Not l.Contains("PRIORITYPRIORITY") Then sb = sb.AppendLine(l)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' This footer is placed after the section content inside the body.
    ''' </summary>
    Private ReadOnly Property HtmlFentarioWeb As String
        Get
            Return "<address><a href=""http://www.vendor.example"">www.vendor.example</a></address> <br>"
        End Get
    End Property

    Private ReadOnly Property htmlHeader As String
        Get
            ' The stylesheet is linked by an absolute local path under the application's Data
            ' folder, built anew on each read.
            Dim htmlfilepath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Html_Format.css")
            Dim sbheader = New StringBuilder()
            sbheader.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
            sbheader.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"" >")
            sbheader.AppendLine("<head>")
            sbheader.AppendLine("<title>HTML</title>")
            sbheader.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""" & htmlfilepath & """ />")
            sbheader.AppendLine("</head>")
            Return sbheader.ToString()
        End Get
    End Property

End Class
