' Adapts the shared base class SpezificVariControlDataBase to one series. It passes fixed numbers
' to the base constructor and builds the repository key from the series name and the part 02 size.
' It picks out the image media that fit the configuration and turns order-code options into a
' translated table. The media check combines the base's HasCladding flag with an optional silencer
' whose series must be TS. The key and the table read the order code the base keeps in
' _newOrdercode.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class TvaEasyVariLabData
    Inherits SpezificVariControlDataBase
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)

        MyBase.New(ordercode, isSubPosition, 15, 1675)

    End Sub

    Public Overrides ReadOnly Property KeyForSeriesDataRepository() As String
        Get
            ' The key is the series name followed by the string value of part 02, option 01, for
            ' example series "S" and value "250" give "S250".
            Return _newOrdercode.Serie + _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)()
        End Get
    End Property

    ''' <summary>
    ''' The result starts False and any rule may set it True. Media that are not images stay False.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean

        Dim result As Boolean = False

        Select Case medium.Type

            Case Core.Model.Media.MediaType.Image

                If HasCladding Then

                    ' The length test makes this an exact match on the clad base image key
                    ' "TVAD-Easy".
                    If medium.PhotoKey.Length = 9 AndAlso medium.PhotoKey.Substring(0, 9) = "TVAD-Easy" Then
                        result = True
                    End If

                    If silencerData IsNot Nothing Then

                        ' With cladding the silencer image key is fixed rather than built from the
                        ' series, and it needs a TS silencer.
                        If medium.PhotoKey.EndsWith("+TS") AndAlso silencerData.Series = "TS" AndAlso medium.PhotoKey = "TVAD-Easy+TS" Then
                            result = True
                        End If

                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If

                    End If

                Else

                    ' Without cladding the base image key is the order code's series name, and a
                    ' TS silencer image adds "+TS" to it.
                    If medium.PhotoKey = _newOrdercode.Serie Then
                        result = True
                    End If

                    If silencerData IsNot Nothing Then

                        If medium.PhotoKey.EndsWith("+TS") AndAlso silencerData.Series = "TS" AndAlso medium.PhotoKey = _newOrdercode.Serie + "+TS" Then
                            result = True
                        End If
                        ' A key equal to the silencer series accepts the silencer's own image.
                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If

                    End If

                End If

        End Select

        Return result

    End Function

    Public Overrides Function CreateOptionsTable() As DataTable

        ' The translator comes from the global service locator, so it must be registered before
        ' this runs.
        Dim transSvc = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim optionsTable As New DataTable("OCOptionsTable")

        With optionsTable.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Rows appear in part order and then option order. Each row carries 0 in OrderCodePart.
        For Each part As IOrderCodePart In _newOrdercode.GetParts()
            Select Case part.Key

                ' Size options use the heading "Size", with the presentation as the value and the
                ' option title as the text. The option's AccessState is not checked for this part.
                Case "02"

                    For Each opt As IOrderCodeOption In part.GetOptions()
                        If opt.CurrentSignature IsNot Nothing AndAlso opt.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.denied AndAlso Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            optionsTable.Rows.Add(transSvc.Translate("Size"), transSvc.Translate(opt.CurrentSignature.Presentation), transSvc.Translate(opt.Title), 0)
                        End If
                    Next

                ' Parts 04 and 08 add no rows.
                Case "04", "08"

                'Part04 is the regulation

                'damper for dedicated customer

                Case Else

                    For Each opt As IOrderCodeOption In part.GetOptions()
                        ' An option needs a signature, neither the option nor the signature
                        ' denied, a title other than "Showoperatingvalues", and a presentation
                        ' that is neither "Undefined" nor empty.
                        If opt.CurrentSignature IsNot Nothing AndAlso opt.AccessState <> Core.Model.Enumeration.AccessState.denied AndAlso opt.Title <> "Showoperatingvalues" AndAlso opt.CurrentSignature.Presentation <> "Undefined" AndAlso opt.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.denied AndAlso Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            optionsTable.Rows.Add(transSvc.Translate(opt.Title), transSvc.Translate(opt.CurrentSignature.Presentation), transSvc.Translate(opt.CurrentSignature.Title), 0)
                        End If
                    Next

            End Select
        Next

        Return optionsTable

    End Function

End Class
