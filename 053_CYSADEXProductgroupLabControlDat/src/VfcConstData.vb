' Describes another lab-control variant on SpezificVariControlDataBase, reading the base-held
' _newOrdercode for every answer. It fixes cladding to off and supplies a constant default
' silencer filter. Part photos are chosen by the full Serie value and the attached silencer
' series. It also builds the translated option table for the configuration, and for part 04 rows
' that table uses the Controller and Actuator properties, which query Zalnero by series and drive
' key.
Imports System.Linq
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Java
Imports CYSADEX.Core.Services
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Common
Imports CommonServiceLocator
Imports Tools

<Serializable, DataContract()>
Public Class VfcConstData
    Inherits SpezificVariControlDataBase

#Region " # CONSTRUCTOR "
    Public Sub New(ByVal ordercode As IOrderCode, ByVal isSubPosition As Boolean)
        ' Passes the constant arguments 5 and 370 to the base constructor, together with the order
        ' code and the sub-position flag.
        MyBase.New(ordercode, isSubPosition, 5, 370)
    End Sub
#End Region

    ''' <summary>
    ''' Always returns False, and the setter discards its value, so no assignment can switch
    ''' cladding on for this type.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' The same constant filter string is returned for every order code of this type, whatever
    ''' options are selected.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return "o,m|CS|1000| 50"
        End Get
    End Property


    ''' <summary>
    ''' True unless drive option 01 in part 04 carries the key None; if that option has no current
    ''' signature, the access throws.
    ''' </summary>
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "None"
        End Get
    End Property
#Region "Medienfilter"

    ''' <summary>
    ''' Matches part photos against the full Serie value rather than SerieAlias. Checks only ever
    ''' set result to True, so any single match is enough; media types other than PartPhoto return
    ''' False.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result = False
        Select Case medium.Type
            Case MediaType.PartPhoto
                'ohne Verkleidung
                If medium.PhotoKey = _newOrdercode.Serie Then result = True
                If silencerData IsNot Nothing Then
                    ' A suffixed key is accepted only when its suffix equals the silencer series
                    ' and its prefix equals Serie. With Serie XYZ and a CS silencer, XYZ+CS passes
                    ' but XYZ+CF and XYZ+CA do not.
                    If medium.PhotoKey.EndsWith("+CF") Then
                        If silencerData.Series = "CF" AndAlso medium.PhotoKey = $"{_newOrdercode.Serie}+CF" Then result = True
                    End If
                    If medium.PhotoKey.EndsWith("+CS") Then
                        If silencerData.Series = "CS" AndAlso medium.PhotoKey = $"{_newOrdercode.Serie}+CS" Then result = True
                    End If
                    If medium.PhotoKey.EndsWith("+CA") Then
                        If silencerData.Series = "CA" AndAlso medium.PhotoKey = $"{_newOrdercode.Serie}+CA" Then result = True
                    End If
                    ' The bare silencer series key, for example CA, is also accepted whenever
                    ' silencerData is present.
                    If medium.PhotoKey = silencerData.Series Then result = True
                End If
        End Select
        IsMediumValid = result
    End Function
#End Region

    ''' <summary>
    ''' Builds the four-column option table with 0 in OrderCodePart for every row. Part 02 options
    ''' become Size rows, part 04 adds drive rows plus the controller and actuator rows, and part 08
    ''' is omitted. All other parts list their selectable options except Showoperatingvalues.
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
                    For Each op As IOrderCodeOption In part.GetOptions
                        If op.CurrentSignature IsNot Nothing AndAlso op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                            If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) Then
                                ' The whole presentation is kept as one translated value, and the
                                ' translated option title goes into the Text column.
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(op.CurrentSignature.Presentation), translator.Translate(op.Title), 0)
                            End If
                        End If
                    Next
                Case "04"
                    For Each op As IOrderCodeOption In part.GetOptions
                        If op.CurrentSignature IsNot Nothing AndAlso op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                            If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) Then
                                dt.Rows.Add(translator.Translate(op.Title), translator.Translate(op.CurrentSignature.Presentation), "", 0)
                                ' The controller and actuator rows need both names to be
                                ' non-empty. Each reference to these properties runs a fresh
                                ' Zalnero query, and the pair is repeated after every qualifying
                                ' part 04 option.
                                If (Not String.IsNullOrEmpty(Me.Actuator) AndAlso (Not String.IsNullOrEmpty(Me.Controller))) Then
                                    dt.Rows.Add(translator.Translate("Controller"), "", Me.Controller, 0)
                                    dt.Rows.Add(translator.Translate("UIActuator"), "", Me.Actuator, 0)
                                End If
                            End If
                        End If
                    Next
                ' Part 08 still matches this empty Case, so it never reaches Case Else and
                ' produces no rows.
                Case "08" ' do not return Flowrange-Options
                Case Else
                    For Each op As IOrderCodeOption In part.GetOptions
                        If Not op.CurrentSignature Is Nothing AndAlso op.AccessState <> AccessState.UnSelectable Then
                            ' The Showoperatingvalues option and unselectable signatures are
                            ' removed before the empty-presentation check.
                            If op.Title <> "Showoperatingvalues" AndAlso op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
                                If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) Then
                                    dt.Rows.Add(translator.Translate(op.Title), translator.Translate(op.CurrentSignature.Presentation), translator.Translate(op.CurrentSignature.Title), 0)
                                End If
                            End If
                        End If
                    Next
            End Select
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Returns the translated controller name for the current Serie and drive key, but only when
    ''' the Zalnero query yields exactly one row; zero or several matches return an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim controllername As String = ""
            Dim driveKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' Before the query, None is mapped to an empty key for LVC series and to a single
            ' space for all others.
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
    ''' Mirrors Controller but returns the translated Actuator column, under the same
    ''' exactly-one-match rule.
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
