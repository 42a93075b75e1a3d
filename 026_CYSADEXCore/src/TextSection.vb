' Base type of the text sections that TextRule filters by kind, orders by SortOrder and asks for
' text. The XmlInclude attributes let XmlSerializer read and write the derived section types
' wherever a TextSection is declared.
Imports System.Xml.Serialization
Imports CYSADEX.Core.Model.Positions

<XmlInclude(GetType(TextSectionPlainText))>
<XmlInclude(GetType(TextSectionMethodTextSupplier))>
<XmlInclude(GetType(TextSectionOCMapper))>
Public Class TextSection
    'List Constants
    Protected Const _listPreText As String = "-   "
    Private _sortOrder As Integer
    Private _textSectionFormat As TextSectionFormat
    Private _kindOfList As TextSectionList

    <XmlAttribute>
    Public Property KindOfList As TextSectionList
        Get
            Return _kindOfList
        End Get
        Set(value As TextSectionList)
            _kindOfList = value
        End Set
    End Property

    <XmlAttribute>
    Public Property KindOfTextSection As TextSectionEnum
    <XmlAttribute>
    Public Property SortOrder As Integer
        Get
            Return _sortOrder
        End Get
        Set(value As Integer)
            _sortOrder = value
        End Set
    End Property

    Public Property TextSectionFormat As TextSectionFormat
        Get
            Return _textSectionFormat
        End Get
        Set(value As TextSectionFormat)
            _textSectionFormat = value
        End Set
    End Property

    Public Sub New(sortOrderValue As Integer, sectionFormat As TextSectionFormat)

        ' Copies the format, so later changes to the passed object do not reach this section.
        Me.TextSectionFormat = New TextSectionFormat(sectionFormat)
        SortOrder = sortOrderValue
    End Sub

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns empty, so TextRule skips a plain TextSection; derived types override this method.
    ''' </summary>
    Public Overridable Function GetText(dataobject As IProductData, html As Boolean, translationService As ITranslatingService) As String
        Return String.Empty
    End Function

End Class
