' Describes a VariControl lab product whose series-data key combines the series with the size
' value. Its photo media are chosen by cladding and silencer series, and it builds a translated
' options table. IsMediumValid follows one of two paths depending on HasCladding from the base
' class: with cladding it matches against a fixed base key, and without cladding against the order
' code series. CreateOptionsTable leaves parts 04 and 08 out entirely and labels size rows with
' option titles. DefaultSilencerFilter and KeyForSeriesDataRepository override base-class members
' with values specific to this product.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Common
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl.Common
Imports System.Data
Imports System.Runtime.Serialization
Imports Tools

<Serializable()> <Runtime.Serialization.DataContractAttribute()>
Public Class TvrEasyVariLabData
    Inherits SpezificVariControlDataBase

    Sub New(ByVal ordercode As IOC.IOrderCode, ByVal isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 10, 1675)
    End Sub

    ''' <summary>
    ''' Returns a constant filter string in place of the base-class value.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    ''' <summary>
    ''' Joins the order code series with the string value of option 01 in part 02, with no
    ''' separator. CurrentSignature is dereferenced without a Nothing check, so that option must
    ''' have a signature selected.
    ''' </summary>
    Public Overrides ReadOnly Property KeyForSeriesDataRepository As String
        Get
            Return _newOrdercode.Serie + _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)
        End Get
    End Property

    ''' <summary>
    ''' Media other than photos never match. Later checks only ever set mediumValid to True, so any
    ''' one matching rule is enough.
    ''' </summary>
    Public Overrides Function IsMediumValid(ByVal medium As MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
        Dim mediumValid As Boolean = False
        Select Case medium.Type
            Case MediaType.Photo
                ' With cladding, the fixed key TVRD-Easy takes the place of the order code series.
                ' Both paths accept base+CF, base+CS or base+CA only when the silencer series
                ' equals that suffix, and both accept a photo key equal to the silencer series
                ' alone.
                If Me.HasCladding Then
                    ' The length check keeps Substring from throwing on shorter keys and limits
                    ' the match to exactly this nine-character key.
                    If medium.PhotoKey.Length = 9 AndAlso medium.PhotoKey.Substring(0, 9) = "TVRD-Easy" Then
                        mediumValid = True
                    End If
                    If silencerData IsNot Nothing Then
                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" Then
                            If medium.PhotoKey = "TVRD-Easy+CF" Then
                                mediumValid = True
                            End If
                        End If
                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" Then
                            If medium.PhotoKey = "TVRD-Easy+CS" Then
                                mediumValid = True
                            End If
                        End If
                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" Then
                            If medium.PhotoKey = "TVRD-Easy+CA" Then
                                mediumValid = True
                            End If
                        End If
                        'check for media on silencerdata. 
                        If medium.PhotoKey = silencerData.Series Then
                            mediumValid = True
                        End If
                    End If
                Else
                    ' Example: for series S and silencer series CS, the photo keys S, S+CS and CS
                    ' match, while S+CF does not.
                    If medium.PhotoKey = _newOrdercode.Serie Then
                        mediumValid = True
                    End If
                    If silencerData IsNot Nothing Then
                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" Then
                            If medium.PhotoKey = _newOrdercode.Serie + "+CF" Then
                                mediumValid = True
                            End If
                        End If
                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" Then
                            If medium.PhotoKey = _newOrdercode.Serie + "+CS" Then
                                mediumValid = True
                            End If
                        End If
                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" Then
                            If medium.PhotoKey = _newOrdercode.Serie + "+CA" Then
                                mediumValid = True
                            End If
                        End If
                        'check for media on silencerdata. 
                        If medium.PhotoKey = silencerData.Series Then
                            mediumValid = True
                        End If
                    End If
                End If
        End Select
        Return mediumValid
    End Function

    ''' <summary>
    ''' Uses the same layout as the other options tables: Titel, Part, Text and an OrderCodePart
    ''' column fixed at 0.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim oc_TechDataTable As New DataTable("OCOptionsTable")
        With oc_TechDataTable.Columns
            .Add("Titel", System.Type.GetType("System.String"))
            .Add("Part", System.Type.GetType("System.String"))
            .Add("Text", System.Type.GetType("System.String"))
            .Add("OrderCodePart", System.Type.GetType("System.Int32"))
        End With

        For Each orderCodePart As IOC.IOrderCodePart In _newOrdercode.GetParts()
            Select Case orderCodePart.Key
                ' Size rows take the option title as their Text value rather than the signature
                ' title.
                Case "02"
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                            oc_TechDataTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(option1.CurrentSignature.Presentation), translatingService.Translate(option1.Title), 0)
                        End If
                    Next
                ' Parts 04 and 08 add no rows at all.
                Case "04", "08"
                    'do nothing
                Case Else

                    ' Every other part needs a visible option and signature with a presentation
                    ' that is neither empty nor Undefined. Options titled Showoperatingvalues are
                    ' skipped.
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden AndAlso option1.Title <> "Showoperatingvalues" AndAlso option1.CurrentSignature.Presentation <> "Undefined" AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                            oc_TechDataTable.Rows.Add(translatingService.Translate(option1.Title), translatingService.Translate(option1.CurrentSignature.Presentation), translatingService.Translate(option1.CurrentSignature.Title), 0)
                        End If
                    Next
            End Select
        Next

        Return oc_TechDataTable
    End Function

End Class
