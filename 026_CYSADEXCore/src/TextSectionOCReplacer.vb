' Fills placeholders in a section's text with values from the order code. GetText renders
' PlainSectionText first and then runs each Mapping regex over the current text. It replaces every
' match with an option title, signature value, description, range bound or the whole code
' presentation. Placeholders of hidden or irrelevant parts or options become a marker, and lines
' carrying that marker are dropped. A "MANDATORYMANDATORY" marker in the text disables this
' dropping and is removed at the end.
Imports System.Text.RegularExpressions
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC

Public Class TextSectionOCReplacer
    Inherits TextSectionPlainText

    Private _mapping As SerializableDictionary(Of String, String)
    Public Property Mapping() As SerializableDictionary(Of String, String)
        Get
            ' The defaults are created on first read whenever the field is Nothing, so an unset or
            ' cleared Mapping falls back to them. Each default captures PartName and, except OC,
            ' OptionName. The trailing lookahead rejects a match that is followed by a period.
            If _mapping Is Nothing Then
                _mapping = New SerializableDictionary(Of String, String) From {
                    {"TITLE", "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]\.Title(?!\.)"},
                    {"DESCRIPTION", "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]\.Value(?!\.)"},
                    {"VALUE", "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]\.Sig(?!\.)"},
                    {"LONGDESCRIPTION", "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]\.Longdescription(?!\.)"},
                    {"OC", "PART\[(?<PartName>[^\]]+)\](?!\.)"},
                    {"RANGEMIN", "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]\.RangeMin(?!\.)"},
                    {"RANGEMAX", "PART\[(?<PartName>[^\]]+)\].OPT\[(?<OptionName>[^\]]+)\]\.RangeMax(?!\.)"}
                }
            End If
            Return _mapping
        End Get
        Set(value As SerializableDictionary(Of String, String))
            _mapping = value
        End Set
    End Property

    Public Overrides Function GetText(dataobject As Model.Positions.IProductData, html As Boolean, translationService As ITranslatingService) As String
        'Textbausteine und Bedingungen rendern => hier nur Textsektion, welche Text replazieren

        If dataobject Is Nothing Then Return String.Empty

        Dim ordercode As IOrderCode = dataobject.Code.GetOriginalOrderCode(Of IOrderCode)()

        'Problemmanagement
        If ordercode Is Nothing Then Return String.Empty
        'End Problemmanagement

        Dim sectionText As String = String.Empty
        ' List formatting runs first, so placeholders are replaced inside the already rendered
        ' HTML or plain text. An unhandled KindOfList leaves the text empty.
        If html Then
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle
                    sectionText = Me.PlainSectionText.ToHtmlListAlphabeticSingle()
                Case TextSectionList.NumericSingle
                    sectionText = Me.PlainSectionText.ToHtmlListNumericSingle()
                Case TextSectionList.AlphabeticAll
                    sectionText = Me.PlainSectionText.ToHtmlListAlphabeticCumulated()
                Case TextSectionList.NumericAll
                    sectionText = Me.PlainSectionText.ToHtmlListNumericCumulated()
                Case TextSectionList.None
                    sectionText = Me.PlainSectionText.ToHtmlTextParagraph
            End Select
        Else
            Select Case KindOfList
                Case TextSectionList.AlphabeticSingle, TextSectionList.NumericSingle
                    sectionText = Me.PlainSectionText.ToStringEachLineStartingWith(_listPreText)
                Case TextSectionList.AlphabeticAll, TextSectionList.NumericAll
                    sectionText = Me.PlainSectionText.ToStringStartingWith(_listPreText)
                Case TextSectionList.None
                    sectionText = Me.PlainSectionText.ToStringStartingWith
            End Select
        End If

        Dim matches As MatchCollection

        Dim bIsMandatory As Boolean = False
        Dim sReplacementString As String

        For Each mKey As String In Mapping.Keys
            'pro Key
            'Regex mit Key und OC kreuzen => Matchliste
            Dim sRegex As New Regex(Mapping(mKey), RegexOptions.IgnorePatternWhitespace)
            ' Matches are collected once per key from the text as earlier keys left it. The
            ' String.Replace calls below then change every occurrence of a matched placeholder at
            ' once.
            matches = sRegex.Matches(sectionText)


            'Match pro
            '=>Part und Option erhalten
            If sectionText.Contains("MANDATORYMANDATORY") Then
                ' With the marker present, every placeholder takes its value regardless of access
                ' state.
                bIsMandatory = True
            Else
                bIsMandatory = False
            End If
            For Each mMatch As Match In matches
                sReplacementString = String.Empty
                ' Only PART[OC] under the OC key takes the whole order code's presentation, and
                ' any other part name falls to the next branch.
                If String.Compare(mKey, "OC", True) = 0 AndAlso mMatch.Groups("PartName").Length > 0 AndAlso String.Compare(mMatch.Groups("PartName").Value, "OC", True) = 0 Then
                    sReplacementString = ordercode.CurrentPresentation
                    sectionText = sectionText.Replace(mMatch.Value, sReplacementString)
                Else
                    ' The OC pattern has no OptionName group, so another part name ends here and
                    ' is replaced by the key text itself, e.g. "PART[X]" becomes "OC".
                    If mMatch.Groups("PartName").Length = 0 OrElse mMatch.Groups("OptionName").Length = 0 Then
                        sectionText = sRegex.Replace(sectionText, Function(m As Match) If(m.Value = mMatch.Value, mKey, m.Value))
                        Continue For
                    End If

                    Dim partName As String = mMatch.Groups("PartName").Value

                    Dim optionName As String = mMatch.Groups("OptionName").Value

                    Dim ocPart As IOrderCodePart = ordercode.GetPart(partName)
                    ' An unknown part or option leaves its placeholder text unchanged in the
                    ' output.
                    If ocPart Is Nothing Then
                        Continue For
                    End If

                    Dim ocOption As IOrderCodeOption = ocPart.GetOption(optionName)
                    If ocOption Is Nothing Then
                        Continue For

                    End If


                    ' Keys compare case-sensitively, and an unlisted Mapping key leaves the
                    ' replacement empty, which erases the placeholder. TITLE, DESCRIPTION and
                    ' LONGDESCRIPTION need a non-null translationService.
                    Select Case mKey
                        Case "TITLE"
                            'titel
                            sReplacementString = translationService.Translate(ocOption.Title)
                        Case "DESCRIPTION"
                            'wert
                            sReplacementString = translationService.Translate(ocOption.CurrentSignature.Title)
                        Case "VALUE"
                            'sig
                            sReplacementString = ocOption.CurrentSignature.Presentation
                        Case "LONGDESCRIPTION"
                            'longdescription
                            sReplacementString = translationService.Translate(ocOption.CurrentSignature.Description)
                        Case "RANGEMIN"
                            'RangeMin
                            sReplacementString = ocOption.Range.Min
                        Case "RANGEMAX"
                            'RangeMax
                            sReplacementString = ocOption.Range.Max
                    End Select

                    ' Unless the text is mandatory, the line is dropped when the part or option is
                    ' Hidden, NotRelevant or NotRelevantChangeable. It is also dropped when the
                    ' signature is NotAvailable, OutOfRange or Hidden. Example: a visible option
                    ' under a Hidden part yields the marker.
                    If Not bIsMandatory And (Not (ocPart.AccessState <> AccessState.Hidden AndAlso ocPart.AccessState <> AccessState.NotRelevant AndAlso ocPart.AccessState <> AccessState.NotRelevantChangeable AndAlso ocOption.AccessState <> AccessState.Hidden AndAlso ocOption.AccessState <> AccessState.NotRelevant AndAlso ocOption.AccessState <> AccessState.NotRelevantChangeable AndAlso ocOption.CurrentSignature.State <> AccessStateSignature.NotAvailable AndAlso ocOption.CurrentSignature.State <> AccessStateSignature.OutOfRange) OrElse ocOption.CurrentSignature.State = AccessStateSignature.Hidden) Then
                        sectionText = sectionText.Replace(mMatch.Value, "DELETE_DELETE_DELETE")
                    Else
                        sectionText = sectionText.Replace(mMatch.Value, sReplacementString)
                    End If
                End If
            Next
        Next

        ' Splitting on Environment.NewLine makes the marker remove exactly the line it sits on.
        Dim tmpList = sectionText.Split({Environment.NewLine}, StringSplitOptions.None).ToList
        tmpList.RemoveAll(Function(s) s.Contains("DELETE_DELETE_DELETE"))
        sectionText = String.Join(Environment.NewLine, tmpList)

        ' Any line starting with three tabs and ": " is joined to the line above, and that prefix
        ' is dropped.
        Dim tmpStr As String = sectionText.Replace(String.Concat(Environment.NewLine, vbTab, vbTab, vbTab, ": "), String.Empty)

        Return tmpStr.Replace("MANDATORYMANDATORY", String.Empty)

    End Function

End Class
