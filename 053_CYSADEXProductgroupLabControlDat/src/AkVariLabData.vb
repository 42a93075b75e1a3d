' Describes a lab-control product variant for one order code. It gives fixed answers for silencer,
' cladding and constant volume flow, checks a medium against the series alias, builds a display
' table of the selected options, and looks up controller and actuator texts in a components table.
' Every member reads the order code held in the inherited _newOrdercode field. CreateOptionsTable
' walks the parts of that order code and, for part "04", calls Controller and Actuator. Those two
' properties each use Gets to read parts "04", "05" and "07" and build the same set of equality
' conditions before querying through Zalnero.GetLegacy_VFC_ComponentsForSeries.
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Common
Imports Tools

''' <summary>
''' Marked both Serializable and DataContract, so instances can go through either serializer. Its
''' state comes from the base class, which receives the order code in the constructor.
''' </summary>
<Serializable>
<DataContract>
Public Class AkVariLabData
    Inherits SpezificVariControlDataBase


    ''' <summary>
    ''' Passes the order code and the sub-position flag to the base class and adds no state of its
    ''' own.
    ''' </summary>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition)

    End Sub

    ''' <summary>
    ''' True when the current signature of part "04", option "01" has any key other than "None".
    ''' There are no null checks, so the part, the option and its current signature must exist, or
    ''' reading this property throws.
    ''' </summary>
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "None"
        End Get
    End Property

    ''' <summary>
    ''' This variant never offers a silencer, which matches the empty DefaultSilencerFilter below.
    ''' </summary>
    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Always reports no cladding, and the setter discards the value it is given, so assigning True
    ''' has no effect.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' Fixed to True for this variant, whatever the order code holds.
    ''' </summary>
    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True

        End Get
    End Property


    ''' <summary>
    ''' A medium is valid only when its PhotoKey equals the series alias, compared ordinally and
    ''' ignoring case, so "ab" matches "AB".
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As CYSADEX.Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean
        Return String.Compare(medium.PhotoKey, _newOrdercode.SerieAlias, StringComparison.OrdinalIgnoreCase) = 0
    End Function

    ''' <summary>
    ''' Builds a four-column table with one row per visible option, grouped by part key. The Titel
    ''' column holds the heading, Part holds the selected value, and Text holds the label or detail.
    ''' The OrderCodePart column is always 0 in every row added here.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As System.Data.DataTable

        ' The translating service is resolved from the service locator on each call, so a
        ' registration must exist before this method runs.
        Dim textService As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        Dim oCOptionTable As New System.Data.DataTable("OCOptionsTable")
        With oCOptionTable.Columns
            .Add("Titel", System.Type.GetType("System.String"))
            .Add("Part", System.Type.GetType("System.String"))
            .Add("Text", System.Type.GetType("System.String"))
            .Add("OrderCodePart", System.Type.GetType("System.Int32"))
        End With
        ' Rows appear in the order GetParts returns the parts, and within a part in the order of
        ' its options.
        For Each part As IOrderCodePart In _newOrdercode.GetParts()

            Select Case part.Key

                Case "02" 'Size
                    For Each option_Renamed As IOrderCodeOption In part.GetOptions()
                        ' Size options are skipped when they have no signature, are hidden, or
                        ' have an empty presentation, so no blank rows are written.
                        If option_Renamed.CurrentSignature Is Nothing OrElse option_Renamed.CurrentSignature.State = CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden OrElse String.IsNullOrEmpty(option_Renamed.CurrentSignature.Presentation) Then
                            Continue For
                        End If
                        ' A presentation holding a lowercase "x" is split at its first "x" into
                        ' two rows. For example, "600x400" gives a Size row with "600" and Width,
                        ' and a Size row with "400" and Height. An uppercase "X" is not matched
                        ' and goes to the single-row branch.
                        If option_Renamed.CurrentSignature.Presentation.Contains("x") Then
                            Dim width As String = option_Renamed.CurrentSignature.Presentation.Substring(0, option_Renamed.CurrentSignature.Presentation.IndexOf("x"))
                            Dim height As String = option_Renamed.CurrentSignature.Presentation.Substring(option_Renamed.CurrentSignature.Presentation.IndexOf("x") + 1)
                            oCOptionTable.Rows.Add(New Object() {textService.Translate("Size"), textService.Translate(width), textService.Translate("Width"), 0})
                            oCOptionTable.Rows.Add(New Object() {textService.Translate("Size"), textService.Translate(height), textService.Translate("Height"), 0})

                        Else
                            ' Without a separator, a single Size row is written, with the option
                            ' title as its label.
                            oCOptionTable.Rows.Add(New Object() {textService.Translate("Size"), textService.Translate(option_Renamed.CurrentSignature.Presentation), textService.Translate(option_Renamed.Title), 0})
                        End If
                    Next

                Case "04"

                    For Each option_Renamed As IOrderCodeOption In part.GetOptions()
                        If option_Renamed.CurrentSignature Is Nothing OrElse option_Renamed.CurrentSignature.State = CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden OrElse String.IsNullOrEmpty(option_Renamed.CurrentSignature.Presentation) Then
                            Continue For
                        End If

                        ' Each visible controller option gives a row with the option title and
                        ' presentation, and an empty Text column.
                        oCOptionTable.Rows.Add(New Object() {textService.Translate(option_Renamed.Title), textService.Translate(option_Renamed.CurrentSignature.Presentation), "", 0})
                        ' Controller and Actuator each run their own component query, so this
                        ' check plus the two rows below can trigger up to four lookups per visible
                        ' option. The extra rows appear only when both lookups return non-empty
                        ' text.
                        If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                            oCOptionTable.Rows.Add(New Object() {textService.Translate("Controller"), "", Controller, 0})
                            oCOptionTable.Rows.Add(New Object() {textService.Translate("UIActuator"), "", Actuator, 0})
                        End If
                    Next

                Case "05"

                    For Each option_Renamed As IOrderCodeOption In part.GetOptions()


                        ' In part "05", a row is added only when the option's access state is
                        ' NotDefined or InDevelopment, its signature exists and is not hidden, and
                        ' its presentation is not empty. The heading comes from the part title,
                        ' not the option title.
                        If option_Renamed IsNot Nothing Then

                            If New AccessState() {AccessState.NotDefined, AccessState.InDevelopment}.Contains(option_Renamed.AccessState) Then
                                If option_Renamed.CurrentSignature IsNot Nothing Then
                                    If New AccessState() {AccessState.NotDefined, AccessState.InDevelopment}.Contains(option_Renamed.AccessState) Then

                                        Dim signature As CYSADEX.Core.Model.IOC.ISignature
                                        signature = option_Renamed.CurrentSignature
                                        If signature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(signature.Presentation) Then
                                            oCOptionTable.Rows.Add(New Object() {textService.Translate(part.Title), textService.Translate(option_Renamed.CurrentSignature.Presentation), textService.Translate(option_Renamed.CurrentSignature.Title), 0})
                                        End If
                                        signature = Nothing
                                    End If
                                End If
                            End If
                        End If
                    Next

                ' If the whole part has any access state other than NotDefined or InDevelopment,
                ' Continue For moves straight to the next part, so none of its options are listed.
                Case "07"

                    'Ausgang
                    If part.AccessState <> AccessState.NotDefined AndAlso part.AccessState <> AccessState.InDevelopment Then Continue For

                    For Each option_Renamed As IOrderCodeOption In part.GetOptions()

                        If option_Renamed IsNot Nothing Then


                            If New AccessState() {AccessState.NotDefined, AccessState.InDevelopment}.Contains(option_Renamed.AccessState) Then
                                If option_Renamed.CurrentSignature IsNot Nothing Then
                                    If New AccessState() {AccessState.NotDefined, AccessState.InDevelopment}.Contains(option_Renamed.AccessState) Then


                                        If Not String.IsNullOrEmpty(option_Renamed.CurrentSignature.Presentation) Then
                                            ' Output rows leave the Part column empty and put the
                                            ' translated signature title in Text. The hidden state
                                            ' is not checked here, only a non-empty presentation.
                                            oCOptionTable.Rows.Add(New Object() {textService.Translate(option_Renamed.Title), "", textService.Translate(option_Renamed.CurrentSignature.Title), 0})
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                ' Part "08" is deliberately matched with no body, so it contributes no rows.
                Case "08"

                ' Every other part uses the same access-state filter as part "05". It also skips
                ' the presentation "Undefined", but it does not check for hidden signatures.
                Case Else

                    For Each option_Renamed As IOrderCodeOption In part.GetOptions()

                        If option_Renamed IsNot Nothing Then


                            If New AccessState() {AccessState.NotDefined, AccessState.InDevelopment}.Contains(option_Renamed.AccessState) Then
                                If option_Renamed.CurrentSignature IsNot Nothing Then
                                    If New AccessState() {AccessState.NotDefined, AccessState.InDevelopment}.Contains(option_Renamed.AccessState) Then

                                        Dim signature As CYSADEX.Core.Model.IOC.ISignature
                                        signature = option_Renamed.CurrentSignature

                                        If Not String.IsNullOrEmpty(signature.Presentation) AndAlso
                                           signature.Presentation <> "Undefined" Then
                                            oCOptionTable.Rows.Add(New Object() {textService.Translate(option_Renamed.Title), textService.Translate(signature.Presentation), textService.Translate(signature.Title), 0})
                                        End If
                                        signature = Nothing

                                    End If
                                End If
                            End If
                        End If

                    Next
            End Select

        Next

        Return oCOptionTable

    End Function

    ''' <summary>
    ''' Returns the current signature of the option only when the part exists with an access state
    ''' in the first list and the option exists with an access state in the second list. In every
    ''' other case it returns Nothing. An empty list therefore always yields Nothing. GetPart and
    ''' GetOption are each called twice.
    ''' </summary>
    Private Function Gets(ByVal oc As IOrderCode, ByVal partKey As String, ByVal optionKey As String, ByVal validAccessStatesPart As List(Of AccessState), ByVal validAccessStatesOption As List(Of AccessState)) As ISignature
        Dim signature As ISignature = Nothing

        Dim part As IOrderCodePart = Nothing
        Dim option_Renamed As IOrderCodeOption = Nothing


        If (oc.GetPart(partKey) IsNot Nothing) Then
            part = oc.GetPart(partKey)
            If (validAccessStatesPart.Contains(part.AccessState)) Then
                If (part.GetOption(optionKey) IsNot Nothing) Then
                    option_Renamed = part.GetOption(optionKey)
                    If (validAccessStatesOption.Contains(option_Renamed.AccessState)) Then
                        signature = option_Renamed.CurrentSignature
                    End If
                End If
            End If

        End If
        Return signature
    End Function

    ''' <summary>
    ''' Finds the component row matching the series, the controller key and, where present, the
    ''' actuator and signal option, and returns its translated Controller value. If zero rows or
    ''' more than one row match, the result is an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get

            Dim textService As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
            Dim componentForSeries As IEnumerable(Of VFC_ComponentsForSeriesLegacy)
            Dim resultReturn As String

            Dim controllerSignatureKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' A "None" controller is matched as an empty string for series starting with "LVC" and
            ' as a single space for all others. For example, an LVC series with no controller
            ' looks up Controller = "", and any other series looks up " ".
            If controllerSignatureKey = "None" Then
                controllerSignatureKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If

            ' The actuator (part "05") and the output (part "07") are read only when both the part
            ' and its option "01" are NotDefined or InDevelopment. Otherwise Gets returns Nothing
            ' and no condition is added for them.
            Dim actuatorSignature As ISignature = Gets(_newOrdercode, "05", "01", New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment}, New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment})
            Dim outgoingSignature As ISignature = Gets(_newOrdercode, "07", "01", New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment}, New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment})

            Dim whereConditions As New List(Of IWhereCondition)
            Dim condition03 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie)
            Dim condition04 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, controllerSignatureKey)
            whereConditions.Add(condition03)
            whereConditions.Add(condition04)

            ' -- if Actuator was selected the following condition will result the entry
            If ((actuatorSignature IsNot Nothing) AndAlso (actuatorSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden)) Then
                Dim condition119 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, actuatorSignature.SignaturKey)
                whereConditions.Add(condition119)
            End If

            ' OPEN maps to signal option "NO" and CLOSED to "NZ", ignoring case. Any other key
            ' adds no signal condition, so rows for every signal option can match, the count can
            ' rise above one, and the result becomes empty.
            If outgoingSignature IsNot Nothing AndAlso outgoingSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden Then
                If String.Compare("OPEN", outgoingSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim condition212 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO")
                    whereConditions.Add(condition212)
                ElseIf String.Compare("CLOSED", outgoingSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If

            End If

            ' All collected conditions are combined with AND, so every one of them must hold for a
            ' row to be returned.
            componentForSeries = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(whereConditions.ToArray()))

            ' The result requires exactly one match, so an ambiguous filter yields an empty string
            ' rather than an arbitrary row.
            If (componentForSeries.Count() = 1) Then
                resultReturn = textService.Translate(componentForSeries.FirstOrDefault().Controller)
            Else
                resultReturn = String.Empty
            End If
            Return resultReturn
        End Get
    End Property

    ''' <summary>
    ''' Uses the same filter as Controller but returns the Actuator column. The two must keep
    ''' identical conditions so that the paired rows in CreateOptionsTable describe the same
    ''' component row.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get


            Dim textService As CYSADEX.Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
            Dim componentForSeries As IEnumerable(Of VFC_ComponentsForSeriesLegacy)
            Dim resultReturn As String

            ' This repeats the "None" mapping from Controller, and both must change together or
            ' the two lookups can match different rows.
            Dim controllerSignatureKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If controllerSignatureKey = "None" Then
                controllerSignatureKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If
            Dim actuatorSignature As ISignature = Gets(_newOrdercode, "05", "01", New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment}, New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment})
            Dim outgoingSignature As ISignature = Gets(_newOrdercode, "07", "01", New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment}, New List(Of AccessState)() From {AccessState.NotDefined, AccessState.InDevelopment})

            Dim whereConditions As New List(Of IWhereCondition)

            Dim condition03 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie)
            Dim condition04 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, controllerSignatureKey)
            whereConditions.Add(condition03)
            whereConditions.Add(condition04)

            ' -- if Actuator was selected the following condition will result the entry
            If ((actuatorSignature IsNot Nothing) AndAlso (actuatorSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden)) Then
                Dim condition119 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, actuatorSignature.SignaturKey)
                whereConditions.Add(condition119)
            End If


            If outgoingSignature IsNot Nothing AndAlso outgoingSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden Then
                If String.Compare("OPEN", outgoingSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim condition212 = New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO")
                    whereConditions.Add(condition212)
                ElseIf String.Compare("CLOSED", outgoingSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))

                End If

            End If

            ' The query uses the same AND of series, controller, optional actuator and optional
            ' signal option as Controller.
            componentForSeries = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(whereConditions.ToArray()))

            ' As in Controller, only a single matching row gives a translated value. An ambiguous
            ' or empty result gives an empty string, which also suppresses the controller and
            ' actuator rows in the options table.
            If (componentForSeries.Count() = 1) Then
                resultReturn = textService.Translate(componentForSeries.FirstOrDefault().Actuator)
            Else
                resultReturn = String.Empty
            End If
            Return resultReturn
        End Get
    End Property
End Class
