' Supplies a lab control data variant without silencer or cladding, whose device names are looked
' up from the order code held in _newOrdercode. Controller and Actuator each build the same filter
' from the series, the part 04 pressure type, the part 05 actuator signature and the part 07
' signal signature. They query the legacy components-for-series data and return a translated name
' only when exactly one record matches. CreateOptionsTable flattens the order code into a
' four-column display table and pulls both device names into it under part 04. Gets is the shared
' helper that returns a signature only when its part and option are in an allowed access state.
' Every read recomputes from the current order code, and nothing is stored between calls.
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Enumerations
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports Tools

<Serializable>
<DataContract>
Public Class VmrVariData
    Inherits SpezificVariControlDataBase

#Region "Constructor"

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 11, 1680)
    End Sub

#End Region

#Region "PropertyAuto"

    ''' <summary>
    ''' A controller component is reported for every pressure type except the key "None". Part 04,
    ''' option 01 and its current signature must exist, since none of them is null-checked.
    ''' </summary>
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "None"
        End Get
    End Property

    ''' <summary>
    ''' Silencers are not offered here. Accordingly, the default silencer filter is empty and
    ''' IsMediumValid ignores its silencer argument.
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
    ''' The setter discards every assignment, so this property reads false whatever a caller sets.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Set
        End Set
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only the photo key is consulted: it must equal the series alias ignoring case, so "abc"
    ''' matches alias "ABC". The media type and the silencer data play no part.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean
        Return String.Compare(medium.PhotoKey, _newOrdercode.SerieAlias, StringComparison.OrdinalIgnoreCase) = 0
    End Function

    ''' <summary>
    ''' Columns are Titel, Part, Text and OrderCodePart, with OrderCodePart always 0. Each part key
    ''' has its own row rule, part 08 is skipped, and any other key falls to the generic rule at the
    ''' end.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim dt As New DataTable("OCOptionsTable")
        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With
        For Each part As IOrderCodePart In _newOrdercode.GetParts
            Select Case part.Key
                Case "02"
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        If option2.CurrentSignature IsNot Nothing AndAlso option2.CurrentSignature.State <> AccessStateSignature.Void AndAlso Not String.IsNullOrEmpty(option2.CurrentSignature.Presentation) Then
                            ' A "WxH" size is split at the first "x" into Width and Height rows,
                            ' so "300x200" gives "300" and "200". A value without "x", such as
                            ' "250", yields a single Size row labelled with the translated option
                            ' title.
                            If option2.CurrentSignature.Presentation.Contains("x") Then
                                Dim validatingNumber1 As String = option2.CurrentSignature.Presentation.Substring(0, option2.CurrentSignature.Presentation.IndexOf("x"))
                                Dim validatingNumber2 As String = option2.CurrentSignature.Presentation.Substring(option2.CurrentSignature.Presentation.
                                                        IndexOf("x") + 1)
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(validatingNumber1), translator.Translate("Width"), 0)
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(validatingNumber2), translator.Translate("Height"), 0)
                            Else
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(option2.CurrentSignature.Presentation), translator.Translate(
                                            option2.Title), 0)
                            End If
                        End If
                    Next
                Case "04"
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        ' Each non-void pressure option adds a row with an empty Text column.
                        ' Controller and Actuator rows follow only when both lookups returned a
                        ' name. Every read of those properties reruns its lookup, so this block
                        ' performs them again for each option.
                        If option2.CurrentSignature IsNot Nothing AndAlso option2.CurrentSignature.State <> AccessStateSignature.Void AndAlso Not String.IsNullOrEmpty(option2.CurrentSignature.Presentation) Then
                            dt.Rows.Add(translator.Translate(option2.Title), translator.Translate(option2.CurrentSignature.Presentation), "", 0)
                            If (Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller)) Then
                                dt.Rows.Add(translator.Translate("Controller"), "", Controller, 0)
                                dt.Rows.Add(translator.Translate("UIActuator"), "", Actuator, 0)
                            End If
                        End If
                    Next
                Case "05"
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        ' Accepts options whose access state is Shown or Undefined and whose
                        ' signature is present, non-void and has a presentation. Unlike the other
                        ' rules, the row title comes from the part title rather than the option
                        ' title.
                        If option2 IsNot Nothing AndAlso
                            {AccessState.Shown, AccessState.Undefined}.Contains(option2.AccessState) AndAlso
                            option2.CurrentSignature IsNot Nothing AndAlso {AccessState.Shown, AccessState.Undefined}.Contains(option2.AccessState) Then
                            Dim sign As ISignature = option2.CurrentSignature
                            If sign.State <> AccessStateSignature.Void AndAlso Not String.IsNullOrEmpty(sign.Presentation) Then
                                dt.Rows.Add(translator.Translate(part.Title), translator.Translate(option2.CurrentSignature.Presentation), translator.Translate(
                                            option2.CurrentSignature.Title), 0)
                            End If
                        End If
                    Next
                Case "07"
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        If option2 IsNot Nothing AndAlso
                            {AccessState.Shown, AccessState.Undefined}.Contains(option2.AccessState) AndAlso
                            option2.CurrentSignature IsNot Nothing AndAlso {AccessState.Shown, AccessState.Undefined}.Contains(option2.AccessState) Then
                            ' Part 07 rows leave the Part column empty and show the translated
                            ' signature title. Here only an empty presentation is filtered out; a
                            ' void signature state is not checked.
                            If (Not String.IsNullOrEmpty(option2.CurrentSignature.Presentation)) Then
                                dt.Rows.Add(translator.Translate(option2.Title), "", translator.Translate(option2.CurrentSignature.Title), 0)
                            End If
                        End If
                    Next
                Case "08"
                    Continue For
                Case Else
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        ' Generic rule for any remaining part: Shown or Undefined options with a
                        ' presentation that is neither empty nor "Undefined". The signature's void
                        ' state is not checked in this branch.
                        If option2 IsNot Nothing AndAlso
                            {AccessState.Shown, AccessState.Undefined}.Contains(option2.AccessState) AndAlso
                            option2.CurrentSignature IsNot Nothing AndAlso {AccessState.Shown, AccessState.Undefined}.Contains(option2.AccessState) Then
                            Dim sign As ISignature = option2.CurrentSignature
                            If (Not String.IsNullOrEmpty(sign.Presentation) AndAlso sign.Presentation <> "Undefined") Then
                                dt.Rows.Add(translator.Translate(option2.Title), translator.Translate(sign.Presentation), translator.Translate(sign.Title), 0)
                            End If
                        End If
                    Next
            End Select
        Next
        Return dt
    End Function

#End Region


    ''' <summary>
    ''' Get the signature
    ''' </summary>
    ''' <param name="oc">ordercode</param>
    ''' <param name="partKey">part key</param>
    ''' <param name="optionKey">option key</param>
    ''' <param name="validAccessStatesPart">list of valid access states part</param>
    ''' <param name="validAccessStatesOption">list of valid access states option</param>
    ''' <returns>signature</returns>
    Private Function Gets(oc As IOrderCode, partKey As String, optionKey As String, validAccessStatesPart As List(Of AccessState), validAccessStatesOption As List(Of AccessState)) As ISignature
        Dim signature As ISignature = Nothing
        Dim part As IOrderCodePart = Nothing
        Dim option2 As IOrderCodeOption = Nothing

        ' Returns Nothing when the part is missing, when its access state is not in
        ' validAccessStatesPart, when the option is missing, or when the option state is not in
        ' validAccessStatesOption. Even a returned signature may be void, so callers check its
        ' State as well.
        If oc.GetPart(partKey) IsNot Nothing Then
            part = oc.GetPart(partKey)
            If validAccessStatesPart.Contains(part.AccessState) Then
                If part.GetOption(optionKey) IsNot Nothing Then
                    option2 = part.GetOption(optionKey)
                    If validAccessStatesOption.Contains(option2.AccessState) Then
                        signature = option2.CurrentSignature
                    End If
                End If
            End If
        End If
        Return signature
    End Function

#Region "Devices"

    ''' <summary>
    ''' ANDs two to four equality conditions and uses the result only when exactly one row matches.
    ''' Zero or several matches give an empty string. Actuator builds the identical filter and
    ''' differs only in the column it returns, so any change to the filter has to be made in both.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim componentDeviceKey As String
            Dim controllerdevicename As String
            Dim pressureType = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' For pressure type "None", the controller column is matched against an empty string
            ' when the series starts with "LVC", and against a single space for every other
            ' series. Any other key is matched exactly as given.
            If (pressureType = "None") Then
                componentDeviceKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            Else
                componentDeviceKey = pressureType
            End If
            Dim signatureOp1 = Gets(_newOrdercode, "05", "01",
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined},
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined})
            Dim signatureOp2 = Gets(_newOrdercode, "07", "01",
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined},
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined})
            Dim whereConditions As New List(Of IWhereCondition)
            whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
            whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, componentDeviceKey))
            ' The actuator condition is added only when part 05, option 01 yields a non-void
            ' signature. Without it, rows with any actuator value can match, which makes multiple
            ' matches, and so an empty result, more likely.
            If (signatureOp1 IsNot Nothing AndAlso signatureOp1.State <> AccessStateSignature.Void) Then
                whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, signatureOp1.SignaturKey))
            End If
            If (signatureOp2 IsNot Nothing AndAlso signatureOp2.State <> AccessStateSignature.Void) Then
                ' The signal key is mapped case-insensitively: "open" becomes "NO" and "Closed"
                ' becomes "NZ". Any other key adds no signal condition.
                If (String.Compare("OPEN", signatureOp2.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0) Then
                    whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
                ElseIf (String.Compare("CLOSED", signatureOp2.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0) Then
                    whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If
            End If
            Dim deviceComponentData = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(whereConditions.ToArray))
            ' If two rows match, for example because no actuator or signal condition was added,
            ' the name is empty rather than taken from the first row.
            If (deviceComponentData.Count = 1) Then
                controllerdevicename = translator.Translate(deviceComponentData.FirstOrDefault.Controller)
            Else
                controllerdevicename = String.Empty
            End If
            Return controllerdevicename
        End Get
    End Property

    ''' <summary>
    ''' Builds the same filter as Controller from the same order code parts. It returns the
    ''' translated Actuator column of the single matching row, or an empty string for zero or
    ''' several matches.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim componentDeviceKey As String
            Dim actuatordevicename As String
            ' Part 04, option 01 and its current signature must exist. The key "None" is replaced
            ' by an empty string for "LVC" series and by a single space for all others.
            Dim pressureType = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If (pressureType = "None") Then
                componentDeviceKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            Else
                componentDeviceKey = pressureType
            End If
            Dim signatureOp1 = Gets(_newOrdercode, "05", "01",
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined},
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined})
            Dim signatureOp2 = Gets(_newOrdercode, "07", "01",
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined},
                                        New List(Of AccessState) From {AccessState.Shown, AccessState.Undefined})
            Dim whereConditions As New List(Of IWhereCondition)
            whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
            whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, componentDeviceKey))
            If (signatureOp1 IsNot Nothing AndAlso signatureOp1.State <> AccessStateSignature.Void) Then
                whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, signatureOp1.SignaturKey))
            End If
            ' Same signal mapping as in Controller: "OPEN" filters on "NO" and "CLOSED" on "NZ",
            ' both case-insensitive. Other keys leave the signal option unconstrained.
            If (signatureOp2 IsNot Nothing AndAlso signatureOp2.State <> AccessStateSignature.Void) Then
                If (String.Compare("OPEN", signatureOp2.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0) Then
                    whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
                ElseIf (String.Compare("CLOSED", signatureOp2.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0) Then
                    whereConditions.Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If
            End If
            Dim deviceComponentData = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(whereConditions.ToArray))
            If (deviceComponentData.Count = 1) Then
                actuatordevicename = translator.Translate(deviceComponentData.FirstOrDefault.Actuator)
            Else
                actuatordevicename = String.Empty
            End If
            Return actuatordevicename
        End Get
    End Property

#End Region

End Class
