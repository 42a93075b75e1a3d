' Specialises the FK-EU damper data for the air-transfer series: it creates its own technical-data
' type, narrows which attachments count for weight, and builds a translated options table from the
' current order code. CreateOptionsTable walks every part of the order code. Part 03 lists its
' options as single unwrapped rows, and all other parts go through CreatePartRow. CreatePartRow
' picks a text key for the target and hands it to CreateAndFormatRows, which translates the key,
' strips tags and wraps the text into lines of at most 50 characters. Each row holds four values:
' title, presentation, text and a zero.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.ProductData
Imports Tools.Interchange
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

<DataContract()>
<Serializable>
Public Class FkEuAirTransferData
    Inherits FkEuData

    Public Sub New(ByVal oc As IOrderCode, ByVal settings As SettingsDataSet)
        MyBase.New(oc, settings)
    End Sub
    Public Overrides Function CreateTechnicalData(ByVal verticalOrDiameter As Integer, ByVal horizontal As Integer, isLSRegion As Boolean) As IFireDamperTechnicalData
        Return New FKEuAirtransferTechnicalData(verticalOrDiameter, horizontal, isLSRegion, Me)
    End Function
    Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.OfferText) As DataTable
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim result As DataTable = CreateTable()
        ' Width limit for wrapped description lines; only CreateAndFormatRows uses it.
        Dim maxChars = 50

        For Each part As IOrderCodePart In NewOrdercode.GetParts()
            Select Case part.Key

                ' Each visible part 03 option becomes one row with the translated part title,
                ' translated presentation and translated option title, with no wrapping.
                Case "03"
                    For Each option1 As IOrderCodeOption In part.GetOptions()
                        ' Options without a current signature, with a removed signature, or with
                        ' an empty presentation produce no row.
                        If option1.CurrentSignature Is Nothing OrElse (option1.CurrentSignature.State = AccessStateSignature.Removed) Then
                            Continue For
                        End If
                        If (String.IsNullOrEmpty(option1.CurrentSignature.Presentation)) Then
                            Continue For
                        End If
                        result.Rows.Add(service.Translate(part.Title), service.Translate(option1.CurrentSignature.Presentation), service.Translate(option1.Title), 0)
                    Next
                Case "05"
                    CreatePartRow(target, service, result, maxChars, part)
                    ' Only for order-code output, and only when the part 05 presentation is "A0",
                    ' a note row follows that part's rows; its empty text leaves the presentation
                    ' column blank.
                    If NewOrdercode.GetPart("05").GetOption("01").CurrentPresentation.Equals("A0") AndAlso target.Equals(EOptionTableTarget.OrderCode) Then
                        CreateAndFormatRows(service, result, maxChars, "Note1", String.Empty, "BSK_ABT_A0_Note")
                    End If
                Case Else
                    CreatePartRow(target, service, result, maxChars, part)
            End Select
        Next
        Return result
    End Function
    Private Sub CreatePartRow(ByVal target As EOptionTableTarget, ByVal service As ITranslatingService, ByVal optionsTable As DataTable, ByVal maxChars As Integer, ByVal part As IOrderCodePart)
        For Each option1 As IOrderCodeOption In part.GetOptions()
            If option1.CurrentSignature Is Nothing OrElse (option1.CurrentSignature.State = AccessStateSignature.Removed) Then
                Continue For
            End If
            If (String.IsNullOrEmpty(option1.CurrentSignature.Presentation)) Then
                Continue For
            End If
            ' textKey stays Nothing for any target other than OrderCode or OfferText, and the
            ' option is then skipped.
            Dim textKey As String = Nothing
            Select Case target
                Case EOptionTableTarget.OrderCode
                    textKey = option1.CurrentSignature.Title
                ' Offer text prefers the signature description and falls back to its title when
                ' the description is empty.
                Case EOptionTableTarget.OfferText
                    If (String.IsNullOrEmpty(option1.CurrentSignature.Description)) Then
                        textKey = option1.CurrentSignature.Title
                    Else
                        textKey = option1.CurrentSignature.Description
                    End If
            End Select

            If (Not textKey Is Nothing) Then
                CreateAndFormatRows(service, optionsTable, maxChars, option1.Title, option1.CurrentSignature.Presentation, textKey)
            End If
        Next
    End Sub

    Private Sub CreateAndFormatRows(ByVal service As ITranslatingService, ByVal optionsTable As DataTable, ByVal maxChars As Integer, ByVal title As String, ByVal text As String, ByVal textKey As String)
        Dim description As String = service.Translate(textKey)
        ' Removes the presentation in parentheses from the translated text, e.g. "Grille (A0)"
        ' with text "A0" becomes "Grille"; with empty text the pattern " ()" is removed instead.
        description = description.Replace($" ({text})", String.Empty)
        description = removeHTMLTags(description)

        Dim lines As List(Of String) = StringExtensions.Wrap(description, maxChars, False)

        ' Only the first wrapped line carries title and presentation; continuation lines leave
        ' those columns empty so they read as one entry. If wrapping yields no lines, no row is
        ' added.
        For i = 0 To lines.Count - 1
            If (i = 0) Then
                optionsTable.Rows.Add(service.Translate(title), service.Translate(text), lines(i), 0)
            Else
                optionsTable.Rows.Add(String.Empty, String.Empty, lines(i), 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Narrows the base list to the two RM attachments only.
    ''' </summary>
    Public Overrides Function IsWeightRelevantAttachment() As Boolean
        Dim value As String = GetAttachment()
        Return New String() {"Z43RM", "Z45RM"}.Contains(value)
    End Function
End Class
