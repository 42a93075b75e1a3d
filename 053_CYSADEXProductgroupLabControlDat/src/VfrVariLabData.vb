' Supplies the order-code-specific control data for one product series: flags for controller,
' silencer, cladding and constant volume flow, a medium check, and a display table of the selected
' order code options. Every member reads the order code in the _newOrdercode field. Controller and
' Actuator build the same AND filter from parts 04, 05 and 07 and look up one component row.
' CreateOptionsTable calls both of them while it fills its part 04 rows. Texts pass through the
' ITranslatingService resolved from the ServiceLocator, so that service must be registered before
' these members run.
Imports CYSADEX.Core.Model.IOC
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Enumeration
Imports System.Linq
Imports CYSADEX.Core
Imports System.Runtime.Serialization
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Core.Model
Imports Tools

''' <summary>
''' Klasse Spezifisches Element für STzVV
''' </summary>
''' <remarks></remarks>
<Serializable()> <DataContract()> _
Public Class VfrVariLabData
    Inherits SpezificVariControlDataBase

#Region "Construtor"

    ''' <summary>
    ''' Erzeugt ein neues VfrVariLabData Object
    ''' </summary>
    ''' <param name="ordercode">Ordercode des Kontextes</param>
    ''' <param name="isSubPosition">Ist Component (Subposition)</param>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' Passes both arguments unchanged to the base constructor; this class declares no state of
        ' its own.
        MyBase.New(ordercode, isSubPosition)
    End Sub

#End Region

#Region "Props"
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            ' True unless the signature chosen in part 04, option 01 has the key None; the chained
            ' call assumes that part, option and current signature all exist.
            Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "None"
        End Get
    End Property

    ''' <summary>
    ''' No silencer is offered here, so DefaultSilencerFilter below returns an empty string to
    ''' match.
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
    ''' Fixed to False; values passed to the setter are discarded.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean
        ' A medium fits when its PhotoKey equals the series alias, compared ordinally and ignoring
        ' case, so PhotoKey abc matches alias ABC; silencerData plays no part.
        Return String.Compare(medium.PhotoKey, _newOrdercode.SerieAlias, StringComparison.OrdinalIgnoreCase) = 0
    End Function

    ''' <summary>
    ''' Erstellt eine Table für Options im Ordercode
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateOptionsTable() As DataTable
        ' Resolved once per call and used for every translated cell text.
        Dim translatingService As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)

        Dim oCTable As DataTable = New DataTable("OCOptionsTable")
        With oCTable.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            ' Every row added below puts 0 into the OrderCodePart column.
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Rows are appended in the order GetParts yields the parts, and the part key picks both
        ' the filter and the row layout.
        For Each part As IOrderCodePart In _newOrdercode.GetParts()
            Select Case part.Key
                Case "02"
                    'GeneralSpecification
                    For Each itemOption As IOrderCodeOption In part.GetOptions()
                        ' Only signatures that exist, are not hidden and have a presentation
                        ' produce rows.
                        If itemOption.CurrentSignature IsNot Nothing AndAlso itemOption.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(itemOption.CurrentSignature.Presentation) Then
                            ' A presentation such as 600x400 is split at the first x into two Size
                            ' rows, width 600 and height 400; without an x, a single Size row uses
                            ' the option title as its text.
                            If itemOption.CurrentSignature.Presentation.Contains("x") Then
                                Dim w As String = itemOption.CurrentSignature.Presentation.Substring(0, itemOption.CurrentSignature.Presentation.IndexOf("x"))
                                Dim h As String = itemOption.CurrentSignature.Presentation.Substring(itemOption.CurrentSignature.Presentation.IndexOf("x") + 1)

                                oCTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(w), translatingService.Translate("Width"), 0)
                                oCTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(h), translatingService.Translate("Height"), 0)
                            Else
                                oCTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(itemOption.CurrentSignature.Presentation), translatingService.Translate(itemOption.Title), 0)
                            End If

                        End If
                    Next
                Case "04"
                    'Controller
                    For Each itemOption As IOrderCodeOption In part.GetOptions()
                        If itemOption.CurrentSignature IsNot Nothing AndAlso itemOption.CurrentSignature.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(itemOption.CurrentSignature.Presentation) Then
                            oCTable.Rows.Add(translatingService.Translate(itemOption.Title), translatingService.Translate(itemOption.CurrentSignature.Presentation), "", 0)

                            ' Both looked-up texts must be non-empty. Controller and Actuator each
                            ' run a component query, so this check repeats both queries for every
                            ' visible option in part 04, and each such option adds another
                            ' Controller and Actuator pair.
                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                oCTable.Rows.Add(translatingService.Translate("Controller"), "", Controller, 0)
                                oCTable.Rows.Add(translatingService.Translate("UIActuator"), "", Actuator, 0)
                            End If
                        End If
                    Next
                Case "05"
                    'Actuator
                    For Each itemOption As IOrderCodeOption In part.GetOptions()
                        ' Only options whose access state is Hidden or Mandatory qualify, and only
                        ' when a current signature is set.
                        If itemOption IsNot Nothing AndAlso {AccessState.Hidden, AccessState.Mandatory}.Contains(itemOption.AccessState) AndAlso itemOption.CurrentSignature IsNot Nothing AndAlso {AccessState.Hidden, AccessState.Mandatory}.Contains(itemOption.AccessState) Then
                            Dim sign As ISignature = itemOption.CurrentSignature

                            ' The signature itself must not be hidden and needs a presentation;
                            ' the row uses the part title as label.
                            If sign.State <> AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(sign.Presentation) Then
                                oCTable.Rows.Add(translatingService.Translate(part.Title), translatingService.Translate(itemOption.CurrentSignature.Presentation), translatingService.Translate(itemOption.CurrentSignature.Title), 0)
                            End If
                        End If
                    Next
                Case "07"
                    'Switch
                    For Each itemOption As IOrderCodeOption In part.GetOptions()
                        ' Switch rows use the option title as label and the signature title as
                        ' text, and leave Part empty; the signature's own state is not checked
                        ' here.
                        If itemOption IsNot Nothing AndAlso {AccessState.Hidden, AccessState.Mandatory}.Contains(itemOption.AccessState) AndAlso itemOption.CurrentSignature IsNot Nothing AndAlso {AccessState.Hidden, AccessState.Mandatory}.Contains(itemOption.AccessState) Then
                            If Not String.IsNullOrEmpty(itemOption.CurrentSignature.Presentation) Then
                                oCTable.Rows.Add(translatingService.Translate(itemOption.Title), "", translatingService.Translate(itemOption.CurrentSignature.Title), 0)
                            End If
                        End If
                    Next
                ' Part 08 adds no rows.
                Case "08"

                Case Else
                    For Each itemOption As IOrderCodeOption In part.GetOptions()
                        If itemOption IsNot Nothing AndAlso {AccessState.Hidden, AccessState.Mandatory}.Contains(itemOption.AccessState) AndAlso itemOption.CurrentSignature IsNot Nothing AndAlso {AccessState.Hidden, AccessState.Mandatory}.Contains(itemOption.AccessState) Then
                            Dim sign As ISignature = itemOption.CurrentSignature

                            ' Empty presentations and the presentation Undefined are skipped;
                            ' there is no check of the signature state here.
                            If Not String.IsNullOrEmpty(sign.Presentation) AndAlso sign.Presentation <> "Undefined" Then
                                oCTable.Rows.Add(translatingService.Translate(itemOption.Title), translatingService.Translate(sign.Presentation), translatingService.Translate(sign.Title), 0)
                            End If
                        End If
                    Next
            End Select
        Next

        Return oCTable
    End Function

    ''' <summary>
    '''  Gets Details Part and Option + ValidStates
    ''' </summary>
    ''' <returns>Signature</returns>
    Private Function Gets(oc As IOrderCode, partKey As String, optionKey As String, validAccessStatesPart As List(Of AccessState), validAccessStatesOption As List(Of AccessState)) As ISignature
        ' Returns Nothing when the part or option is missing or when its access state is not in
        ' the given list. Only when both checks pass is the option's current signature returned,
        ' and that signature may itself be Nothing.
        Dim sig As ISignature = Nothing
        Dim part As IOrderCodePart = Nothing
        Dim op As IOrderCodeOption = Nothing

        If oc.GetPart(partKey) IsNot Nothing Then
            part = oc.GetPart(partKey)
            If validAccessStatesPart.Contains(part.AccessState) Then
                If part.GetOption(optionKey) IsNot Nothing Then
                    op = part.GetOption(optionKey)
                    If validAccessStatesOption.Contains(op.AccessState) Then
                        sig = op.CurrentSignature
                    End If
                End If
            End If
        End If

        Return sig
    End Function

    ''' <summary>
    ''' Controller
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim translator As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)

            ' The drive type comes from part 04, option 01. The key None becomes an empty string
            ' for series starting with LVC and a single space otherwise, so those are the values
            ' the Controller column is compared with.
            Dim antriebsart As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If antriebsart = "None" Then
                antriebsart = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If

            ' The actuator and switch signatures count only when both their part and their option
            ' have access state Hidden or Mandatory.
            Dim actor As ISignature = Gets(_newOrdercode, "05", "01", New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory}, New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory})
            Dim switch As ISignature = Gets(_newOrdercode, "07", "01", New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory}, New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory})
            Dim [and] As New List(Of IWhereCondition)

            [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
            [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, antriebsart))

            ' A visible actuator narrows the filter by its signature key; a hidden or missing one
            ' leaves the actuator column unfiltered.
            If actor IsNot Nothing AndAlso Not actor.State = Core.Model.Enumeration.AccessStateSignature.Hidden Then [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, actor.SignaturKey))

            If switch IsNot Nothing AndAlso Not switch.State = Core.Model.Enumeration.AccessStateSignature.Hidden Then
                ' A switch key of OPEN, in any case, maps to signal option NO, and CLOSED maps to
                ' NZ; any other key adds no condition.
                If String.Compare("OPEN", switch.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
                ElseIf String.Compare("CLOSED", switch.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If
            End If

            ' All collected conditions must hold together for a row to match.
            Dim items As IEnumerable(Of VFC_ComponentsForSeriesLegacy) = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition([and].ToArray()))

            ' Only a unique match counts. Zero or several rows yield an empty string, and an empty
            ' string also suppresses the Controller and Actuator rows in CreateOptionsTable.
            If items.Count = 1 Then
                Return translator.Translate(items.FirstOrDefault.Controller)
            Else
                Return String.Empty
            End If

        End Get
    End Property

    ''' <summary>
    ''' Actuator
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim translator As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)

            ' This builds the same filter as Controller, so both must change together, or the two
            ' texts can come from different rows.
            Dim antriebsart As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If antriebsart = "None" Then
                antriebsart = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If

            Dim actor As ISignature = Gets(_newOrdercode, "05", "01", New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory}, New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory})
            Dim switch As ISignature = Gets(_newOrdercode, "07", "01", New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory}, New List(Of AccessState) From {AccessState.Hidden, AccessState.Mandatory})
            Dim [and] As New List(Of IWhereCondition)

            [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie))
            [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Controller, antriebsart))

            If actor IsNot Nothing AndAlso Not actor.State = Core.Model.Enumeration.AccessStateSignature.Hidden Then [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, actor.SignaturKey))

            If switch IsNot Nothing AndAlso Not switch.State = Core.Model.Enumeration.AccessStateSignature.Hidden Then
                If String.Compare("OPEN", switch.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NO"))
                ElseIf String.Compare("CLOSED", switch.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0 Then
                    [and].Add(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.SignalOption, "NZ"))
                End If
            End If

            Dim items As IEnumerable(Of VFC_ComponentsForSeriesLegacy) = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition([and].ToArray()))

            ' Returns the translated Actuator column of the single match, and an empty string for
            ' zero or several matches.
            If items.Count = 1 Then
                Return translator.Translate(items.FirstOrDefault.Actuator)
            Else
                Return String.Empty
            End If

        End Get
    End Property

#End Region

End Class
