' Supplies order-code-dependent data for one lab-control variant on top of
' SpezificVariControlDataBase: which photos fit the configuration, a translated table of the
' selected options, and the controller and actuator names for the chosen drive. Every member reads
' the _newOrdercode held by the base class, so results follow whatever signatures are currently
' selected there. CreateOptionsTable calls the Controller and Actuator properties. Each of these
' queries Zalnero by series and drive key and translates the match only when exactly one row comes
' back.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData.Java
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Common
Imports CommonServiceLocator
Imports Tools

''' <summary>
''' Marked Serializable and DataContract so instances can be persisted or transferred with their
''' base-class state; the class declares no fields of its own.
''' </summary>
<Serializable, DataContract()>
Public Class EnConstLabData
    Inherits SpezificVariControlDataBase

#Region " # CONSTRUCTOR "
    Public Sub New(ByVal ordercode As IOrderCode, ByVal isSubPosition As Boolean)
        ' Hands the order code and sub-position flag to the base constructor with the constant
        ' arguments 40 and 3360; the sibling classes pass different pairs here.
        MyBase.New(ordercode, isSubPosition, 40, 3360)
    End Sub
#End Region

    ''' <summary>
    ''' True unless the drive signature in part 04, option 01 has the key None. That option must
    ''' have a current signature, otherwise reading SignaturKey throws a NullReferenceException.
    ''' </summary>
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "None"
        End Get
    End Property

    ''' <summary>
    ''' Only part photos can pass; every other media type returns False. Each check can only set
    ''' result to True and none resets it, so one match is enough. Which keys are accepted depends
    ''' on HasCladding, and silencer-specific keys are considered only when silencerData is
    ''' supplied.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result = False
        Select Case medium.Type
            Case MediaType.PartPhoto
                ' With cladding, the plain SerieAlias key is not accepted; before the silencer
                ' checks, only the exact key END matches (length 3 and equal to END).
                If HasCladding Then
                    ' mit Verkleidung
                    If medium.PhotoKey.Length = 3 AndAlso medium.PhotoKey.Substring(0, 3) = "END" Then result = True

                    If silencerData IsNot Nothing Then
                        ' A +TX key matches only with a TX silencer and only in the clad form
                        ' SerieAlias plus D+TX. For example, with SerieAlias ABC the accepted key
                        ' is ABCD+TX, while ABC+TX is rejected in this branch.
                        If medium.PhotoKey.EndsWith("+TX") Then
                            If silencerData.Series = "TX" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}D+TX" Then result = True
                        End If
                        ' A photo whose key equals the silencer series itself, such as TX, is
                        ' accepted in addition to the combined key.
                        If medium.PhotoKey = silencerData.Series Then result = True
                    End If
                Else
                    ' ohne Verkleidung
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then result = True
                    ' Without cladding, the silencer photo uses SerieAlias plus +TX without the D,
                    ' for example ABC+TX. The plain silencer series key is accepted as well.
                    If silencerData IsNot Nothing Then
                        If medium.PhotoKey.EndsWith("+TX") Then
                            If silencerData.Series = "TX" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}+TX" Then result = True
                        End If
                        If medium.PhotoKey = silencerData.Series Then result = True
                    End If
                End If
        End Select
        IsMediumValid = result
    End Function

    ''' <summary>
    ''' Builds a four-column table (Titel, Part, Text, OrderCodePart) from the selected options,
    ''' visiting parts in the order code's own order and formatting each part key differently. Every
    ''' row stores 0 in OrderCodePart. An option is skipped when it has no current signature, its
    ''' signature is unselectable, or its presentation is empty. Case Else also drops unselectable
    ''' options, the Showoperatingvalues option and the Undefined presentation.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        ' Resolved once and reused for every row; ServiceLocator.Current must be configured before
        ' this method runs.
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
                ' Part 02 presentations of the form WIDTHxHEIGHT become two Size rows, one for
                ' each dimension; a presentation without a lowercase x produces no row at all.
                Case "02"  ' FHP
                    For Each op As IOrderCodeOption In part.GetOptions
                        If op.CurrentSignature IsNot Nothing AndAlso op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                            If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) AndAlso op.CurrentSignature.Presentation.Contains("x") Then
                                ' Splits at the first x: 600x400 gives width 600 and height 400,
                                ' and 1x2x3 gives width 1 and height 2x3.
                                Dim width As String = op.CurrentSignature.Presentation.Substring(0, op.CurrentSignature.Presentation.IndexOf("x"))
                                Dim height As String = op.CurrentSignature.Presentation.Substring(op.CurrentSignature.Presentation.IndexOf("x") + 1)
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(width), translator.Translate("Width"), 0)
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(height), translator.Translate("Height"), 0)
                            End If
                        End If
                    Next
                Case "04"
                    For Each op As IOrderCodeOption In part.GetOptions
                        If op.CurrentSignature IsNot Nothing AndAlso op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                            If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) Then
                                dt.Rows.Add(translator.Translate(op.Title), translator.Translate(op.CurrentSignature.Presentation), "", 0)
                                ' Each reference to Actuator or Controller runs its own Zalnero
                                ' query. The two extra rows are added only when both names
                                ' resolve, and because this sits inside the loop they follow every
                                ' qualifying part 04 option.
                                If (Not String.IsNullOrEmpty(Me.Actuator) AndAlso (Not String.IsNullOrEmpty(Me.Controller))) Then
                                    ' The names are already translated by the properties, so they
                                    ' go into the Text column unchanged and Part stays empty.
                                    dt.Rows.Add(translator.Translate("Controller"), "", Me.Controller, 0)
                                    dt.Rows.Add(translator.Translate("UIActuator"), "", Me.Actuator, 0)
                                End If
                            End If
                        End If
                    Next
                Case "08"
                    ' Collects the presentations of all selectable part 08 options in their
                    ' original order so they can be shown as one range.
                    Dim sum As New List(Of String)
                    For Each op As IOrderCodeOption In part.GetOptions
                        If op.AccessState <> AccessState.UnSelectable Then
                            If Not op.CurrentSignature Is Nothing Then
                                If op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                                    If Not String.IsNullOrEmpty(op.CurrentSignature.Presentation) Then
                                        sum.Add(op.CurrentSignature.Presentation)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If sum.Count > 0 Then
                        ' Joined with a dash, so 100 and 800 become 100-800. The joined value
                        ' itself is not translated, and no row is written when nothing was
                        ' collected.
                        dt.Rows.Add(translator.Translate("min.-max. Volumeflow"), String.Join("-", sum), "", 0)
                    End If
                Case Else
                    For Each op As IOrderCodeOption In part.GetOptions
                        If op.CurrentSignature IsNot Nothing AndAlso op.AccessState <> AccessState.UnSelectable Then
                            If op.Title <> "Showoperatingvalues" AndAlso (op.CurrentSignature.Presentation <> "Undefined") Then
                                If op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                                    If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) Then
                                        ' The row carries the translated option title, the
                                        ' translated presentation and the translated signature
                                        ' title.
                                        dt.Rows.Add(translator.Translate(op.Title), translator.Translate(op.CurrentSignature.Presentation), translator.Translate(op.CurrentSignature.Title), 0)
                                    End If
                                End If
                            End If
                        End If
                    Next
            End Select
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Looks up the controller for the current Serie and drive key in the Zalnero component data
    ''' and returns its translated name. The query must return exactly one row; zero or several
    ''' matches give an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim controllername As String = ""
            Dim driveKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' Before querying, a drive key of None is replaced by an empty string for series
            ' starting with LVC and by a single space for all others, so the query never compares
            ' against None itself.
            If driveKey = "None" Then
                driveKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If
            Dim data As IEnumerable(Of VFC_ComponentsForSeriesLegacy)
            data = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie), New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, driveKey)))
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If data.Count = 1 Then
                controllername = translator.Translate(data.FirstOrDefault.Controller)
            Else
                controllername = String.Empty
            End If
            Return controllername
        End Get
    End Property

    ''' <summary>
    ''' Uses the same query and exactly-one-match rule as Controller but returns the translated
    ''' Actuator column, or an empty string otherwise.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim actuatorname As String = ""
            Dim driveKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If driveKey = "None" Then
                driveKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If
            Dim data As IEnumerable(Of VFC_ComponentsForSeriesLegacy)
            data = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie), New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, driveKey)))
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If data.Count = 1 Then
                actuatorname = translator.Translate(data.FirstOrDefault.Actuator)
            Else
                actuatorname = String.Empty
            End If
            Return actuatorname
        End Get
    End Property
End Class
