' Maps an order code's current selections to a stored list of text lines and renders that list as
' HTML or plain text. GetText reads one value for each part/option pair named in PartKey and
' OptionKey and joins the values with "|". It then looks for that string among the space-separated
' alternatives of each Mapping key. Missing data, parts, options or matches give an empty string.
Imports System.Xml.Serialization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC

Partial Public Class TextSectionOCMapper
    Inherits TextSection


    ''' <summary>
    ''' Keys hold one or more space-separated signature strings, and values are the lines emitted
    ''' when any of them matches. It must be set before GetText, which reads its keys without a null
    ''' check.
    ''' </summary>
    Private _mapping As SerializableDictionary(Of String, List(Of String))
    Public Property Mapping() As SerializableDictionary(Of String, List(Of String))
        Get
            Return _mapping
        End Get
        Set(value As SerializableDictionary(Of String, List(Of String)))
            _mapping = value
        End Set
    End Property

    ''' <summary>
    ''' Pipe-separated part names, where position i pairs with position i of OptionKey, so both must
    ''' split into the same count and neither may be Nothing.
    ''' </summary>
    <XmlAttribute()> Public Property PartKey As String
    <XmlAttribute()> Public Property OptionKey As String

    Public Overrides Function GetText(dataobject As Model.Positions.IProductData, html As Boolean, translationService As ITranslatingService) As String
        If dataobject Is Nothing Then Return String.Empty

        Dim ordercode As IOrderCode = dataobject.Code.GetOriginalOrderCode(Of IOrderCode)()

        'Problemmanagement
        If ordercode Is Nothing Then Return String.Empty
        'End Problemmanagement

        If Not PartKey.Split("|").Count = OptionKey.Split("|").Count Then Return String.Empty

        ' Example: PartKey "A|B" with OptionKey "X|" takes option X's signature key from part A
        ' and part B's presentation, giving for instance "S1|P2".
        Dim relevantSigString As String = String.Empty
        For i = 0 To PartKey.Split("|").Count - 1
            Dim ocPart As IOrderCodePart = ordercode.GetPart(PartKey.Split("|").ToList(i).ToString)
            If ocPart Is Nothing Then Return String.Empty
            ' An empty option slot compares the part as a whole, using its current presentation
            ' instead of an option signature.
            If Not String.IsNullOrEmpty(OptionKey.Split("|").ToList(i).ToString) Then
                Dim ocOption As IOrderCodeOption = ocPart.GetOption(OptionKey.Split("|").ToList(i).ToString)
                If ocOption Is Nothing Then Return String.Empty
                relevantSigString = relevantSigString & ocOption.CurrentSignature.SignaturKey & "|"
            Else
                relevantSigString = relevantSigString & ocPart.CurrentPresentation & "|"
            End If
        Next

        relevantSigString = relevantSigString.TrimEnd("|")

        Dim bMatchFound As Boolean = False
        Dim sMatchFound As String = String.Empty
        ' Keys are tried in the dictionary's enumeration order and the first one with a matching
        ' alternative wins.
        For Each mKey As String In Mapping.Keys
            ' The whole matching key, as stored in Mapping, is used for the lookup below.
            sMatchFound = mKey

            ' Example: key "S1|P2 S3|P4" matches "s1|p2" because alternatives split on spaces and
            ' compare case-insensitively.
            For Each partmKey In mKey.Split(" ")
                If partmKey.Equals(relevantSigString, StringComparison.InvariantCultureIgnoreCase) Then bMatchFound = True : Exit For
            Next

            ' The inner Exit For leaves only the alternatives loop, so this check is what ends the
            ' key search.
            If bMatchFound Then Exit For

        Next

        If Not bMatchFound Then Return String.Empty

        Dim listSourceText As List(Of String) = Mapping(sMatchFound)

        If html Then
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle
                    Return listSourceText.ToHtmlListAlphabeticSingle()
                Case TextSectionList.NumericSingle
                    Return listSourceText.ToHtmlListNumericSingle()
                Case TextSectionList.AlphabeticAll
                    Return listSourceText.ToHtmlListAlphabeticCumulated()
                Case TextSectionList.NumericAll
                    Return listSourceText.ToHtmlListNumericCumulated()
                Case TextSectionList.None
                    Return listSourceText.ToHtmlTextParagraph
            End Select
        Else
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle, TextSectionList.NumericSingle
                    Return listSourceText.ToStringEachLineStartingWith(_listPreText)
                Case TextSectionList.AlphabeticAll, TextSectionList.NumericAll
                    Return listSourceText.ToStringStartingWith(_listPreText)
                Case TextSectionList.None
                    Return listSourceText.ToStringStartingWith
            End Select
        End If

        ' Reached only when KindOfList holds a value that none of the cases handle.
        Return String.Empty

    End Function

End Class
