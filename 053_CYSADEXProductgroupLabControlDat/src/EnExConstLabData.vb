' Supplies a lab control data variant whose behaviour comes entirely from the order code held in
' _newOrdercode. It derives a repository key from part 02, reports a constant volume flow with no
' controller component, and decides which series images may be shown. It also flattens the order
' code into a four-column options table for display. Image validity depends on HasCladding and on
' the optional silencer data. The options table uses the translating service, which is resolved
' from the service locator on every call.
Imports System.Data
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Enumerations
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC

<Serializable>
<DataContract>
Public Class EnExConstLabData
    Inherits SpezificVariControlDataBase

#Region "Constructor"

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 40, 3360)
    End Sub

#End Region

#Region "PropertyAuto"

    ''' <summary>
    ''' Prefixes "EN" to the string value of the current signature of part 02, option 01. Nothing
    ''' along this chain is null-checked, so that part, option and signature must exist before the
    ''' key is read.
    ''' </summary>
    Public Overrides ReadOnly Property KeyForSeriesDataRepository As String
        Get
            Return "EN" & _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)()
        End Get
    End Property

    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The result starts false and is only ever switched to true, so any one matching rule is
    ''' enough. Media of any type other than SerieImage are always rejected. In both branches an
    ''' image whose key equals the silencer series is also accepted.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim valid As Boolean = False
        Select Case medium.Type
            Case Core.Model.Media.MediaType.SerieImage
                If HasCladding Then
                    ' The length test makes this an exact match: only a key of exactly "END-Ex"
                    ' passes, while "END-Ex2" fails on length.
                    If medium.PhotoKey.Length = 6 AndAlso medium.PhotoKey.Substring(0, 6) = "END-Ex" Then
                        valid = True
                    End If
                    If silencerData IsNot Nothing Then
                        ' With cladding, the TX silencer image carries a "D" before "+TX". For
                        ' series alias "ABC", only "ABCD+TX" matches, and only when the silencer
                        ' series is "TX".
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "D+TX" Then
                            'silencer serie TX
                            valid = True
                        End If
                        If medium.PhotoKey = silencerData.Series Then
                            valid = True
                        End If
                    End If
                Else
                    ' Without cladding, the plain series alias is accepted. The comparison is
                    ' case-sensitive.
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then
                        valid = True
                    End If
                    If silencerData IsNot Nothing Then
                        ' Without cladding, the TX image has no "D". For alias "ABC", only
                        ' "ABC+TX" matches, again only with silencer series "TX".
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "+TX" Then
                            'silencer serie TX
                            valid = True
                        End If
                        If medium.PhotoKey = silencerData.Series Then
                            valid = True
                        End If
                    End If
                End If
        End Select
        Return valid
    End Function

    ''' <summary>
    ''' Produces rows with Titel (translated heading), Part (translated value), Text (translated
    ''' description) and OrderCodePart, which is always 0. Parts are visited in GetParts order, so
    ''' rows appear in that order.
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
                Case "02" 'Size
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        If option2.CurrentSignature IsNot Nothing AndAlso option2.CurrentSignature.State <> AccessStateSignature.Void AndAlso Not String.IsNullOrEmpty(option2.CurrentSignature.Presentation) Then
                            ' A size presentation without "x" adds no row at all. Otherwise it is
                            ' split at the first "x": "600x400" gives a Width row "600" and a
                            ' Height row "400", and "600x400x2" would give Height "400x2".
                            If option2.CurrentSignature.Presentation.Contains("x") Then
                                Dim validatingNumber1 As String = option2.CurrentSignature.Presentation.Substring(0, option2.CurrentSignature.Presentation.IndexOf("x"))
                                Dim validatingNumber2 As String = option2.CurrentSignature.Presentation.Substring(option2.CurrentSignature.Presentation.IndexOf("x") + 1)
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(validatingNumber1), translator.Translate("Width"), 0)
                                dt.Rows.Add(translator.Translate("Size"), translator.Translate(validatingNumber2), translator.Translate("Height"), 0)
                            End If
                        End If
                    Next
                ' Part 08 contributes nothing to the table.
                Case "08"
                    Continue For
                Case Else
                    For Each option2 As IOrderCodeOption In part.GetOptions
                        ' Skips options that are void at option or signature level, that are
                        ' titled "Showoperatingvalues", or whose presentation is "Undefined" or
                        ' empty.
                        If option2.CurrentSignature IsNot Nothing AndAlso option2.AccessState <> AccessState.Void AndAlso option2.Title <> "Showoperatingvalues" AndAlso option2.CurrentSignature.Presentation <> "Undefined" AndAlso
                            option2.CurrentSignature.State <> AccessStateSignature.Void AndAlso Not String.IsNullOrEmpty(option2.CurrentSignature.Presentation) Then
                            dt.Rows.Add(translator.Translate(option2.Title), translator.Translate(option2.CurrentSignature.Presentation), translator.Translate(option2.CurrentSignature.Title), 0)
                        End If
                    Next
            End Select
        Next
        Return dt
    End Function
End Class
