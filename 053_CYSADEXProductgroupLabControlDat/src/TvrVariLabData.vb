' Describes a TVR Vari lab-control silencer on top of SpezificVariControlDataBase and passes it
' the fixed values 10 and 1680, whose meaning the base class defines. It supplies a fixed default
' silencer filter, decides which sketch media fit the current configuration, and builds a
' translated summary table of the order code options. IsMediumValid relies on HasCladding and
' _newOrdercode.SerieAlias from the base, plus the silencer data of a subposition when there is
' one. CreateOptionsTable walks the order code parts in order, and the key of each part selects
' its own rules for which rows to add.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.LabControl.Common

''' <summary>
''' Contains data for a TVR Vari LabControl-Silencer
''' </summary>
<Serializable(),
DataContract()>
Public Class TvrVariLabData
    Inherits SpezificVariControlDataBase

    ''' <summary>
    ''' Initializes a new instanmce of <see cref="TvrVariLabData"/>-class
    ''' </summary>
    ''' <param name="ordercode">Current <see cref="IOrderCode"/> of the Silencer</param>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' isSubPosition and the two fixed values are handled only by the base constructor.
        MyBase.New(ordercode, isSubPosition, 10, 1680)
    End Sub

    ''' <summary>
    ''' The default filter for the silencer selection
    ''' </summary>
    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            ' A constant returned on every call; its format is interpreted by the consumers of
            ' DefaultSilencerFilter.
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    ''' <summary>
    ''' Check if given medium is valid for this LabControlData object
    ''' </summary>
    ''' <param name="medium">The medium which should be checked</param> 
    ''' <param name="silencerData">CurrentsilencerData of selected subposition, otherwise Nothing</param> 
    ''' <returns><c>True</c> if medium is valid, otherwiese <c>False</c></returns>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result As Boolean = False

        ' Only sketch media are examined; every other media type falls through to Case Else and
        ' yields False.
        Select Case medium.Type
            Case Core.Model.Media.MediaType.Sketch
                ' With cladding, accepted keys carry a "D" after the series alias; without
                ' cladding, the plain alias is used.
                If HasCladding Then
                    ' Length 4 plus a prefix of 4 characters amounts to an exact match with
                    ' "TVRD".
                    If medium.PhotoKey.Length = 4 AndAlso medium.PhotoKey.Substring(0, 4) = "TVRD" Then
                        result = True
                    End If
                    ' The checks below do not stop at the first hit; any one that matches sets
                    ' True, and none of them resets a True already set.
                    If silencerData IsNot Nothing Then
                        ' The key must equal the alias plus "D+CF" and the silencer series must be
                        ' "CF". With alias A and series "CF", "AD+CF" passes, but "AD+CS" does
                        ' not, even if the series changes to "CS" later.
                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}D+CF" Then
                            result = True
                        End If
                        ' The same rule for series "CS", with key alias plus "D+CS".
                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}D+CS" Then
                            result = True
                        End If
                        ' The same rule for series "CA", with key alias plus "D+CA".
                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}D+CA" Then
                            result = True
                        End If
                        ' A key equal to the bare series name also matches, e.g. key "CS" with
                        ' series "CS", with or without cladding.
                        If medium.PhotoKey = silencerData.Series Then result = True
                    End If
                Else
                    ' Without cladding, a key equal to the plain series alias matches even when no
                    ' silencer data is given.
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then result = True
                    If silencerData IsNot Nothing Then
                        ' Mirrors the cladding checks without the "D", e.g. alias A with series
                        ' "CF" accepts "A+CF".
                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}+CF" Then
                            result = True
                        End If
                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}+CS" Then
                            result = True
                        End If
                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}+CA" Then
                            result = True
                        End If
                        If medium.PhotoKey = silencerData.Series Then result = True
                    End If
                End If
            ' Left empty, so result keeps its initial False.
            Case Else

        End Select

        Return result
    End Function

    ''' <summary>
    ''' Gets a Datatable for the Ordercode Options
    ''' </summary>
    ''' <returns>The DataTable for all ordercodeOptions</returns>
    Public Overrides Function CreateOptionsTable() As DataTable
        ' The translating service is resolved from the service locator on every call, so one must
        ' be registered before this method runs.
        Dim oTranslatingService As CYSADEX.Core.ITranslatingService =
                CommonServiceLocator.ServiceLocator.Current.
                GetInstance(Of CYSADEX.Core.ITranslatingService)()
        ' Four columns: Titel, Part, Text and OrderCodePart. Every row added below puts 0 in
        ' OrderCodePart.
        Dim lRetval As New DataTable("OCOptionsTable")
        With lRetval.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With
        ' Rows appear in the order of the parts and their options; the part key decides which
        ' branch builds them.
        For Each oCodePart As IOrderCodePart In _newOrdercode.GetParts
            Select Case oCodePart.Key

                ' Size part: the title column is always the translated word "Size", Part holds the
                ' presentation and Text holds the option title.
                Case "02"
                    For Each Option1 As IOrderCodeOption In oCodePart.GetOptions
                        If Option1.CurrentSignature IsNot Nothing _
                         AndAlso Option1.CurrentSignature.State _
                        <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.AccessStateSignature_Disabled _
                            AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                            lRetval.Rows.Add(oTranslatingService.Translate("Size"),
                                             oTranslatingService.Translate(Option1.CurrentSignature.Presentation),
                                             oTranslatingService.Translate(Option1.Title),
                                             0)
                        End If
                    Next
                ' Here the option title goes to Titel and the presentation to Part, and Text stays
                ' empty.
                Case "04"
                    For Each Option1 As IOrderCodeOption In oCodePart.GetOptions
                        If Option1.CurrentSignature IsNot Nothing _
                         AndAlso Option1.CurrentSignature.State _
                        <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.AccessStateSignature_Disabled _
                            AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                            lRetval.Rows.Add(oTranslatingService.Translate(Option1.Title),
                                             oTranslatingService.Translate(Option1.CurrentSignature.Presentation),
                                             "",
                                             0)
                        End If
                    Next
                Case "05"
                    For Each Option1 As IOrderCodeOption In oCodePart.GetOptions

                        ' Controller and actuator rows are added inside this loop, so they are
                        ' repeated once for each option that passes this test.
                        If Option1.AccessState <> AccessState.AccessState_Disabled AndAlso Option1.CurrentSignature IsNot Nothing Then
                            ' Both Controller and Actuator must be non-empty; if either is
                            ' missing, no controller, actuator or connection rows appear.
                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                lRetval.Rows.Add(oTranslatingService.Translate("Controller"),
                                                             "",
                                                             Controller,
                                                             0)
                                lRetval.Rows.Add(oTranslatingService.Translate("UIActuator"),
                                                             "",
                                                             Actuator,
                                                             0)
                                ' ControlMode is compared with the translated text of the key, so
                                ' the connection row appears only when ControlMode holds that text
                                ' in the current language.
                                If Not String.IsNullOrEmpty(ControlMode) AndAlso ControlMode = oTranslatingService.Translate("BM0-J6_Connection") Then
                                    lRetval.Rows.Add(oTranslatingService.Translate("Connection"),
                                                             "",
                                                             oTranslatingService.Translate("BM0-J6_Connection"),
                                                             0)
                                End If
                            End If

                            ' After the optional controller rows, the option's own row uses the
                            ' part title rather than the option title.
                            If Option1.CurrentSignature.State _
                                      <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.AccessStateSignature_Disabled _
                                        AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                lRetval.Rows.Add(oTranslatingService.Translate(oCodePart.Title),
                                                             oTranslatingService.Translate(Option1.CurrentSignature.Presentation),
                                                             oTranslatingService.Translate(Option1.CurrentSignature.Title),
                                                             0)
                            End If
                        End If
                    Next
                Case "07"
                    ' The whole part is skipped unless it is editable or fixed.
                    If oCodePart.AccessState = AccessState.AccessState_Editable OrElse
                        oCodePart.AccessState = AccessState.AccessState_Fixed Then
                        For Each Option1 As IOrderCodeOption In oCodePart.GetOptions
                            If Option1.AccessState <> AccessState.AccessState_Disabled AndAlso
                            Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                ' Besides the enabled option state, the signature must not be
                                ' disabled. Only the signature title is shown, with Part left
                                ' empty.
                                If Option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.AccessStateSignature_Disabled AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                    lRetval.Rows.Add(oTranslatingService.Translate(Option1.Title),
                                                     "",
                                                     oTranslatingService.Translate(Option1.CurrentSignature.Title),
                                                     0)
                                End If
                            End If
                        Next
                    End If
                Case "08"
                    ' Collects presentations so that all qualifying options of this part become a
                    ' single row.
                    Dim lListForPresentations As New List(Of String)
                    For Each Option1 As IOrderCodeOption In oCodePart.GetOptions
                        If Option1.AccessState <> AccessState.AccessState_Disabled AndAlso
                            Option1.CurrentSignature IsNot Nothing AndAlso
                            Option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.AccessStateSignature_Disabled AndAlso
                            Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                            lListForPresentations.Add(Option1.CurrentSignature.Presentation)
                        End If
                    Next
                    If lListForPresentations.Count > 0 Then
                        ' Joined with "-", e.g. presentations "100" and "500" give "100-500"; if
                        ' none qualify, no row is added.
                        lRetval.Rows.Add(oTranslatingService.Translate("min.-max. Volumeflow"),
                                         String.Join("-", lListForPresentations),
                                         "",
                                         0)
                    End If
                Case Else
                    ' Default rule for all other parts: options titled "Showoperatingvalues" and
                    ' presentations of "Undefined" are skipped.
                    For Each Option1 As IOrderCodeOption In oCodePart.GetOptions
                        If Option1.CurrentSignature IsNot Nothing _
                         AndAlso Option1.AccessState <> AccessState.AccessState_Disabled _
                            AndAlso Option1.Title <> "Showoperatingvalues" _
                            AndAlso Option1.CurrentSignature.Presentation <> "Undefined" Then

                            ' A second filter on the signature state and on empty presentations;
                            ' only options passing both filters add a row.
                            If Option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.AccessStateSignature_Disabled AndAlso Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                lRetval.Rows.Add(oTranslatingService.Translate(Option1.Title),
                                                 oTranslatingService.Translate(Option1.CurrentSignature.Presentation),
                                                 oTranslatingService.Translate(Option1.CurrentSignature.Title),
                                                 0)
                            End If
                        End If
                    Next
            End Select

        Next


        ' The table can be empty if no part yields a qualifying option.
        Return lRetval
    End Function
End Class
