' Describes how TextRule frames one section's text: an optional headline, its capitalisation in
' plain text, the HTML heading level, and whether an empty line goes before it. All values are XML
' attributes.
Imports System.Xml.Serialization

Public Class TextSectionFormat
    <XmlAttribute>
    Public Property Headline As String
    <XmlAttribute>
    Public Property UseHeadline As Boolean
    <XmlAttribute>
    Public Property HeadlineCapital As Boolean = True
    <XmlAttribute>
    Public Property TextInterruption As Boolean

    Private _htmlHeadlineSize As Integer

    <XmlAttribute>
    Public Property HtmlHeadlineSize As Integer
        Get
            ' Values outside 1 to 4, including the unset 0, read as 3; for example, setting 6
            ' stores 3 and renders an h3 element.
            If _htmlHeadlineSize >= 1 AndAlso _htmlHeadlineSize <= 4 Then
                Return _htmlHeadlineSize
            End If
            Return 3
        End Get
        Set(value As Integer)
            If value >= 1 AndAlso value <= 4 Then
                _htmlHeadlineSize = value
            Else
                _htmlHeadlineSize = 3
            End If
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(headlineValue As String, useHeadlineValue As Boolean, headlineCapitalValue As Boolean, textInterruptionValue As Boolean)
        Headline = headlineValue
        UseHeadline = useHeadlineValue
        TextInterruption = textInterruptionValue
        HeadlineCapital = headlineCapitalValue

    End Sub
    Public Sub New(sectionFormat As TextSectionFormat)
        Headline = sectionFormat.Headline
        UseHeadline = sectionFormat.UseHeadline
        HeadlineCapital = sectionFormat.HeadlineCapital
        TextInterruption = sectionFormat.TextInterruption
    End Sub
End Class
