' Supplies lab-control data for one order code: it decides which photos may be shown for the
' current configuration and silencer, builds a translated table of the selected options, and
' reports the controller and actuator found for the series. Every member reads the order code held
' in the inherited _newOrdercode field. The signature key of part 04 option 01 tells whether a
' control component is chosen. That key drives HasControllerComponent, Controller and Actuator.
' CreateOptionsTable reads Controller and Actuator while listing part 04, so the component lookup
' can run several times for one table.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.UI
Imports System.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Resources
Imports CYSADEX.Core.Service
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Media
Imports CommonServiceLocator
Imports CYSADEX.Core

<Serializable, DataContract()>
Public Class RnRnsConstData

    Inherits SpezificVariControlDataBase

    ''' <summary>
    ''' Hands the order code and subposition flag to the base constructor together with the fixed
    ''' values 11 and 1400, which the base constructor consumes.
    ''' </summary>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 11, 1400)
    End Sub

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    Public Overrides ReadOnly Property HasControllerComponent() As Boolean
        Get
            ' True for every signature key of part 04 option 01 other than "None". Controller and
            ' Actuator read the same key, so a change to its meaning affects all three members.
            Return Not _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey = "None"
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            ' A subposition whose part 01 signature key is "RNS" can never take a silencer. Main
            ' positions and all other keys follow the base rule.
            If IsSubPosition AndAlso _newOrdercode.GetPart("01").CurrentSignature.SignaturKey = "RNS" Then
                Return False
            Else
                Return MyBase.CanHaveSilencer
            End If

        End Get
    End Property

    Public Overrides Function IsMediumValid(medium As CYSADEX.Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean
        ' Starts hidden and is only ever switched to True, so the checks below act as a logical OR
        ' and their order does not change the result. Media other than photos always return False.
        Dim visible As Boolean = False

        Select Case medium.Type

            Case MediaType.Photo

                ' The length test guards Substring(0, 3), which would throw on a presentation
                ' shorter than three characters. This branch handles part 0 presentations that
                ' begin with "RNS".
                If _newOrdercode.GetPart(0).CurrentPresentation.Length > 2 AndAlso _newOrdercode.GetPart(0).CurrentPresentation.Substring(0, 3) = "RNS" Then
                    ' In this branch, photo keys are built on the series alias plus "S". For an
                    ' alias "XY", the base photo is "XYS" and the photo for a CS silencer is
                    ' "XYS+CS".
                    Dim s As String = _newOrdercode.SerieAlias & "S"
                    If medium.PhotoKey = s Then visible = True

                    If silencerData IsNot Nothing Then

                        ' Each suffix block shows a combined photo only when the silencer series
                        ' equals that suffix. With series "CF", the key s & "+CS" stays hidden.
                        ' The EndsWith test only narrows which keys reach the equality check.
                        If medium.PhotoKey.EndsWith("+CF") Then
                            If silencerData.Series = "CF" Then
                                If medium.PhotoKey = s & "+CF" Then
                                    visible = True
                                End If
                            End If
                        End If
                        If medium.PhotoKey.EndsWith("+CS") Then
                            If silencerData.Series = "CS" Then
                                If medium.PhotoKey = s & "+CS" Then
                                    visible = True
                                End If
                            End If
                        End If
                        If medium.PhotoKey.EndsWith("+CA") Then
                            If silencerData.Series = "CA" Then
                                If medium.PhotoKey = s & "+CA" Then
                                    visible = True
                                End If
                            End If
                        End If
                        ' A photo keyed by the silencer series alone is shown as well, whatever
                        ' the unit's own series.
                        If medium.PhotoKey = silencerData.Series Then visible = True
                    End If

                Else
                    ' Presentations that do not start with "RNS" split on cladding. Cladded units
                    ' use the "D" variants of the keys, and non-cladded units use the plain series
                    ' alias.
                    If HasCladding Then
                        ' With the length fixed at 3, this is an exact match on "RND". The
                        ' combined photos below are instead built from the series alias plus "D",
                        ' for example alias & "D+CA" for a CA silencer.
                        If medium.PhotoKey.Length = 3 AndAlso medium.PhotoKey.Substring(0, 3) = "RND" Then
                            visible = True
                        End If
                        If silencerData IsNot Nothing Then

                            If medium.PhotoKey.EndsWith("+CF") Then

                                If silencerData.Series = "CF" Then

                                    If medium.PhotoKey = _newOrdercode.SerieAlias & "D+CF" Then
                                        visible = True
                                    End If
                                End If
                            End If
                            If medium.PhotoKey.EndsWith("+CS") Then
                                If silencerData.Series = "CS" Then
                                    If medium.PhotoKey = _newOrdercode.SerieAlias & "D+CS" Then
                                        visible = True
                                    End If
                                End If
                            End If
                            If medium.PhotoKey.EndsWith("+CA") Then
                                If silencerData.Series = "CA" Then
                                    If medium.PhotoKey = _newOrdercode.SerieAlias & "D+CA" Then
                                        visible = True
                                    End If
                                End If
                            End If
                            If medium.PhotoKey = silencerData.Series Then visible = True
                        End If
                    Else

                        ' Non-cladded units accept the plain series alias, and alias & "+CF",
                        ' "+CS" or "+CA" when that suffix equals the silencer series.
                        If medium.PhotoKey = _newOrdercode.SerieAlias Then visible = True

                        If silencerData IsNot Nothing Then

                            If medium.PhotoKey.EndsWith("+CF") Then
                                If silencerData.Series = "CF" Then
                                    If medium.PhotoKey = _newOrdercode.SerieAlias & "+CF" Then
                                        visible = True
                                    End If
                                End If
                            End If
                            If medium.PhotoKey.EndsWith("+CS") Then
                                If silencerData.Series = "CS" Then
                                    If medium.PhotoKey = _newOrdercode.SerieAlias & "+CS" Then
                                        visible = True
                                    End If
                                End If
                            End If
                            If medium.PhotoKey.EndsWith("+CA") Then
                                If silencerData.Series = "CA" Then
                                    If medium.PhotoKey = _newOrdercode.SerieAlias & "+CA" Then
                                        visible = True
                                    End If
                                End If
                            End If
                            If medium.PhotoKey = silencerData.Series Then visible = True

                        End If

                    End If

                End If



        End Select

        Return visible
    End Function

    ''' <summary>
    ''' Builds one row per displayable option with the columns Titel (caption), Part (selected
    ''' presentation), Text (extra text) and OrderCodePart, which is 0 in every row added here.
    ''' Parts 02, 04 and 08 get their own layouts, and every other part uses the generic form.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable

        Dim t As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim tbl As New DataTable("OCOptionsTable")

        With tbl.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Rows appear in the order GetParts returns the parts. Part-level visibility is not
        ' checked here, only option and signature visibility.
        For Each part As IOrderCodePart In _newOrdercode.GetParts

            Select Case part.Key
                Case "02"
                    'Size
                    For Each opt As IOrderCodeOption In part.GetOptions

                        ' Size rows use the fixed caption "Size" and put the option title into
                        ' Text. Unlike the generic case, only the signature's state is checked,
                        ' not the option's own AccessState.
                        If opt.CurrentSignature IsNot Nothing Then

                            If opt.CurrentSignature.State <> AccessStateSignature.Invisible Then
                                If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then

                                    tbl.Rows.Add(t.Translate("Size"), t.Translate(opt.CurrentSignature.Presentation), t.Translate(opt.Title), 0)
                                End If
                            End If
                        End If
                    Next

                Case "04"
                    'Control unit
                    For Each opt As IOrderCodeOption In part.GetOptions

                        If opt.CurrentSignature IsNot Nothing Then

                            If opt.CurrentSignature.State <> AccessStateSignature.Invisible Then
                                If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then

                                    tbl.Rows.Add(t.Translate(opt.Title), t.Translate(opt.CurrentSignature.Presentation), "", 0)

                                    ' The extra rows need both a controller and an actuator.
                                    ' Actuator is evaluated first, and Controller is not queried
                                    ' if Actuator is empty. Each property access runs its own
                                    ' lookup, so this block can query the component data up to
                                    ' four times per option.
                                    If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                        tbl.Rows.Add(t.Translate("Controller"), "", Controller, 0)
                                        tbl.Rows.Add(t.Translate("UIActuator"), "", Actuator, 0)
                                    End If
                                End If
                            End If
                        End If
                    Next

                Case "08"
                    'Volumeflow
                    Dim l As New Generic.List(Of String)
                    ' Gathers the presentations of all visible options of part 08 into one list so
                    ' they form a single range row. Presentations "100" and "400" give the row
                    ' text "100-400".
                    For Each opt As IOrderCodeOption In part.GetOptions
                        If opt.AccessState <> AccessState.Invisible Then
                            If opt.CurrentSignature IsNot Nothing Then
                                If opt.CurrentSignature.State <> AccessStateSignature.Invisible Then
                                    If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                                        l.Add(opt.CurrentSignature.Presentation)
                                    End If
                                End If
                            End If

                        End If
                    Next

                    ' No row is added when no option of part 08 is visible with a non-empty
                    ' presentation.
                    If l.Count > 0 Then
                        'Option "min.-max. Volumeflow"
                        tbl.Rows.Add(t.Translate("min.-max. Volumeflow"), String.Join("-", l), "", 0)
                    End If

                Case Else
                    'all normal option and custom options (WP1211)
                    For Each opt As IOrderCodeOption In part.GetOptions

                        If opt.CurrentSignature IsNot Nothing Then

                            If opt.AccessState <> AccessState.Invisible Then
                                ' Options titled "Showoperatingvalues" and signatures presenting
                                ' "Undefined" are never listed.
                                If opt.Title <> "Showoperatingvalues" AndAlso opt.CurrentSignature.Presentation <> "Undefined" Then
                                    If opt.CurrentSignature.State <> AccessStateSignature.Invisible Then
                                        If Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then

                                            tbl.Rows.Add(t.Translate(opt.Title), t.Translate(opt.CurrentSignature.Presentation), t.Translate(opt.CurrentSignature.Title), 0)
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    Next

            End Select
        Next

        Return tbl

    End Function


    Public Overrides ReadOnly Property Controller As String
        Get
            Dim controllerForSerie As String
            'Series including Controller
            Dim seriesIncludingController As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' The replacement value is what the ControlComponent column is matched against: an
            ' empty string for series starting with "LVC", and a single space for all others.
            If seriesIncludingController = "None" Then
                'if serie without Controller and exists if serie exists also with controller (SignaturKey = " ") return empty string
                seriesIncludingController = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If

            ' Reads the rows whose Series equals the order code's series AND whose
            ' ControlComponent equals the key computed above.
            Dim l As IEnumerable(Of CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy) = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New CYSADEX.Data.DataConditions.Implementations.AndCondition(
                New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie),
                New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.ControlComponent, seriesIncludingController)))

            Dim t As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            ' Only a unique match yields a controller name. Zero or several matches give an empty
            ' string, which also suppresses the controller and actuator rows in
            ' CreateOptionsTable.
            If l.Count = 1 Then
                controllerForSerie = t.Translate(l.FirstOrDefault.Controller)
            Else
                controllerForSerie = String.Empty
            End If

            Return controllerForSerie
        End Get
    End Property

    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim actuatorForSerie As String
            'Series including Controller
            Dim seriesIncludingController As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' Uses the same key mapping and query as Controller, so a change to one lookup has to
            ' be made in both to keep the pair consistent.
            If seriesIncludingController = "None" Then
                'if serie without Controller and exists if serie exists also with controller (SignaturKey = " ") return empty string
                seriesIncludingController = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If

            Dim l As IEnumerable(Of CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy) = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New CYSADEX.Data.DataConditions.Implementations.AndCondition(
                New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie),
                New CYSADEX.Data.DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.ControlComponent, seriesIncludingController)))

            Dim t As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            ' Only a single matching row yields the translated actuator. Otherwise the result is
            ' empty, as in Controller.
            If l.Count = 1 Then
                actuatorForSerie = t.Translate(l.FirstOrDefault.Actuator)
            Else
                actuatorForSerie = String.Empty
            End If

            Return actuatorForSerie
        End Get
    End Property

End Class
