' Two order-code-specific data classes, each deriving from SpezificVariControlDataBase and reading
' the shared order code held in the base field _newOrdercode. Each class decides whether a media
' item belongs to the current configuration, optionally combined with a silencer series, and
' builds a four-column DataTable of translated rows from the order code's parts and options.
' Controller and Actuator query the legacy components-for-series data through Tools.Zalnero,
' filtering on series, control component and, where allowed, actuator. CreateOptionsTable reads
' Controller and Actuator while handling part "04", so every visible option there triggers fresh
' lookups.
Imports System.Linq
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.Silencers.Data

<Serializable, Runtime.Serialization.DataContract>
Public Class TvlkVariLabData

    Inherits SpezificVariControlDataBase

    ''' <summary>
    ''' Passes the fixed values 30 and 195 to the base constructor; how they are used is decided by
    ''' the base class.
    ''' </summary>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 30, 195)
    End Sub

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Always reports no cladding and the setter discards the value, so assigning True has no
    ''' effect on this class.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Only images can be valid; any other media type falls through the Select and returns False.
    ''' With SerieAlias "A" and silencer series "B", the photo keys "A", "B" and "A+B" are accepted.
    ''' Without silencer data, only "A" is accepted.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim isValid As Boolean = False

        Select Case medium.Type

            Case MediaType.Image

                If medium.PhotoKey = _newOrdercode.SerieAlias Then
                    isValid = True
                End If

                ' The silencer-only and combined "alias+series" keys are checked only when
                ' silencer data is supplied.
                If silencerData IsNot Nothing Then

                    If medium.PhotoKey = silencerData.Series Then
                        isValid = True
                    End If

                    If medium.PhotoKey = _newOrdercode.SerieAlias & "+" & silencerData.Series Then
                        isValid = True
                    End If

                End If

        End Select

        Return isValid
    End Function

    ''' <summary>
    ''' Rows are added in the order GetParts returns the parts, and every row carries 0 in the
    ''' OrderCodePart column.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim dt As New DataTable("OCOptionsTable")
        ' Each row array added below must follow this column order: Titel, Part, Text,
        ' OrderCodePart.
        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        For Each part As IOrderCodePart In _newOrdercode.GetParts()

            Select Case part.Key

                ' Size rows use the fixed translated title "Size", put the signature presentation
                ' in Part and the option title in Text, which is the reverse of the other
                ' branches.
                Case "02" ' Größen

                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.CurrentSignature IsNot Nothing AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                            dt.Rows.Add(New Object() {translation.Translate("Size"), translation.Translate(option_.CurrentSignature.Presentation), translation.Translate(option_.Title), 0})
                        End If
                    Next

                ' For each visible option a row is added, then Controller and Actuator are
                ' evaluated, each running a database query. The two component rows are added only
                ' when both are non-empty. Several visible options therefore repeat the component
                ' rows.
                Case "04" ' Regelgeräte

                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.CurrentSignature IsNot Nothing AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                            dt.Rows.Add(New Object() {translation.Translate(option_.Title), translation.Translate(option_.CurrentSignature.Presentation), "", 0})

                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                dt.Rows.Add(New Object() {translation.Translate("Controller"), "", Controller, 0})
                                dt.Rows.Add(New Object() {translation.Translate("UIActuator"), "", Actuator, 0})
                            End If

                        End If
                    Next

                ' Only options whose access state is Undefined or Releasable are shown. The row
                ' title comes from the part title rather than from the option title.
                Case "05" ' Antrieb
                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_ IsNot Nothing AndAlso {AccessState.Undefined, AccessState.Releasable}.Contains(option_.AccessState) Then
                            If option_.CurrentSignature IsNot Nothing AndAlso {AccessState.Undefined, AccessState.Releasable}.Contains(option_.AccessState) Then
                                Dim signature = option_.CurrentSignature
                                If signature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(signature.Presentation) Then
                                    dt.Rows.Add(New Object() {translation.Translate(part.Title), translation.Translate(option_.CurrentSignature.Presentation), translation.Translate(option_.CurrentSignature.Title), 0})
                                End If
                            End If
                        End If
                    Next

                ' All remaining presentations are joined with "-" into a single row. For example,
                ' "100" and "500" give "100-500". If no option passes the filter, no row is added.
                Case "08" ' Minimal- und Maximalvolumen separat auslesen:

                    Dim keys As New List(Of String)
                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.AccessState <> AccessState.Deleted AndAlso option_.CurrentSignature IsNot Nothing AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                            keys.Add(option_.CurrentSignature.Presentation)
                        End If
                    Next

                    If keys.Count > 0 Then
                        dt.Rows.Add(New Object() {translation.Translate("min.-max. Volumeflow"), String.Join("-", keys), "", 0})
                    End If

                ' This branch skips deleted options, the "Showoperatingvalues" option, the
                ' presentation "Undefined", hidden signatures and empty presentations. It does not
                ' look at the part's own access state.
                Case Else
                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.CurrentSignature IsNot Nothing AndAlso option_.AccessState <> AccessState.Deleted AndAlso option_.Title <> "Showoperatingvalues" AndAlso option_.CurrentSignature.Presentation <> "Undefined" AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                            dt.Rows.Add(New Object() {translation.Translate(option_.Title), translation.Translate(option_.CurrentSignature.Presentation), translation.Translate(option_.CurrentSignature.Title), 0})
                        End If
                    Next
            End Select

        Next

        Return dt
    End Function

    ''' <summary>
    ''' Returns the option's current signature only when the part exists with an access state in the
    ''' first list and the option exists with a state in the second list; otherwise it returns
    ''' Nothing. GetPart and GetOption are each called twice.
    ''' </summary>
    Private Function Gets(oc As IOrderCode, partKey As String, optionKey As String, validAccessStatesPart As List(Of AccessState), validAccessStatesOption As List(Of AccessState)) As ISignature

        Dim result As ISignature = Nothing

        Dim part As IOrderCodePart = Nothing
        Dim option_ As IOrderCodeOption = Nothing

        If oc.GetPart(partKey) IsNot Nothing Then
            part = oc.GetPart(partKey)

            If validAccessStatesPart.Contains(part.AccessState) AndAlso part.GetOption(optionKey) IsNot Nothing Then
                option_ = part.GetOption(optionKey)

                If validAccessStatesOption.Contains(option_.AccessState) Then
                    result = option_.CurrentSignature
                End If

            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Expects part "04", option "01" and its current signature to be present, because their
    ''' members are read without Nothing checks. The control component is matched on the signature
    ''' key, not on the presentation.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get

            Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            Dim controlMode = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey

            ' A "None" key is turned into "" for series starting with "LVC" and into a single
            ' space for all other series. The ControlComponent condition is an exact match, so the
            ' stored value must equal that string.
            If controlMode = "None" Then
                If _newOrdercode.Serie.StartsWith("LVC") Then
                    controlMode = ""
                Else
                    controlMode = " "
                End If
            End If

            ' The actuator condition is added only when part "05" and option "01" are both
            ' Undefined or Releasable and the signature is not hidden. Otherwise, only series and
            ' control component are filtered.
            Dim ucSignature = Gets(_newOrdercode, "05", "01", New List(Of AccessState) From {AccessState.Undefined, AccessState.Releasable}, New List(Of AccessState) From {AccessState.Undefined, AccessState.Releasable})

            Dim wcs As New List(Of DataConditions.Interfaces.IWhereCondition)
            wcs.Add(New DataConditions.Implementations.EqualCondition(Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
            wcs.Add(New DataConditions.Implementations.EqualCondition(Models.VFC_ComponentsForSeriesLegacy.Column.ControlComponent, controlMode))

            If ucSignature IsNot Nothing AndAlso ucSignature.State <> AccessStateSignature.Hidden Then
                wcs.Add(New DataConditions.Implementations.EqualCondition(Models.VFC_ComponentsForSeriesLegacy.Column.Actuator, ucSignature.SignaturKey))
            End If

            ' The series condition uses Serie here, whereas TvmVariData filters on SerieAlias.
            Dim cmps = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New DataConditions.Implementations.AndCondition(wcs.ToArray()))

            ' Exactly one matching row is required. Zero or several matches give an empty string,
            ' which in turn suppresses the component rows in CreateOptionsTable.
            If cmps.Count() = 1 Then
                Return translation.Translate(cmps.FirstOrDefault().Controller)
            Else
                Return String.Empty
            End If

        End Get
    End Property

    ''' <summary>
    ''' Applies the same control-mode mapping as Controller but never adds an actuator condition.
    ''' The query can therefore match several rows and return empty even when the narrower
    ''' Controller query finds exactly one.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get

            Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            Dim controlMode = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey

            If controlMode = "None" Then
                If _newOrdercode.Serie.StartsWith("LVC") Then
                    controlMode = ""
                Else
                    controlMode = " "
                End If
            End If

            Dim cmps = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New DataConditions.Implementations.AndCondition(New DataConditions.Interfaces.IWhereCondition() {
                                  New DataConditions.Implementations.EqualCondition(Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie),
                                  New DataConditions.Implementations.EqualCondition(Models.VFC_ComponentsForSeriesLegacy.Column.ControlComponent, controlMode)}))

            ' Both this property and Controller return translated text; TvmVariData returns the
            ' stored values untranslated.
            If cmps.Count() = 1 Then
                Return translation.Translate(cmps.FirstOrDefault().Actuator)
            Else
                Return String.Empty
            End If

        End Get
    End Property

End Class

<Serializable, Runtime.Serialization.DataContract>
Public Class TvmVariData

    Inherits SpezificVariControlDataBase

    ''' <summary>
    ''' Passes the fixed values 50 and 100 to the base constructor.
    ''' </summary>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 50, 100)
    End Sub

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Each access runs a new query through GetControlComponent. A missing match yields an empty
    ''' string.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim component = GetControlComponent()
            If component Is Nothing Then Return String.Empty
            Return component.Controller
        End Get
    End Property

    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim component = GetControlComponent()
            If component Is Nothing Then Return String.Empty
            Return component.Actuator
        End Get
    End Property

    ''' <summary>
    ''' An image matches when its key equals the part "01" presentation. With silencer data it also
    ''' matches "presentation+series" or the silencer series alone: with presentation "X" and series
    ''' "S", the keys "X", "X+S" and "S" pass. A 2D drawing is valid when its key starts with
    ''' "TVM-DocDgm". All other types are invalid.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim isValid As Boolean = False

        Select Case medium.Type

            Case MediaType.Image
                If medium.PhotoKey = _newOrdercode.GetPart("01").CurrentPresentation Then

                    isValid = True

                ElseIf silencerData IsNot Nothing AndAlso (medium.PhotoKey = String.Format("{0}+{1}", _newOrdercode.GetPart("01").CurrentPresentation, silencerData.Series) OrElse medium.PhotoKey = silencerData.Series) Then

                    isValid = True

                End If

            Case MediaType.Drawing2d

                isValid = medium.PhotoKey.StartsWith("TVM-DocDgm")

        End Select

        Return isValid
    End Function

    ''' <summary>
    ''' Follows the same layout as TvlkVariLabData's table, with extra handling for the connection
    ''' row in part "04", warm and cold volume rows in part "08", and a part-level access check for
    ''' all other parts.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translation = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim dt As New DataTable("OCOptionsTable")
        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        For Each part As IOrderCodePart In _newOrdercode.GetParts()

            Select Case part.Key
                Case "02" ' Größen

                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.CurrentSignature IsNot Nothing AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                            dt.Rows.Add(New Object() {translation.Translate("Size"), translation.Translate(option_.CurrentSignature.Presentation), translation.Translate(option_.Title), 0})
                        End If
                    Next

                Case "04" ' Regelgeräte

                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.CurrentSignature IsNot Nothing AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                            dt.Rows.Add(New Object() {translation.Translate(option_.Title), translation.Translate(option_.CurrentSignature.Presentation), "", 0})

                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                dt.Rows.Add(New Object() {translation.Translate("Controller"), "", Controller, 0})
                                dt.Rows.Add(New Object() {translation.Translate("UIActuator"), "", Actuator, 0})

                                ' The base ControlMode is compared with the translated
                                ' "BM0-J6_Connection" text, so the match depends on that
                                ' translation in the current language.
                                If Not String.IsNullOrEmpty(ControlMode) AndAlso Me.ControlMode = translation.Translate("BM0-J6_Connection") Then
                                    dt.Rows.Add(New Object() {translation.Translate("Connection"), "", translation.Translate("BM0-J6_Connection"), 0})
                                End If

                            End If

                        End If
                    Next

                Case "05" ' Antrieb
                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_ IsNot Nothing AndAlso {AccessState.Undefined, AccessState.Releasable}.Contains(option_.AccessState) Then
                            If option_.CurrentSignature IsNot Nothing AndAlso {AccessState.Undefined, AccessState.Releasable}.Contains(option_.AccessState) Then
                                Dim signature = option_.CurrentSignature
                                If signature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(signature.Presentation) Then
                                    dt.Rows.Add(New Object() {translation.Translate(part.Title), translation.Translate(option_.CurrentSignature.Presentation), translation.Translate(option_.CurrentSignature.Title), 0})
                                End If
                            End If
                        End If
                    Next

                ' Options with keys 1 to 4 supply the volume values and key 5 supplies a suffix;
                ' other keys are ignored. CInt requires every non-deleted, visible option key to
                ' be numeric.
                Case "08" '  Min- und Maximalvolumenströme:

                    Dim keys As New List(Of String)
                    Dim keyCold As String = String.Empty

                    For Each option_ As IOrderCodeOption In part.GetOptions()
                        If option_.AccessState <> AccessState.Deleted AndAlso option_.CurrentSignature IsNot Nothing AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then

                            Select Case CInt(option_.Key)
                                Case 1 To 4
                                    keys.Add(option_.CurrentSignature.Presentation)

                                Case 5
                                    keyCold = option_.CurrentSignature.Presentation
                            End Select
                        End If
                    Next
                    ' Two values give one row. Four values give a warm row from the first pair and
                    ' a cold row from the second, both suffixed with keyCold. For example, "100",
                    ' "400", "150", "450" with suffix "k" give "100-400 k" and "150-450 k". Counts
                    ' of 0, 1 or 3 add no row.
                    Select Case keys.Count

                        Case 2
                            Dim tmp = String.Format("{0} {1}", String.Join("-", keys), keyCold)
                            dt.Rows.Add(New Object() {translation.Translate("min.-max. Volumeflow"), tmp, "", 0})

                        Case 4
                            Dim tmp1 = String.Format("{0} {1}", String.Join("-", keys.GetRange(0, 2)), keyCold)
                            dt.Rows.Add(New Object() {translation.Translate("min.-max. Volumeflow warm"), tmp1, "", 0})

                            Dim tmp2 = String.Format("{0} {1}", String.Join("-", keys.GetRange(2, 2)), keyCold)
                            dt.Rows.Add(New Object() {translation.Translate("min.-max. Volumeflow cold"), tmp2, "", 0})

                    End Select

                ' Unlike TvlkVariLabData, a part outside the listed keys is skipped entirely
                ' unless its own access state is Undefined or Releasable.
                Case Else
                    If part.AccessState = AccessState.Undefined OrElse part.AccessState = AccessState.Releasable Then
                        For Each option_ As IOrderCodeOption In part.GetOptions()
                            If option_.CurrentSignature IsNot Nothing AndAlso option_.AccessState <> AccessState.Deleted AndAlso option_.Title <> "Showoperatingvalues" AndAlso option_.CurrentSignature.Presentation <> "Undefined" AndAlso option_.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option_.CurrentSignature.Presentation) Then
                                dt.Rows.Add(New Object() {translation.Translate(option_.Title), translation.Translate(option_.CurrentSignature.Presentation), translation.Translate(option_.CurrentSignature.Title), 0})
                            End If
                        Next
                    End If

            End Select

        Next

        Return dt

    End Function

    ''' <summary>
    ''' Builds an AND condition starting from SerieAlias and takes the first matching row. When
    ''' several rows match, the query order decides which one is used; no match returns Nothing.
    ''' </summary>
    Private Function GetControlComponent() As LabControlComponentData
        Dim result As LabControlComponentData = Nothing

        Dim wcs As New List(Of DataConditions.Interfaces.IWhereCondition)
        wcs.Add(New DataConditions.Implementations.EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.SerieAlias))

        Dim controlMode = _newOrdercode.GetPart("04").GetOption("01")
        ' The control component condition is added only for an Undefined or Releasable option.
        ' Otherwise the control component is not filtered at all.
        If controlMode.AccessState = AccessState.Undefined OrElse controlMode.AccessState = AccessState.Releasable Then

            If controlMode.CurrentSignature.SignaturKey = "None" Then
                ' The "LVC" prefix test reads Serie, even though the series condition above
                ' filters on SerieAlias.
                If _newOrdercode.Serie.StartsWith("LVC") Then
                    wcs.Add(New DataConditions.Implementations.EqualCondition(VFC_ComponentsForSeriesLegacy.Column.ControlComponent, ""))
                Else
                    wcs.Add(New DataConditions.Implementations.EqualCondition(VFC_ComponentsForSeriesLegacy.Column.ControlComponent, " "))
                End If
            Else
                ' Apart from "None", the control component is matched by presentation here,
                ' whereas TvlkVariLabData matches by signature key.
                wcs.Add(New DataConditions.Implementations.EqualCondition(VFC_ComponentsForSeriesLegacy.Column.ControlComponent, controlMode.CurrentPresentation))
            End If
        End If

        Dim uc = _newOrdercode.GetPart("05").GetOption("01")
        If uc.AccessState = AccessState.Undefined OrElse uc.AccessState = AccessState.Releasable Then
            ' The actuator is matched with a Like condition using placeholders on both sides, so
            ' any stored actuator that contains the presentation qualifies.
            wcs.Add(New DataConditions.Implementations.LikeCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, uc.CurrentPresentation, DataConditions.Implementations.LikePlaceholder.Both))
        End If

        Dim cmp As VFC_ComponentsForSeriesLegacy = Tools.Zalnero.GetLegacy_VFC_ComponentsForSeries(New DataConditions.Implementations.AndCondition(wcs.ToArray())).FirstOrDefault()
        If cmp IsNot Nothing Then
            ' Copies only the control component, controller and actuator into the result object
            ' that Controller and Actuator read.
            result = New LabControlComponentData(cmp.ControlComponent, cmp.Controller, cmp.Actuator)
        End If

        Return result
    End Function

End Class
