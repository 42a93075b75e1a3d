' Provides data for a lab-control variant that always reports a constant volume flow and never has
' cladding, built on SpezificVariControlDataBase and its _newOrdercode. The series-data key comes
' from the part 02 signature, and the controller flag comes from the part 04 drive key. Photos are
' matched by SerieAlias alone. CreateOptionsTable lists the selected options and, for part 04,
' adds the Controller and Actuator names, which come from the first Zalnero component row for the
' series and drive key.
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
Public Class VflConstData
    Inherits SpezificVariControlDataBase

#Region " # CONSTRUCTOR "
    Public Sub New(ByVal ordercode As IOrderCode, ByVal isSubPosition As Boolean)
        ' Passes the constant arguments 4 and 250 to the base constructor, together with the order
        ' code and sub-position flag.
        MyBase.New(ordercode, isSubPosition, 4, 250)
    End Sub
#End Region

    ''' <summary>
    ''' Always returns False; values assigned through the setter are ignored.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' No default silencer filter: an empty string is returned for every order code.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return String.Empty
        End Get
    End Property


    ''' <summary>
    ''' Prefixes VFL to the string value of the part 02, option 01 signature, so a value of 100
    ''' gives the key VFL100. That signature must exist, otherwise the access throws.
    ''' </summary>
    Public Overrides ReadOnly Property KeyForSeriesDataRepository As String
        Get
            Return $"VFL{_newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)}" ' OptionPart 07 ist fuer VFL O-Ring vorbehalten, daher verwende FHP aus Part 02, welches in der Serie C90 enthalten ist
        End Get
    End Property

    ''' <summary>
    ''' True unless the part 04, option 01 drive key is 00H; a missing current signature there
    ''' throws.
    ''' </summary>
    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey <> "00H"
        End Get
    End Property

    ''' <summary>
    ''' Returns True for this type regardless of the selected options.
    ''' </summary>
    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Builds the four-column option table with 0 in OrderCodePart for every row. Part 02 gives one
    ''' Size row per option, part 04 gives drive rows plus the controller and actuator rows, and
    ''' part 08 gives nothing. Every other part lists its selectable options, leaving out
    ''' Showoperatingvalues and Undefined presentations.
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
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(op.CurrentSignature.Presentation), translator.Translate(op.Title), 0)
                            End If
                        End If
                    Next
                Case "04"
                    For Each op As IOrderCodeOption In part.GetOptions
                        ' A part 04 option is listed whenever it has a signature with a non-empty
                        ' presentation. Neither the option's access state nor the signature's is
                        ' checked in this branch.
                        If op.CurrentSignature IsNot Nothing Then
                            If (Not String.IsNullOrEmpty(op.CurrentSignature.Presentation)) Then
                                dt.Rows.Add(translator.Translate(op.Title), translator.Translate(op.CurrentSignature.Presentation), "", 0)
                                ' The controller and actuator rows follow each listed part 04
                                ' option, but only when both names are non-empty.
                                If (Not String.IsNullOrEmpty(Me.Actuator) AndAlso (Not String.IsNullOrEmpty(Me.Controller))) Then
                                    dt.Rows.Add(translator.Translate("Controller"), "", Me.Controller, 0)
                                    dt.Rows.Add(translator.Translate("UIActuator"), "", Me.Actuator, 0)
                                End If
                            End If
                        End If
                    Next
                ' This empty branch keeps part 08 out of Case Else, so no rows are written for
                ' that part.
                Case "08"
                Case Else
                    For Each op As IOrderCodeOption In part.GetOptions
                        If Not op.CurrentSignature Is Nothing AndAlso op.AccessState <> AccessState.UnSelectable Then
                            If op.Title <> "Showoperatingvalues" AndAlso op.CurrentSignature.Presentation <> "Undefined" AndAlso op.CurrentSignature.State <> AccessStateSignature.UnSelectable Then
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
    ''' Takes the first Zalnero row matching Serie and drive key, even when several rows match, and
    ''' returns its translated controller name. No match yields an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim driveKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            ' Before the query, None becomes an empty key for LVC series and a single space for
            ' all others.
            If driveKey = "None" Then
                driveKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If
            Dim data As VFC_ComponentsForSeriesLegacy = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie), New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, driveKey))).FirstOrDefault()
            Return If(data Is Nothing, String.Empty, translator.Translate(data.Controller))
        End Get
    End Property

    ''' <summary>
    ''' Uses the same first-match lookup as Controller and returns the translated Actuator column,
    ''' or an empty string when nothing matches.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim driveKey As String = _newOrdercode.GetPart("04").GetOption("01").CurrentSignature.SignaturKey
            If driveKey = "None" Then
                driveKey = If(_newOrdercode.Serie.StartsWith("LVC"), "", " ")
            End If
            Dim data As VFC_ComponentsForSeriesLegacy = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.Serie), New EqualCondition(VFC_ComponentsForSeriesLegacy.Column.Actuator, driveKey))).FirstOrDefault()
            Return If(data Is Nothing, String.Empty, translator.Translate(data.Actuator))
        End Get
    End Property


    ''' <summary>
    ''' Only part photos whose key equals SerieAlias are valid. silencerData is never consulted, so
    ''' silencer combinations cannot select a photo for this type.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result = False
        Select Case medium.Type
            Case MediaType.PartPhoto
                If medium.PhotoKey = _newOrdercode.SerieAlias Then result = True
        End Select
        IsMediumValid = result
    End Function

End Class
