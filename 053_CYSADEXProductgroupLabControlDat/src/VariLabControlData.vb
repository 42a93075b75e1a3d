' Three data classes attach lab-control behaviour to an order code: TvrkVariLabData,
' TvzVariLabData and TvaVariLabData, each deriving from SpezificVariControlDataBase. The
' constructor passes the order code to the base class, and the methods later read it back through
' the field _newOrdercode. IsMediumValid decides whether a photo belongs to the configured unit by
' comparing its PhotoKey with the series alias, with an optional silencer series and, for Tvz and
' Tva, with the cladding flag. CreateOptionsTable walks the order-code parts in order and turns
' the selected options into translated rows of one four-column DataTable. Each method resolves
' ITranslatingService from CommonServiceLocator on every call, so the locator must be set up
' before either method runs.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.Silencers.Data
''' <summary>
''' Variant whose constructor passes 25 where the other two classes pass 15; it always reports that
''' a silencer is possible and that no cladding exists, so its photo check has no cladding branch.
''' </summary>
<Serializable()>
<DataContract()>
Public Class TvrkVariLabData
    Inherits SpezificVariControlDataBase


    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' The base constructor receives the order code, the sub-position flag and the fixed values
        ' 25 and 1680, which are not used anywhere else in this class.
        MyBase.New(ordercode, isSubPosition, 25, 1680)
    End Sub

    ''' <summary>
    ''' Fixed at True for this variant whatever the order code holds.
    ''' </summary>
    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The getter is fixed at False and the setter discards its value, so assigning True has no
    ''' effect and reading it afterwards still gives False.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Returns True only for photos, and only when the PhotoKey equals one of three keys built from
    ''' the series alias and the silencer series. Any other media type falls through the Select and
    ''' returns False.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean

        'Check if medium has same photokey as article. If yes, it is a variant and we know args.Medium is matching.
        Dim result As Boolean = False
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Only MediaType.Photo has a case; documents and other media never match.
        Select Case medium.Type

            Case MediaType.Photo
                ' Plain unit without a silencer: with a SerieAlias of "ABC", a PhotoKey of exactly
                ' "ABC" matches.
                If CType(medium.PhotoKey, String) = CStr(_newOrdercode.SerieAlias) Then
                    result = True
                End If

                ' With a silencer whose Series is "TS" and a SerieAlias of "ABC", the keys "TS"
                ' (the silencer on its own) and "ABC+TS" (unit plus silencer) also match. Any
                ' series value is accepted here, unlike the Tvz and Tva classes, which build a
                ' combined key only for "TS". The checks are independent Ifs, so any one match
                ' sets the result to True.
                If silencerData IsNot Nothing Then

                    'TS Silencer (only right)
                    If CType(medium.PhotoKey, String) = silencerData.Series Then

                        result = True
                    End If

                    'UFD with TS Silencer(s)
                    If CType(medium.PhotoKey, String) = CStr(_newOrdercode.SerieAlias) & "+" & silencerData.Series Then

                        result = True
                    End If

                End If

        End Select

        Return result
    End Function

    ''' <summary>
    ''' Builds a fresh table on each call and never caches it, so every call reflects the current
    ''' signatures of the order code. Rows appear in the order of the parts returned by GetParts
    ''' and, inside a part, in the order of its options.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable

        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' Data table erstellen
        Dim dt As New DataTable("OCOptionsTable")

        ' Columns are Titel, Part and Text (strings) and OrderCodePart (Int32). Every row added
        ' below writes 0 into OrderCodePart.
        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' The part Key chooses the row layout; keys other than those listed share the generic Case
        ' Else handling.
        For Each ocpart As IOrderCodePart In _newOrdercode.GetParts
            Select Case ocpart.Key
                ' The size part puts the fixed label "Size" in Titel, the translated signature
                ' presentation in Part and the option title in Text. Unlike most other parts, the
                ' option's own AccessState is not checked here, only the signature state.
                Case "02"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.CurrentSignature IsNot Nothing Then
                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    ' An option with a null signature, a NotAvailable signature or
                                    ' an empty presentation adds no row.
                                    dt.Rows.Add(translationService.Translate("Size"), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.Title), 0)
                                End If
                            End If
                        End If
                    Next
                ' The Text column stays empty for this part; only the option title and its
                ' presentation are shown.
                Case "04"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.CurrentSignature IsNot Nothing Then
                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocoption.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), "", 0)
                                End If
                            End If
                        End If
                    Next
                ' For each available option that has a signature, the Controller and UIActuator
                ' rows are added when both inherited values are non-empty. Because this happens
                ' inside the option loop, two qualifying options add the pair twice. The option
                ' row itself uses the part title rather than the option title.
                Case "05"

                    For Each ocoption In ocpart.GetOptions
                        'We display Actuator and Controller calling BM0 Control non-published methods in order to Access only MasterUnit codes

                        If ocoption.AccessState <> AccessState.NotAvailable AndAlso ocoption.CurrentSignature IsNot Nothing Then

                            ' The Controller and Actuator values are written untranslated into
                            ' Text, while only the labels pass through Translate.
                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                dt.Rows.Add(translationService.Translate("Controller"), "", Controller, 0)
                                dt.Rows.Add(translationService.Translate("UIActuator"), "", Actuator, 0)
                            End If

                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    ' This row is added after the controller rows for the same
                                    ' option, so the controller rows come first in the table.
                                    dt.Rows.Add(translationService.Translate(ocpart.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
                ' Rows here leave Part empty and show the signature title in Text instead of the
                ' presentation. The loop reads CurrentSignature.Presentation without first
                ' checking that CurrentSignature is not Nothing.
                Case "07"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.AccessState <> AccessState.NotAvailable Then
                            If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                    If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                        dt.Rows.Add(translationService.Translate(ocoption.Title), "", translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                    End If
                                End If
                            End If
                        End If
                    Next

                ' All qualifying presentations of this part are collected untranslated and written
                ' as a single row, joined with "-". For example, presentations "100" and "500"
                ' give "100-500"; one value gives just that value.
                Case "08"

                    Dim ValList As New List(Of String)

                    For Each ocoption In ocpart.GetOptions
                        If ocoption.AccessState <> AccessState.NotAvailable AndAlso ocoption.CurrentSignature IsNot Nothing Then
                            If Not (ocoption.CurrentSignature.State = AccessStateSignature.NotAvailable) Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then

                                    ValList.Add(ocoption.CurrentSignature.Presentation)

                                End If
                            End If
                        End If
                    Next
                    ' When no option qualifies, no volume-flow row is written at all.
                    If ValList.Count > 0 Then

                        dt.Rows.Add(translationService.Translate("min.-max. Volumeflow"), String.Join("-", ValList), "", 0)
                    End If
                ' Generic handling skips options titled "Showoperatingvalues" and signatures whose
                ' presentation is the literal "Undefined", in addition to the usual availability
                ' and empty-presentation checks.
                Case Else
                    For Each ocoption In ocpart.GetOptions
                        ' AndAlso short-circuits, so the null check on CurrentSignature guards the
                        ' later Presentation read in this condition.
                        If Not ocoption.CurrentSignature Is Nothing AndAlso Not ocoption.AccessState = AccessState.NotAvailable AndAlso Not ocoption.Title = "Showoperatingvalues" AndAlso Not (ocoption.CurrentSignature.Presentation = "Undefined") Then
                            If Not ocoption.CurrentSignature.State = AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocoption.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
            End Select
        Next
        ' The returned table may have no rows if no part yields a qualifying option.
        Return dt
    End Function


End Class

''' <summary>
''' Variant whose photo rules depend on the inherited HasCladding flag, using the fixed cladded
''' photo key "TVZD" and a "D" suffix before "+TS".
''' </summary>
<Serializable()>
<DataContract()>
Public Class TvzVariLabData
    Inherits SpezificVariControlDataBase


    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' Same base call as the other variants, but with 15 in place of 25 and the same 1680.
        MyBase.New(ordercode, isSubPosition, 15, 1680)
    End Sub

    ''' <summary>
    ''' The result depends on HasCladding as read from the base class at call time, so the cladding
    ''' flag must be set before photos are filtered. Only photos can match.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean

        'Check if medium has same photokey as article. If yes, it is a variant and we know args.Medium is matching.
        Dim result As Boolean = False
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Select Case medium.Type

            Case MediaType.Photo
                ' With cladding, the plain series alias is not accepted; only the fixed key and
                ' silencer keys below can match.
                If HasCladding Then
                    ' A PhotoKey of exactly four characters that equals "TVZD" matches; "TVZD1"
                    ' fails the length test and "TVZ" fails the comparison.
                    If CType(medium.PhotoKey, String).Length = 4 Then

                        If CType(medium.PhotoKey, String).Substring(0, 4) = "TVZD" Then
                            result = True
                        End If
                    End If

                    ' With a "TS" silencer and a SerieAlias of "TVZ", the combined key must be
                    ' "TVZD+TS". Otherwise, through the ElseIf, a PhotoKey equal to the silencer
                    ' series on its own, such as "TS", matches. A combined key for any other
                    ' series is never accepted.
                    If silencerData IsNot Nothing Then

                        'TS silencers with cladding or lining (only right) => If we have the variant TVZD419 E as model general we have only a Picture in the eGS which is called TVZD. A Varaintfilter was necessary to show only the TS Silencer variant
                        If CType(medium.PhotoKey, String).EndsWith("+TS") AndAlso silencerData.Series = "TS" AndAlso CType(medium.PhotoKey, String) = (CStr(_newOrdercode.SerieAlias) & "D+TS") Then
                            result = True
                        ElseIf CType(medium.PhotoKey, String) = silencerData.Series Then
                            result = True
                        End If
                    End If
                Else
                    ' Without cladding, a PhotoKey equal to the series alias is the base picture
                    ' of the unit.
                    If CType(medium.PhotoKey, String) = CStr(_newOrdercode.SerieAlias) Then
                        result = True
                    End If

                    ' With a "TS" silencer and a SerieAlias of "TVZ", "TVZ+TS" matches, or "TS"
                    ' alone through the ElseIf. The EndsWith test is already implied by the full
                    ' equality that follows it.
                    If silencerData IsNot Nothing Then
                        'TS silencers (only right) => If we have the variantTVZ419 E as model general we have only a Picture in the eGS which is called TVA. A Varaintfilter was necessary to show only the TS Silencer variant
                        If CType(medium.PhotoKey, String).EndsWith("+TS") AndAlso silencerData.Series = "TS" AndAlso CType(medium.PhotoKey, String) = (CStr(_newOrdercode.SerieAlias) & "+TS") Then
                            result = True
                        ElseIf CType(medium.PhotoKey, String) = silencerData.Series Then
                            result = True
                        End If

                    End If

                End If
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Builds the same four-column layout as the other variants; it differs from TvrkVariLabData in
    ''' the extra connection row for part 05 and in the access gate on part 07.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable

        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' Data table erstellen
        Dim dt As New DataTable("OCOptionsTable")

        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Parts are processed one at a time in GetParts order, and each Case appends its rows
        ' directly to the same table.
        For Each ocpart As IOrderCodePart In _newOrdercode.GetParts
            Select Case ocpart.Key
                Case "02"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.CurrentSignature IsNot Nothing Then
                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate("Size"), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.Title), 0)
                                End If
                            End If
                        End If
                    Next
                Case "04"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.CurrentSignature IsNot Nothing Then
                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocoption.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), "", 0)
                                End If
                            End If
                        End If
                    Next
                Case "05"

                    For Each ocoption In ocpart.GetOptions
                        'We display Actuator and Controller calling BM0 Control non-published methods in order to Access only MasterUnit codes

                        If ocoption.AccessState <> AccessState.NotAvailable AndAlso ocoption.CurrentSignature IsNot Nothing Then

                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                dt.Rows.Add(translationService.Translate("Controller"), "", Controller, 0)
                                dt.Rows.Add(translationService.Translate("UIActuator"), "", Actuator, 0)
                                ' The connection row is added only when ControlMode equals the
                                ' translated text of "BM0-J6_Connection", so ControlMode has to
                                ' hold the translated string and not the key. It appears only
                                ' inside the block that needs both Controller and Actuator to be
                                ' non-empty.
                                If Not String.IsNullOrEmpty(ControlMode) AndAlso ControlMode = translationService.Translate("BM0-J6_Connection") Then
                                    dt.Rows.Add(translationService.Translate("Connection"), "", translationService.Translate("BM0-J6_Connection"), 0)
                                End If
                            End If

                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocpart.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
                Case "07"

                    ' Part 07 yields rows only when the part itself has access state A or V; for
                    ' any other part state its options are ignored entirely.
                    If ocpart.AccessState = AccessState.A OrElse ocpart.AccessState = AccessState.V Then

                        For Each ocoption In ocpart.GetOptions
                            If ocoption.AccessState <> AccessState.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                        If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                            dt.Rows.Add(translationService.Translate(ocoption.Title), "", translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                Case "08"

                    Dim ValList As New List(Of String)

                    For Each ocoption In ocpart.GetOptions
                        If ocoption.AccessState <> AccessState.NotAvailable AndAlso ocoption.CurrentSignature IsNot Nothing Then
                            If Not (ocoption.CurrentSignature.State = AccessStateSignature.NotAvailable) Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then

                                    ValList.Add(ocoption.CurrentSignature.Presentation)

                                End If
                            End If
                        End If
                    Next
                    ' As in the other variants, an empty list means no row, and the joined text is
                    ' not translated.
                    If ValList.Count > 0 Then

                        dt.Rows.Add(translationService.Translate("min.-max. Volumeflow"), String.Join("-", ValList), "", 0)
                    End If
                Case Else
                    For Each ocoption In ocpart.GetOptions
                        ' Options titled "Showoperatingvalues" never reach the table, whatever
                        ' their signature state.
                        If Not ocoption.CurrentSignature Is Nothing AndAlso Not ocoption.AccessState = AccessState.NotAvailable AndAlso Not ocoption.Title = "Showoperatingvalues" AndAlso Not (ocoption.CurrentSignature.Presentation = "Undefined") Then
                            If Not ocoption.CurrentSignature.State = AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocoption.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
            End Select
        Next
        Return dt
    End Function


End Class


''' <summary>
''' Variant whose rules match TvzVariLabData step for step, apart from the fixed cladded photo key
''' "TVAD".
''' </summary>
<Serializable()>
<DataContract()>
Public Class TvaVariLabData
    Inherits SpezificVariControlDataBase


    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' Passes 15 and 1680 to the base constructor, the same values as TvzVariLabData.
        MyBase.New(ordercode, isSubPosition, 15, 1680)
    End Sub

    ''' <summary>
    ''' Same decision order as TvzVariLabData: the cladding flag is tested first, and the silencer
    ''' checks run only when silencerData is supplied.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean

        'Check if medium has same photokey as article. If yes, it is a variant and we know args.Medium is matching.
        Dim result As Boolean = False
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Select Case medium.Type

            Case MediaType.Photo
                ' The cladding branch and the plain branch exclude each other, so a cladded unit
                ' never matches its bare series alias.
                If HasCladding Then
                    If CType(medium.PhotoKey, String).Length = 4 Then

                        ' Only the exact four-character key "TVAD" matches here, for example not
                        ' "TVAD2".
                        If CType(medium.PhotoKey, String).Substring(0, 4) = "TVAD" Then
                            result = True
                        End If
                    End If

                    If silencerData IsNot Nothing Then

                        'TS silencers with cladding or lining (only right) => If we have the variant TVAD419 E as model general we have only a Picture in the eGS which is called TVAD. A Varaintfilter was necessary to show only the TS Silencer variant
                        If CType(medium.PhotoKey, String).EndsWith("+TS") AndAlso silencerData.Series = "TS" AndAlso CType(medium.PhotoKey, String) = (CStr(_newOrdercode.SerieAlias) & "D+TS") Then
                            result = True
                        ElseIf CType(medium.PhotoKey, String) = silencerData.Series Then
                            result = True
                        End If
                    End If
                Else
                    ' For a SerieAlias of "TVA", an uncladded unit matches the PhotoKey "TVA".
                    If CType(medium.PhotoKey, String) = CStr(_newOrdercode.SerieAlias) Then
                        result = True
                    End If

                    ' With a "TS" silencer, "TVA+TS" matches, while with cladding the expected key
                    ' is "TVAD+TS"; a bare "TS" key matches in both branches.
                    If silencerData IsNot Nothing Then
                        'TS silencers (only right) => If we have the variantTV419 E as model general we have only a Picture in the eGS which is called TVA. A Varaintfilter was necessary to show only the TS Silencer variant
                        If CType(medium.PhotoKey, String).EndsWith("+TS") AndAlso silencerData.Series = "TS" AndAlso CType(medium.PhotoKey, String) = (CStr(_newOrdercode.SerieAlias) & "+TS") Then
                            result = True
                        ElseIf CType(medium.PhotoKey, String) = silencerData.Series Then
                            result = True
                        End If

                    End If

                End If
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Builds the per-part options table with the same column order and row rules as
    ''' TvzVariLabData.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable

        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' Data table erstellen
        Dim dt As New DataTable("OCOptionsTable")

        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        For Each ocpart As IOrderCodePart In _newOrdercode.GetParts
            Select Case ocpart.Key
                Case "02"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.CurrentSignature IsNot Nothing Then
                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate("Size"), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.Title), 0)
                                End If
                            End If
                        End If
                    Next
                Case "04"
                    For Each ocoption In ocpart.GetOptions
                        If ocoption.CurrentSignature IsNot Nothing Then
                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocoption.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), "", 0)
                                End If
                            End If
                        End If
                    Next
                Case "05"

                    For Each ocoption In ocpart.GetOptions
                        'We display Actuator and Controller calling BM0 Control non-published methods in order to Access only MasterUnit codes

                        If ocoption.AccessState <> AccessState.NotAvailable AndAlso ocoption.CurrentSignature IsNot Nothing Then

                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                dt.Rows.Add(translationService.Translate("Controller"), "", Controller, 0)
                                dt.Rows.Add(translationService.Translate("UIActuator"), "", Actuator, 0)
                                ' The comparison is against the translated text, so a change of
                                ' language changes what ControlMode must contain for the
                                ' connection row to appear.
                                If Not String.IsNullOrEmpty(ControlMode) AndAlso ControlMode = translationService.Translate("BM0-J6_Connection") Then
                                    dt.Rows.Add(translationService.Translate("Connection"), "", translationService.Translate("BM0-J6_Connection"), 0)
                                End If
                            End If

                            If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocpart.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
                Case "07"

                    ' Rows come only from parts in access state A or V, and inside such a part
                    ' only from options that are not NotAvailable.
                    If ocpart.AccessState = AccessState.A OrElse ocpart.AccessState = AccessState.V Then

                        For Each ocoption In ocpart.GetOptions
                            If ocoption.AccessState <> AccessState.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    If ocoption.CurrentSignature.State <> AccessStateSignature.NotAvailable Then
                                        If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                            dt.Rows.Add(translationService.Translate(ocoption.Title), "", translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                Case "08"

                    Dim ValList As New List(Of String)

                    For Each ocoption In ocpart.GetOptions
                        If ocoption.AccessState <> AccessState.NotAvailable AndAlso ocoption.CurrentSignature IsNot Nothing Then
                            If Not (ocoption.CurrentSignature.State = AccessStateSignature.NotAvailable) Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then

                                    ValList.Add(ocoption.CurrentSignature.Presentation)

                                End If
                            End If
                        End If
                    Next
                    If ValList.Count > 0 Then

                        ' Writes one "min.-max. Volumeflow" row per part 08, holding the
                        ' untranslated presentations joined by "-", such as "100-500".
                        dt.Rows.Add(translationService.Translate("min.-max. Volumeflow"), String.Join("-", ValList), "", 0)
                    End If
                Case Else
                    For Each ocoption In ocpart.GetOptions
                        If Not ocoption.CurrentSignature Is Nothing AndAlso Not ocoption.AccessState = AccessState.NotAvailable AndAlso Not ocoption.Title = "Showoperatingvalues" AndAlso Not (ocoption.CurrentSignature.Presentation = "Undefined") Then
                            If Not ocoption.CurrentSignature.State = AccessStateSignature.NotAvailable Then
                                If Not String.IsNullOrEmpty(ocoption.CurrentSignature.Presentation) Then
                                    dt.Rows.Add(translationService.Translate(ocoption.Title), translationService.Translate(ocoption.CurrentSignature.Presentation), translationService.Translate(ocoption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
            End Select
        Next
        Return dt
    End Function


End Class
