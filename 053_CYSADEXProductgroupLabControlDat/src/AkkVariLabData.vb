' Supplies lab-control data for one order code: fixed answers about silencer, cladding and
' constant volume flow, a medium check against the series alias, and a translated display table
' built from the order code's parts. Controller and Actuator each turn the signature of part "04"
' option "01", plus the optional part "05" and "07" signatures fetched through Gets, into an AND
' query over the legacy series-components data. They return a translated value only when exactly
' one entry matches. CreateOptionsTable reads both properties while it walks part "04", so each
' visible option there can run these queries several times. Every member reads the order code held
' in the inherited _newordercode field.
Imports System.Runtime.Serialization

Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data

Imports Tools

''' <summary>
''' Marked for both binary and data-contract serialization; all order-code state sits in the base
''' class, and this class adds no fields of its own.
''' </summary>
<Serializable, DataContract>
Public Class AkkVariLabData
    Inherits SpezificVariControlDataBase


    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)

        ' The base constructor receives the order code and the sub-position flag; every later
        ' member reads that order code through _newordercode.
        MyBase.New(ordercode, isSubPosition)

    End Sub
    ''' <summary>
    ''' A controller component exists unless part "04" option "01" carries the signature key "None".
    ''' Both the part and the option must exist and have a current signature, or the chained access
    ''' throws.
    ''' </summary>
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return Not _newordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey = "None"
        End Get
    End Property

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
    ''' Always reads False, whatever value is assigned.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set
        End Set
    End Property

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' The result depends only on the medium's PhotoKey matching the series alias, compared
    ''' ordinally and ignoring case, so "ABC" and "abc" count as equal.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As CYSADEX.Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean

        Return String.Compare(medium.PhotoKey, _newordercode.SerieAlias, StringComparison.OrdinalIgnoreCase) = 0

    End Function

    ''' <summary>
    ''' The service locator must already be configured, because the translating service is resolved
    ''' on each call.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' The rows are added by position, so the values in each Rows.Add call must keep the column
        ' order Titel, Part, Text, OrderCodePart. Every row written here puts 0 in OrderCodePart.
        Dim OptionsTable As New DataTable("OCOptionsTable")

        With OptionsTable.Columns
            .Add("Titel", System.Type.GetType("System.String"))
            .Add("Part", System.Type.GetType("System.String"))
            .Add("Text", System.Type.GetType("System.String"))
            .Add("OrderCodePart", System.Type.GetType("System.Int32"))
        End With

        ' Each part of the order code is handled by its Key. Part "08" adds nothing, and each part
        ' has its own visibility rules.
        For Each part In _newordercode.GetParts()

            With part
                Select Case .Key

                    Case "02"
                        For Each op In part.GetOptions()
                            With op
                                If op.CurrentSignature IsNot Nothing AndAlso op.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(op.CurrentSignature.Presentation) Then
                                    ' Contains is ordinal and case-sensitive, so only a lowercase
                                    ' "x" splits the value. For example, "600x400" yields a "600"
                                    ' row labelled Width and a "400" row labelled Height, both
                                    ' under the Size title.
                                    If op.CurrentSignature.Presentation.Contains("x") Then
                                        ' The split happens at the first "x", so "1x2x3" gives
                                        ' width "1" and height "2x3".
                                        Dim width = op.CurrentSignature.Presentation.Substring(0, op.CurrentSignature.Presentation.IndexOf("x"))
                                        Dim height = op.CurrentSignature.Presentation.Substring(op.CurrentSignature.Presentation.IndexOf("x") + 1)
                                        OptionsTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(width), translatingService.Translate("Width"), 0)
                                        OptionsTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(height), translatingService.Translate("Height"), 0)
                                    Else
                                        ' A presentation without "x" becomes a single Size row,
                                        ' with the option's own title in the Text column.
                                        OptionsTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(op.CurrentSignature.Presentation), translatingService.Translate(op.Title), 0)
                                    End If
                                End If
                            End With
                        Next

                    Case "04"
                        For Each op In part.GetOptions()
                            With op
                                If op.CurrentSignature IsNot Nothing AndAlso op.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(op.CurrentSignature.Presentation) Then
                                    ' Each visible option of part "04" adds a row with an empty
                                    ' Text column.
                                    OptionsTable.Rows.Add(translatingService.Translate(op.Title), translatingService.Translate(op.CurrentSignature.Presentation), "", 0)
                                    ' Actuator runs its database lookup first, and Controller runs
                                    ' only if Actuator is non-empty. When both are non-empty, the
                                    ' two properties are read again for the rows, so each lookup
                                    ' repeats.
                                    If Not String.IsNullOrEmpty(Me.Actuator) AndAlso Not String.IsNullOrEmpty(Me.Controller) Then
                                        OptionsTable.Rows.Add(translatingService.Translate("Controller"), "", Me.Controller, 0)
                                        OptionsTable.Rows.Add(translatingService.Translate("UIActuator"), "", Me.Actuator, 0)
                                    End If
                                End If
                            End With
                        Next

                    Case "05"
                        For Each op In part.GetOptions()
                            With op
                                ' Only options whose AccessState is Valid or Undefined, and which
                                ' have a current signature, are considered.
                                If op IsNot Nothing AndAlso {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.Contains(op.AccessState) AndAlso op.CurrentSignature IsNot Nothing AndAlso {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.Contains(op.AccessState) Then
                                    With op.CurrentSignature
                                        If .State <> Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(.Presentation) Then
                                            ' Unlike the other cases, the title column takes the
                                            ' part's title, not the option's title.
                                            OptionsTable.Rows.Add(translatingService.Translate(part.Title), translatingService.Translate(op.CurrentSignature.Presentation), translatingService.Translate(op.CurrentSignature.Title), 0)
                                        End If
                                    End With
                                End If
                            End With
                        Next

                    Case "07"
                        ' Here the whole part is gated on its own AccessState before any option is
                        ' read. The signature's Hidden state is not checked in this case.
                        If part.AccessState = Core.Model.Enumeration.AccessState.Valid OrElse part.AccessState = Core.Model.Enumeration.AccessState.Undefined Then
                            For Each op In part.GetOptions()
                                With op
                                    If op IsNot Nothing AndAlso {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.Contains(op.AccessState) AndAlso op.CurrentSignature IsNot Nothing AndAlso {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.Contains(op.AccessState) Then
                                        If Not String.IsNullOrEmpty(op.CurrentSignature.Presentation) Then
                                            ' The Part column stays empty, and the signature's
                                            ' title, not its presentation, goes into Text.
                                            OptionsTable.Rows.Add(translatingService.Translate(op.Title), "", translatingService.Translate(op.CurrentSignature.Title), 0)
                                        End If
                                    End If
                                End With
                            Next
                        End If

                    ' Part "08" contributes no rows to the table.
                    Case "08"

                    Case Else
                        For Each op In part.GetOptions()
                            With op
                                If op IsNot Nothing AndAlso {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.Contains(op.AccessState) AndAlso op.CurrentSignature IsNot Nothing AndAlso {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.Contains(op.AccessState) Then
                                    With op.CurrentSignature
                                        ' Other parts skip a presentation that is literally
                                        ' "Undefined". Hidden signatures are not filtered out
                                        ' here.
                                        If Not String.IsNullOrEmpty(.Presentation) AndAlso .Presentation <> "Undefined" Then
                                            OptionsTable.Rows.Add(translatingService.Translate(op.Title), translatingService.Translate(op.CurrentSignature.Presentation), translatingService.Translate(op.CurrentSignature.Title), 0)
                                        End If
                                    End With
                                End If
                            End With
                        Next

                End Select
            End With
        Next

        Return OptionsTable

    End Function

    ''' <summary>
    ''' Returns the current signature of the given option only when the part exists, its AccessState
    ''' is in validAccessStatesPart, the option exists, and the option's AccessState is in
    ''' validAccessStatesOption. A miss at any step returns Nothing, so callers must null-check the
    ''' result.
    ''' </summary>
    Private Function Gets(oc As IOrderCode, partKey As String, optionKey As String, validAccessStatesPart As List(Of Core.Model.Enumeration.AccessState), validAccessStatesOption As List(Of Core.Model.Enumeration.AccessState)) As ISignature
        Dim sig As ISignature = Nothing
        Dim part As IOrderCodePart = Nothing
        Dim option1 As IOrderCodeOption = Nothing

        If oc.GetPart(partKey) IsNot Nothing Then
            part = oc.GetPart(partKey)
            If validAccessStatesPart.Contains(part.AccessState) Then
                If part.GetOption(optionKey) IsNot Nothing Then
                    option1 = part.GetOption(optionKey)
                    If validAccessStatesOption.Contains(option1.AccessState) Then
                        sig = option1.CurrentSignature
                    End If
                End If
            End If
        End If

        Return sig

    End Function

    Public Overrides ReadOnly Property Controller As String
        Get
            Dim data As String
            Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ' Throws if part "04" option "01" or its current signature is missing. Its signature
            ' key becomes the value matched against the Controller column.
            Dim Explosionproof As String = _newordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If Explosionproof = "None" Then
                ' For "None", series starting with "LVC" match the Controller column against an
                ' empty string, and any other series matches it against a single space. StartsWith
                ' throws if Serie is Nothing.
                Explosionproof = If(_newordercode.Serie.StartsWith("LVC"), "", " ")
            End If
            ' Parts "05" and "07" are optional inputs. Each is fetched only when both the part and
            ' option "01" are Valid or Undefined.
            Dim ePos As Core.Model.IOC.ISignature = Gets(_newordercode, "05", "01", {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList, {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList)
            Dim mech As Core.Model.IOC.ISignature = Gets(_newordercode, "07", "01", {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList, {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList)

            Dim conditions As New List(Of CYSADEX.Data.DataConditions.Interfaces.IWhereCondition)()
            conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newordercode.Serie))
            conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Controller, Explosionproof))
            ' The Actuator filter is added only for a present, non-hidden part "05" signature;
            ' otherwise the query ignores the actuator column.
            If ePos IsNot Nothing AndAlso ePos.State <> Core.Model.Enumeration.AccessStateSignature.Hidden Then
                conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Actuator, ePos.SignaturKey))
            End If

            If mech IsNot Nothing AndAlso mech.State <> Core.Model.Enumeration.AccessStateSignature.Hidden Then
                ' Part "07" narrows SignalOption: a key of "OPEN" in any case maps to "NO", and
                ' "CLOSED" maps to "NZ". Any other key adds no filter.
                If String.Compare("OPEN", mech.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
                ElseIf String.Compare("CLOSED", mech.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If
            End If

            ' All conditions are combined with AND into one query.
            Dim FilteredEntries = Zalnero.GetLegacy_VFC_ComponentsForSeries(New CYSADEX.Data.DataConditions.Implementations.AndCondition(conditions.ToArray()))

            ' Zero matches, or more than one, give an empty string rather than a guess. For
            ' example, an "LVC" series with key "None" and part "07" key "Closed" queries Series,
            ' Controller "" and SignalOption "NZ". Two returned rows would give an empty result.
            If FilteredEntries.Count = 1 Then
                data = translatingService.Translate(FilteredEntries.FirstOrDefault().Controller)
            Else
                data = String.Empty
            End If

            Return data

        End Get
    End Property

    ''' <summary>
    ''' Builds exactly the same query as Controller, so the two properties always agree on whether a
    ''' unique entry exists. Any change to the filters must be made in both.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim data As String
            Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            Dim Explosionproof As String = _newordercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If Explosionproof = "None" Then
                ' Same "None" mapping as in Controller, so both properties select the same rows.
                Explosionproof = If(_newordercode.Serie.StartsWith("LVC"), "", " ")
            End If

            Dim ePos As Core.Model.IOC.ISignature = Gets(_newordercode, "05", "01", {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList, {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList)
            Dim mech As Core.Model.IOC.ISignature = Gets(_newordercode, "07", "01", {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList, {Core.Model.Enumeration.AccessState.Valid, Core.Model.Enumeration.AccessState.Undefined}.ToList)

            Dim conditions As New List(Of CYSADEX.Data.DataConditions.Interfaces.IWhereCondition)()
            conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newordercode.Serie))
            conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Controller, Explosionproof))
            If ePos IsNot Nothing AndAlso ePos.State <> Core.Model.Enumeration.AccessStateSignature.Hidden Then
                conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Actuator, ePos.SignaturKey))
            End If

            If mech IsNot Nothing AndAlso mech.State <> Core.Model.Enumeration.AccessStateSignature.Hidden Then
                If String.Compare("OPEN", mech.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
                ElseIf String.Compare("CLOSED", mech.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    conditions.Add(New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If
            End If

            ' The query is rebuilt and run on every read; nothing is cached between calls.
            Dim FilteredEntries = Zalnero.GetLegacy_VFC_ComponentsForSeries(New CYSADEX.Data.DataConditions.Implementations.AndCondition(conditions.ToArray()))

            If FilteredEntries.Count = 1 Then
                ' Returns the matched entry's Actuator value, translated, in place of its
                ' Controller value.
                data = translatingService.Translate(FilteredEntries.FirstOrDefault().Actuator)
            Else
                data = String.Empty
            End If

            Return data

        End Get
    End Property

End Class
