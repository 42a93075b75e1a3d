' Three series-specific lab-control data classes built on shared base classes. TvtVariLabData and
' TvjVariLabData both derive from SpezificVariControlDataBase and are identical apart from the two
' numbers passed to the base constructor and the four-character photo key they accept. TvrkLabData
' derives from SpezificLabControlDataBase, which also receives the selected transducer,
' control-panel, additional-device and TAM order codes. Every class decides in IsMediumValid
' whether a photo fits the current order code by comparing PhotoKey with the order code's
' SerieAlias and the silencer's Series. The two Vari classes also flatten the order code's parts
' into a translated four-column DataTable, which needs an ITranslatingService registered with
' ServiceLocator before CreateOptionsTable is called.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.LabControl.Common

Imports System.Runtime.Serialization
Imports CommonServiceLocator


''' <summary>
''' VariLab data for the TVT series; order-code state (_newOrdercode, HasCladding, Controller,
''' Actuator, ControlMode) is held by the base class and only read here.
''' </summary>
<Serializable()>
<DataContract()>
Public Class TvtVariLabData

    Inherits SpezificVariControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' The fixed values 45 and 6100 go to the base constructor; they are the only
        ' construction-time difference from TvjVariLabData, which passes 45 and 10100.
        MyBase.New(ordercode, isSubPosition, 45, 6100)
    End Sub

    ''' <summary>
    ''' Reports constant volume flow unconditionally, whatever the order code holds.
    ''' </summary>
    Public Overrides ReadOnly Property HasConstantVolumeFlow() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Starts at False and only ever sets True, so matching any one rule is enough and later rules
    ''' cannot undo an earlier match; media of any type other than Photo skip the Select Case and
    ''' return False.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim ValidPhotoKey = False
        Select Case medium.Type
            Case MediaType.Photo
                ' Photo keys with cladding carry a "D" after the series alias, and keys without
                ' cladding carry no "D", so the two branches accept different key sets.
                If HasCladding Then
                    ' Accepts the bare four-character key "TVTD" whether or not silencer data was
                    ' passed.
                    If medium.PhotoKey.Length = 4 AndAlso medium.PhotoKey.Substring(0, 4) = "TVTD" Then ValidPhotoKey = True 'Case: group empty

                    ' With no silencer data, only the bare key above can match in this branch.
                    If silencerData IsNot Nothing Then
                        ' Worked example: for SerieAlias "ABC" and silencer Series "TX", only the
                        ' key "ABCD+TX" passes; the EndsWith test alone is not sufficient because
                        ' the full string must also equal the alias plus "D+TX".
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "D+TX" Then ValidPhotoKey = True ' Case VariLab series TX
                        ' A key equal to the silencer's series name is accepted in both branches,
                        ' independent of cladding.
                        If medium.PhotoKey = silencerData.Series Then
                            ValidPhotoKey = True ' Case: Silencer Standart
                        End If
                    End If
                Else
                    ' Without cladding the bare key is the alias itself, e.g. "ABC" for SerieAlias
                    ' "ABC".
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then ValidPhotoKey = True 'Case: group empty
                    If silencerData IsNot Nothing Then
                        ' Same TX rule as above but without the "D", e.g. "ABC+TX" for SerieAlias
                        ' "ABC".
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "+TX" Then ValidPhotoKey = True ' Case VariLab series TX
                        If medium.PhotoKey = silencerData.Series Then
                            ValidPhotoKey = True ' Case: Silencer Standart
                        End If
                    End If

                End If
        End Select
        Return ValidPhotoKey
    End Function
    ''' <summary>
    ''' Walks every part of _newOrdercode, picks a row layout from the part's key and appends one or
    ''' more rows per qualifying option; the OrderCodePart column is always written as 0 here.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        ' The service is resolved on every call rather than stored, so the registration in
        ' ServiceLocator must exist at call time.
        Dim translateServive As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim tableOrdercodeOptions As New DataTable("OCOptionsTable")

        ' Rows.Add below fills these columns by position, so the order Titel, Part, Text,
        ' OrderCodePart must stay as declared.
        With tableOrdercodeOptions.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Rows appear in the order GetParts yields the parts and, within a part, in the order of
        ' its options.
        For Each ioOrdercodePart In _newOrdercode.GetParts

            ' The match is on the key's string form, so a key whose ToString is not exactly one of
            ' these two-digit strings falls to Case Else.
            Select Case ioOrdercodePart.Key.ToString
                Case "02" 'Size

                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions

                        If Not OCOption.CurrentSignature Is Nothing AndAlso OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                            ' Presentations without an "x" produce no size rows at all.
                            If OCOption.CurrentSignature.Presentation.Contains("x") Then
                                ' Splits at the first "x" only: "600x400" gives width "600" and
                                ' height "400", while "1x2x3" gives "1" and "2x3".
                                Dim tmpStringIndex = OCOption.CurrentSignature.Presentation.Substring(0, OCOption.CurrentSignature.Presentation.IndexOf("x"))
                                Dim tmpStringIndexHeight = OCOption.CurrentSignature.Presentation.Substring(OCOption.CurrentSignature.Presentation.IndexOf("x") + 1)
                                ' Each split produces two rows, both titled "Size", with the
                                ' dimension name in the Text column.
                                tableOrdercodeOptions.Rows.Add(translateServive.Translate("Size"), translateServive.Translate(tmpStringIndex), translateServive.Translate("Width"), 0)
                                tableOrdercodeOptions.Rows.Add(translateServive.Translate("Size"), translateServive.Translate(tmpStringIndexHeight), translateServive.Translate("Height"), 0)
                            End If
                        End If
                    Next
                Case "04" 'TransducerControl
                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions
                        If Not OCOption.CurrentSignature Is Nothing AndAlso OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                            ' Transducer rows leave the Text column empty and carry the translated
                            ' option title and presentation.
                            tableOrdercodeOptions.Rows.Add(translateServive.Translate(OCOption.Title), translateServive.Translate(OCOption.CurrentSignature.Presentation), "", 0)
                        End If
                    Next
                Case "05" ' Controller/Actuator
                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions
                        If OCOption.AccessState <> AccessState.Invalid Then
                            If Not OCOption.CurrentSignature Is Nothing Then
                                ' These rows are added inside the option loop, so the Controller
                                ' and Actuator rows are written once for each option that passes
                                ' the two checks above.
                                If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                    tableOrdercodeOptions.Rows.Add(translateServive.Translate("Controller"), "", Controller, 0)
                                    ' Controller and Actuator are written as stored, without
                                    ' translation.
                                    tableOrdercodeOptions.Rows.Add(translateServive.Translate("UIActuator"), "", Actuator, 0)

                                    ' ControlMode is compared with the translated connection text,
                                    ' so it matches only when it holds the string in the current
                                    ' translation.
                                    If Not String.IsNullOrEmpty(ControlMode) AndAlso ControlMode = translateServive.Translate("BM0-J6_Connection") Then
                                        tableOrdercodeOptions.Rows.Add(translateServive.Translate("Connection"), "", translateServive.Translate("BM0-J6_Connection"), 0)
                                    End If
                                End If
                                If OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                    ' Uses the part's title rather than the option's title as the
                                    ' row title.
                                    tableOrdercodeOptions.Rows.Add(translateServive.Translate(ioOrdercodePart.Title), translateServive.Translate(OCOption.CurrentSignature.Presentation), translateServive.Translate(OCOption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
                Case "07" ' Lists with no option-title
                    ' Parts in any access state other than Enabled or Locked are skipped entirely.
                    If ioOrdercodePart.AccessState = AccessState.Enabled OrElse ioOrdercodePart.AccessState = AccessState.Locked Then

                        For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions
                            If OCOption.AccessState <> AccessState.Invalid Then
                                If Not OCOption.CurrentSignature Is Nothing AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                    If OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                        ' The Part column is left empty and the signature title,
                                        ' not the presentation, goes into Text.
                                        tableOrdercodeOptions.Rows.Add(translateServive.Translate(OCOption.Title), "", translateServive.Translate(OCOption.CurrentSignature.Title), 0)
                                    End If
                                End If
                            End If
                        Next
                    End If
                Case "08" ' minimum/maximum-volumeflow
                    ' Collects presentations from all valid options of this part into a single
                    ' row.
                    Dim listMinMaxVolumeflow As New List(Of String)

                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions

                        If OCOption.AccessState <> AccessState.Invalid Then
                            If Not OCOption.CurrentSignature Is Nothing AndAlso OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                listMinMaxVolumeflow.Add(OCOption.CurrentSignature.Presentation)
                            End If
                        End If
                    Next
                    If listMinMaxVolumeflow.Count > 0 Then
                        ' Joined with "-" and not translated: presentations "100" and "500" give
                        ' "100-500"; if nothing qualifies, no row is added.
                        tableOrdercodeOptions.Rows.Add(translateServive.Translate("min.-max. Volumeflow"), String.Join("-", listMinMaxVolumeflow), "", 0)
                    End If
                Case Else
                    For Each Option1 As IOrderCodeOption In ioOrdercodePart.GetOptions
                        ' Besides the validity checks, options titled "Showoperatingvalues" and
                        ' signatures presenting "Undefined" are left out of the table.
                        If Not Option1.CurrentSignature Is Nothing AndAlso Option1.AccessState <> AccessState.Invalid AndAlso Option1.Title <> "Showoperatingvalues" AndAlso Option1.CurrentSignature.Presentation <> "Undefined" AndAlso Option1.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                            tableOrdercodeOptions.Rows.Add(translateServive.Translate(Option1.Title), translateServive.Translate(Option1.CurrentSignature.Presentation), translateServive.Translate(Option1.CurrentSignature.Title), 0)
                        End If
                    Next
            End Select
        Next

        Return tableOrdercodeOptions
    End Function


End Class
''' <summary>
''' VariLab data for the TVJ series; apart from the constructor values and the accepted cladding key
''' it behaves exactly like TvtVariLabData.
''' </summary>
<Serializable()>
<DataContract()>
Public Class TvjVariLabData

    Inherits SpezificVariControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' Passes 45 and 10100 to the base constructor, where TvtVariLabData passes 45 and 6100.
        MyBase.New(ordercode, isSubPosition, 45, 10100)
    End Sub

    Public Overrides ReadOnly Property HasConstantVolumeFlow() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Same rules as TvtVariLabData.IsMediumValid: any single matching rule yields True, and
    ''' non-photo media yield False.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim ValidPhotoKey = False
        Select Case medium.Type
            Case MediaType.Photo
                If HasCladding Then
                    ' With cladding, the bare key accepted here is "TVJD" instead of "TVTD".
                    If medium.PhotoKey.Length = 4 AndAlso medium.PhotoKey.Substring(0, 4) = "TVJD" Then ValidPhotoKey = True 'Case: group empty

                    If silencerData IsNot Nothing Then
                        ' For SerieAlias "ABC" and silencer Series "TX", only the key "ABCD+TX"
                        ' passes.
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "D+TX" Then ValidPhotoKey = True ' Case VariLab series TX
                        If medium.PhotoKey = silencerData.Series Then
                            ValidPhotoKey = True ' Case: Silencer Standart
                        End If
                    End If
                Else
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then ValidPhotoKey = True 'Case: group empty
                    If silencerData IsNot Nothing Then
                        ' Without cladding the TX key has no "D", e.g. "ABC+TX" for SerieAlias
                        ' "ABC".
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "+TX" Then ValidPhotoKey = True ' Case VariLab series TX
                        If medium.PhotoKey = silencerData.Series Then
                            ValidPhotoKey = True ' Case: Silencer Standart
                        End If
                    End If

                End If
        End Select
        Return ValidPhotoKey
    End Function
    ''' <summary>
    ''' Builds the same four-column table as TvtVariLabData.CreateOptionsTable, with identical
    ''' per-key row layouts.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translateServive As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim tableOrdercodeOptions As New DataTable("OCOptionsTable")

        With tableOrdercodeOptions.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        For Each ioOrdercodePart In _newOrdercode.GetParts

            Select Case ioOrdercodePart.Key.ToString
                Case "02" 'Size

                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions

                        If Not OCOption.CurrentSignature Is Nothing AndAlso OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                            If OCOption.CurrentSignature.Presentation.Contains("x") Then
                                ' Splits at the first "x": "800x300" gives width "800" and height
                                ' "300"; presentations without "x" add no rows.
                                Dim tmpStringIndex = OCOption.CurrentSignature.Presentation.Substring(0, OCOption.CurrentSignature.Presentation.IndexOf("x"))
                                Dim tmpStringIndexHeight = OCOption.CurrentSignature.Presentation.Substring(OCOption.CurrentSignature.Presentation.IndexOf("x") + 1)
                                tableOrdercodeOptions.Rows.Add(translateServive.Translate("Size"), translateServive.Translate(tmpStringIndex), translateServive.Translate("Width"), 0)
                                tableOrdercodeOptions.Rows.Add(translateServive.Translate("Size"), translateServive.Translate(tmpStringIndexHeight), translateServive.Translate("Height"), 0)
                            End If
                        End If
                    Next
                Case "04" 'TransducerControl
                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions
                        If Not OCOption.CurrentSignature Is Nothing AndAlso OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                            tableOrdercodeOptions.Rows.Add(translateServive.Translate(OCOption.Title), translateServive.Translate(OCOption.CurrentSignature.Presentation), "", 0)
                        End If
                    Next
                Case "05" ' Controller/Actuator
                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions
                        If OCOption.AccessState <> AccessState.Invalid Then
                            If Not OCOption.CurrentSignature Is Nothing Then
                                ' Evaluated per option, so the Controller and Actuator rows repeat
                                ' for each option that passes the checks above.
                                If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                    tableOrdercodeOptions.Rows.Add(translateServive.Translate("Controller"), "", Controller, 0)
                                    tableOrdercodeOptions.Rows.Add(translateServive.Translate("UIActuator"), "", Actuator, 0)

                                    If Not String.IsNullOrEmpty(ControlMode) AndAlso ControlMode = translateServive.Translate("BM0-J6_Connection") Then
                                        tableOrdercodeOptions.Rows.Add(translateServive.Translate("Connection"), "", translateServive.Translate("BM0-J6_Connection"), 0)
                                    End If
                                End If
                                If OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                    tableOrdercodeOptions.Rows.Add(translateServive.Translate(ioOrdercodePart.Title), translateServive.Translate(OCOption.CurrentSignature.Presentation), translateServive.Translate(OCOption.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
                Case "07" ' Lists with no option-title
                    If ioOrdercodePart.AccessState = AccessState.Enabled OrElse ioOrdercodePart.AccessState = AccessState.Locked Then

                        For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions
                            If OCOption.AccessState <> AccessState.Invalid Then
                                If Not OCOption.CurrentSignature Is Nothing AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                    If OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                        tableOrdercodeOptions.Rows.Add(translateServive.Translate(OCOption.Title), "", translateServive.Translate(OCOption.CurrentSignature.Title), 0)
                                    End If
                                End If
                            End If
                        Next
                    End If
                Case "08" ' minimum/maximum-volumeflow
                    Dim listMinMaxVolumeflow As New List(Of String)

                    For Each OCOption As IOrderCodeOption In ioOrdercodePart.GetOptions

                        If OCOption.AccessState <> AccessState.Invalid Then
                            If Not OCOption.CurrentSignature Is Nothing AndAlso OCOption.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(OCOption.CurrentSignature.Presentation) Then
                                listMinMaxVolumeflow.Add(OCOption.CurrentSignature.Presentation)
                            End If
                        End If
                    Next
                    If listMinMaxVolumeflow.Count > 0 Then
                        ' A single row, e.g. "100-500" from presentations "100" and "500", and no
                        ' row when none qualify.
                        tableOrdercodeOptions.Rows.Add(translateServive.Translate("min.-max. Volumeflow"), String.Join("-", listMinMaxVolumeflow), "", 0)
                    End If
                Case Else
                    For Each Option1 As IOrderCodeOption In ioOrdercodePart.GetOptions
                        ' Options titled "Showoperatingvalues" and "Undefined" presentations are
                        ' excluded from the table.
                        If Not Option1.CurrentSignature Is Nothing AndAlso Option1.AccessState <> AccessState.Invalid AndAlso Option1.Title <> "Showoperatingvalues" AndAlso Option1.CurrentSignature.Presentation <> "Undefined" AndAlso Option1.CurrentSignature.State <> AccessStateSignature.Invalid AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                            tableOrdercodeOptions.Rows.Add(translateServive.Translate(Option1.Title), translateServive.Translate(Option1.CurrentSignature.Presentation), translateServive.Translate(Option1.CurrentSignature.Title), 0)
                        End If
                    Next
            End Select
        Next

        Return tableOrdercodeOptions
    End Function


End Class
''' <summary>
''' Lab data for the TVRK series; unlike the two Vari classes it has no options-table or
''' constant-volume-flow override here and never reports cladding.
''' </summary>
<Serializable()>
<DataContract()>
Public Class TvrkLabData

    Inherits SpezificLabControlDataBase


    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        ' Passes the four selected companion order codes through to the base together with the
        ' fixed values 19 and 150.
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode, 19, 150)
    End Sub
    ''' <summary>
    ''' Always reads False and discards any assigned value, so code that sets HasCladding on this
    ''' class sees no effect.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Accepts a photo key equal to the alias, to the silencer series, or to alias "+" series; for
    ''' SerieAlias "ABC" and Series "XY" the keys "ABC", "XY" and "ABC+XY" pass, and there is no
    ''' special "+TX" rule.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim ValidPhotoKey = False
        Select Case medium.Type
            Case MediaType.Photo
                If medium.PhotoKey = _newOrdercode.SerieAlias Then ValidPhotoKey = True 'Case: group empty
                ' Without silencer data only the bare alias key can match.
                If silencerData IsNot Nothing Then
                    If medium.PhotoKey = silencerData.Series Then
                        ValidPhotoKey = True ' Case: Silencer Standart
                    End If
                    If medium.PhotoKey = _newOrdercode.SerieAlias & "+" & silencerData.Series Then ValidPhotoKey = True 'Case: Silencer Grouped (Standart / Grouped)
                End If
        End Select
        ' Non-photo media never enter the Photo case, so they always return False.
        Return ValidPhotoKey
    End Function

End Class
