' Supplies the lab-control data for one product series: fixed answers for silencer, cladding and
' constant volume flow, a medium check, an options table, and controller and actuator names.
' CreateOptionsTable walks every part of _newOrdercode and turns visible option signatures into
' translated rows, with rules per part key. For part "04" it also reads Controller and Actuator.
' Those two properties build the same equality conditions from parts "04", "05" and "07", query
' the legacy component table through Zalnero, and return a translated field only when exactly one
' row matches.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports System.Runtime.Serialization
Imports Tools
Imports DV = CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy

''' <summary>
''' Marked for both classic and data-contract serialization. Every member shown here is computed
''' from the inherited _newOrdercode rather than from stored fields.
''' </summary>
<Serializable>
<DataContract()>
Public Class VmeVariData
    Inherits SpezificVariControlDataBase


    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' Passes the order code and sub-position flag on to the base, together with the fixed
        ' values 45 and 10100.
        MyBase.New(ordercode, isSubPosition, 45, 10100)


    End Sub


#Region "Properties"

    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            ' True unless the signature key of option "01" in part "04" is exactly "None"
            ' (case-sensitive). It assumes that part, option and current signature all exist.
            Return Not _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey = "None"
        End Get
    End Property

    ''' <summary>
    ''' Silencers are never offered for this series, so DefaultSilencerFilter below is empty as
    ''' well.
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
    ''' The setter discards the value, so reads return False even after an assignment.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Set(value As Boolean)
            'do nothing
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

#End Region 'Properties


#Region "Methods"
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        ' A medium matches only when its PhotoKey equals the series alias, ignoring case. Any
        ' other key, including an empty one, is rejected unless the alias is equally empty.
        Return String.Compare(medium.PhotoKey, _newOrdercode.SerieAlias, StringComparison.OrdinalIgnoreCase) = 0
    End Function


    ''' <summary>
    ''' Builds a four-column table of translated rows, one or more per visible option. Rows keep the
    ''' order of the parts and then of their options.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As System.Data.DataTable
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim table As New System.Data.DataTable("OCOptionsTable")
        With table.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            ' Every row added below puts 0 into this column.
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        For Each ocp As IOrderCodePart In _newOrdercode.GetParts()
            Select Case ocp.Key
                ' A presentation containing "x" is split at its first "x". For example, "300x200"
                ' gives a Width row with "300" and a Height row with "200". Without an "x", a
                ' single row is added with the option title as Text.
                Case "02" ' rectangle

                    For Each ocpo As IOrderCodeOption In ocp.GetOptions()
                        If Not ocpo.CurrentSignature Is Nothing AndAlso Not ocpo.CurrentSignature.State = AccessStateSignature.Hidden _
                                    AndAlso Not String.IsNullOrEmpty(ocpo.CurrentSignature.Presentation) Then
                            If ocpo.CurrentSignature.Presentation.Contains("x") Then
                                Dim width As String = ocpo.CurrentSignature.Presentation.Substring(0, ocpo.CurrentSignature.Presentation.IndexOf("x"))
                                Dim height As String = ocpo.CurrentSignature.Presentation.Substring(ocpo.CurrentSignature.Presentation.IndexOf("x") + 1)
                                table.Rows.Add(translator.Translate("Size"), translator.Translate(width), translator.Translate("Width"), 0)
                                table.Rows.Add(translator.Translate("Size"), translator.Translate(height), translator.Translate("Height"), 0)
                            Else
                                table.Rows.Add(translator.Translate("Size"), translator.Translate(ocpo.CurrentSignature.Presentation), translator.Translate(ocpo.Title), 0)
                            End If
                        End If
                    Next
                ' Each visible option adds a row with its title and presentation and an empty
                ' Text. If both Actuator and Controller resolve to non-empty names, two more rows
                ' follow. This repeats for every visible option, and each property read runs its
                ' own lookup.
                Case "04"
                    For Each ocpo As IOrderCodeOption In ocp.GetOptions()
                        If Not ocpo.CurrentSignature Is Nothing AndAlso Not ocpo.CurrentSignature.State = AccessStateSignature.Hidden _
                                    AndAlso Not String.IsNullOrEmpty(ocpo.CurrentSignature.Presentation) Then
                            table.Rows.Add(translator.Translate(ocpo.Title), translator.Translate(ocpo.CurrentSignature.Presentation), "", 0)
                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                table.Rows.Add(translator.Translate("Controller"), "", Controller, 0)
                                table.Rows.Add(translator.Translate("UIActuator"), "", Actuator, 0)
                            End If
                        End If
                    Next
                ' Options must be Open or OpenReadOnly, carry a signature that is not Hidden, and
                ' have a non-empty presentation. The Titel column takes the part title, not the
                ' option title.
                Case "05" ' connection type
                    For Each ocpo As IOrderCodeOption In ocp.GetOptions()
                        If Not ocpo Is Nothing AndAlso {AccessState.Open, AccessState.OpenReadOnly}.Contains(ocpo.AccessState) _
                            AndAlso Not ocpo.CurrentSignature Is Nothing AndAlso {AccessState.Open, AccessState.OpenReadOnly}.Contains(ocpo.AccessState) Then
                            Dim xx As ISignature = ocpo.CurrentSignature
                            If Not xx.State = AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(xx.Presentation) Then
                                table.Rows.Add(translator.Translate(ocp.Title), translator.Translate(ocpo.CurrentSignature.Presentation), translator.Translate(ocpo.CurrentSignature.Title), 0)
                            End If
                            xx = Nothing
                        End If
                    Next
                ' Only the signature title is shown, in the Text column. The Part column stays
                ' empty, and Hidden signatures are not filtered out here.
                Case "07" ' control element size
                    For Each ocpo As IOrderCodeOption In ocp.GetOptions()
                        If Not ocpo Is Nothing AndAlso {AccessState.Open, AccessState.OpenReadOnly}.Contains(ocpo.AccessState) _
                            AndAlso Not ocpo.CurrentSignature Is Nothing AndAlso {AccessState.Open, AccessState.OpenReadOnly}.Contains(ocpo.AccessState) Then
                            If Not String.IsNullOrEmpty(ocpo.CurrentSignature.Presentation) Then
                                table.Rows.Add(translator.Translate(ocpo.Title), "", translator.Translate(ocpo.CurrentSignature.Title), 0)
                            End If
                        End If
                    Next
                ' Part "08" adds no rows at all.
                Case "08"
                ' Every other part uses the open-access filter but skips the presentation
                ' "Undefined". Signature Hidden state is not checked in this branch.
                Case Else
                    For Each ocpo As IOrderCodeOption In ocp.GetOptions()
                        If Not ocpo Is Nothing AndAlso {AccessState.Open, AccessState.OpenReadOnly}.Contains(ocpo.AccessState) _
                            AndAlso Not ocpo.CurrentSignature Is Nothing AndAlso {AccessState.Open, AccessState.OpenReadOnly}.Contains(ocpo.AccessState) Then
                            Dim xx As ISignature = ocpo.CurrentSignature
                            If Not String.IsNullOrEmpty(xx.Presentation) AndAlso Not xx.Presentation = "Undefined" Then
                                table.Rows.Add(translator.Translate(ocpo.Title), translator.Translate(xx.Presentation), translator.Translate(xx.Title), 0)
                            End If
                            xx = Nothing
                        End If
                    Next

            End Select
        Next
        Return table

    End Function

    ''' <summary>
    ''' Returns the current signature of the given option only if the part exists, its access state
    ''' is in validAccessStatesPart, the option exists, and its access state is in
    ''' validAccessStatesOption. Otherwise it returns Nothing. A returned signature may still be
    ''' Hidden, so callers check that themselves.
    ''' </summary>
    Private Function Gets(oc As IOrderCode, partKey As String, optionKey As String, validAccessStatesPart As List(Of AccessState), validAccessStatesOption As List(Of AccessState)) As ISignature
        Dim iSigny As ISignature = Nothing
        Dim iOcpart As IOrderCodePart = Nothing
        Dim iOcOPt As IOrderCodeOption = Nothing
        If Not oc.GetPart(partKey) Is Nothing Then
            iOcpart = oc.GetPart(partKey)
            If validAccessStatesPart.Contains(iOcpart.AccessState) _
                AndAlso Not iOcpart.GetOption(optionKey) Is Nothing Then
                iOcOPt = iOcpart.GetOption(optionKey)
                If validAccessStatesOption.Contains(iOcOPt.AccessState) Then iSigny = iOcOPt.CurrentSignature

            End If
        End If

        Return iSigny

    End Function

    ''' <summary>
    ''' Looks up the single legacy component row matching this order code and returns its translated
    ''' Controller field. It returns an empty string when zero or several rows match.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get

            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim ControllerPart = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey


            ' "None" becomes an empty string for series starting with "LVC" and a single space for
            ' other series, so the value matches how those series store "no controller".
            If ControllerPart = "None" Then
                ControllerPart = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If
            ' Option "01" of part "05" supplies the actuator size and option "01" of part "07"
            ' supplies the signal position. Either is Nothing when its part or option is missing
            ' or not open.
            Dim signySize As ISignature = Gets(_newOrdercode, "05", "01", {AccessState.Open, AccessState.OpenReadOnly}.ToList, {AccessState.Open, AccessState.OpenReadOnly}.ToList)
            Dim signyTop As ISignature = Gets(_newOrdercode, "07", "01", {AccessState.Open, AccessState.OpenReadOnly}.ToList, {AccessState.Open, AccessState.OpenReadOnly}.ToList)



            Dim whereConditions As New List(Of IWhereCondition)
            whereConditions.Add(New EqualCondition(DV.Column.Series, _newOrdercode.Serie))
            whereConditions.Add(New EqualCondition(DV.Column.Controller, ControllerPart))
            ' A missing or Hidden size signature adds no Actuator condition, so the query matches
            ' more rows. The result is then only returned if exactly one row is left.
            If Not signySize Is Nothing AndAlso Not signySize.State = AccessStateSignature.Hidden Then whereConditions.Add(New EqualCondition(DV.Column.Actuator, signySize.SignaturKey))
            If Not signyTop Is Nothing AndAlso Not signyTop.State = AccessStateSignature.Hidden Then
                ' Signal keys are mapped case-insensitively: "OPEN" filters SignalOption "NO" and
                ' "CLOSED" filters "NZ". Any other key adds no condition.
                If String.Compare("OPEN", signyTop.SignaturKey, System.StringComparison.OrdinalIgnoreCase) = 0 Then
                    whereConditions.Add(New EqualCondition(DV.Column.SignalOption, "NO"))
                ElseIf String.Compare("CLOSED", signyTop.SignaturKey, System.StringComparison.OrdinalIgnoreCase) = 0 Then
                    whereConditions.Add(New EqualCondition(DV.Column.SignalOption, "NZ"))
                End If

            End If


            ' All collected conditions must hold together.
            Dim controllerComponents = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(whereConditions.ToArray))
            ' Exactly one match is required. For example, if two rows differ only in SignalOption
            ' and part "07" is closed, Count() is 2 and the result is empty.
            If controllerComponents.Count() = 1 Then
                Return translator.Translate(controllerComponents.FirstOrDefault().Controller)
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Uses the same conditions as Controller but returns the translated Actuator field. Changes to
    ''' the filter logic must be made in both properties to keep them in step.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim ControllerPart = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If ControllerPart = "None" Then
                ControllerPart = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If

            Dim signySize As ISignature = Gets(_newOrdercode, "05", "01", {AccessState.Open, AccessState.OpenReadOnly}.ToList, {AccessState.Open, AccessState.OpenReadOnly}.ToList)
            Dim signyTop As ISignature = Gets(_newOrdercode, "07", "01", {AccessState.Open, AccessState.OpenReadOnly}.ToList, {AccessState.Open, AccessState.OpenReadOnly}.ToList)

            Dim whereConditions As New List(Of IWhereCondition)
            whereConditions.Add(New EqualCondition(DV.Column.Series, _newOrdercode.Serie))
            whereConditions.Add(New EqualCondition(DV.Column.Controller, ControllerPart))
            If Not signySize Is Nothing AndAlso Not signySize.State = AccessStateSignature.Hidden Then whereConditions.Add(New EqualCondition(DV.Column.Actuator, signySize.SignaturKey))
            If Not signyTop Is Nothing AndAlso Not signyTop.State = AccessStateSignature.Hidden Then
                If String.Compare("OPEN", signyTop.SignaturKey, System.StringComparison.OrdinalIgnoreCase) = 0 Then
                    whereConditions.Add(New EqualCondition(DV.Column.SignalOption, "NO"))
                ElseIf String.Compare("CLOSED", signyTop.SignaturKey, System.StringComparison.OrdinalIgnoreCase) = 0 Then
                    whereConditions.Add(New EqualCondition(DV.Column.SignalOption, "NZ"))
                End If

            End If
            Dim controllerComponents = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(whereConditions.ToArray))
            If controllerComponents.Count() = 1 Then
                Return translator.Translate(controllerComponents.FirstOrDefault().Actuator)
            End If
            Return String.Empty
        End Get
    End Property


#End Region 'Methods

End Class
