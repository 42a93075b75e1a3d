' Adapts the shared base class SpezificVariControlDataBase to one series with TX silencers. It
' passes fixed numbers to the base constructor and keys repository data by series name plus the
' part 02 size. It filters image media by cladding and silencer, and it builds a translated
' options table. In that table the size presentation is split into separate width and height rows.
' Every member reads the order code the base keeps in _newOrdercode, and the media check also
' reads HasCladding.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class TvjEasyVariLabData
    Inherits SpezificVariControlDataBase
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)

        MyBase.New(ordercode, isSubPosition, 35, 10455)

    End Sub

    Public Overrides ReadOnly Property KeyForSeriesDataRepository() As String
        Get
            ' The key is the series name plus the string value of part 02, option 01, for example
            ' "S" and "600x300" give "S600x300".
            Return _newOrdercode.Serie + _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)()
        End Get
    End Property

    ''' <summary>
    ''' Any matching rule sets the result True, and anything that is not an image returns False.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean

        Dim result As Boolean = False

        Select Case medium.Type

            Case Core.Model.Media.MediaType.Image

                If HasCladding Then

                    ' Only the exact key "TVJD-Easy" passes, because the length is fixed at 9.
                    If medium.PhotoKey.Length = 9 AndAlso medium.PhotoKey.Substring(0, 9) = "TVJD-Easy" Then
                        result = True
                    End If

                    If silencerData IsNot Nothing Then

                        ' The clad silencer image has one fixed key and is accepted only for a TX
                        ' silencer.
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = "TVJD-Easy+TX" Then
                            result = True
                        End If
                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If

                    End If

                Else

                    ' Unclad images are keyed by the series name, and the TX silencer image is
                    ' that name plus "+TX".
                    If medium.PhotoKey = _newOrdercode.Serie Then
                        result = True
                    End If

                    If silencerData IsNot Nothing Then

                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = _newOrdercode.Serie + "+TX" Then
                            result = True
                        End If
                        ' The silencer's own image, keyed by its series, is accepted as well.
                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If

                    End If

                End If

        End Select

        Return result

    End Function

    Public Overrides Function CreateOptionsTable() As DataTable

        ' An ITranslatingService must be registered in the global service locator before this
        ' method is called.
        Dim transSvc = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim optionsTable As New DataTable("OCOptionsTable")

        With optionsTable.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Rows follow part order and then option order, and each row gets 0 in OrderCodePart.
        For Each part As IOrderCodePart In _newOrdercode.GetParts()
            Select Case part.Key

                Case "02"

                    For Each opt As IOrderCodeOption In part.GetOptions()
                        ' Size options without an "x" are skipped entirely. The Contains test also
                        ' ensures that IndexOf below is not negative. The option's own AccessState
                        ' is not checked here.
                        If opt.CurrentSignature IsNot Nothing AndAlso opt.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.denied AndAlso Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) AndAlso opt.CurrentSignature.Presentation.Contains("x") Then
                            ' The split is at the first "x", so "600x300" gives width "600" and
                            ' height "300", while "600x300x2" gives height "300x2".
                            Dim width As String = opt.CurrentSignature.Presentation.Substring(0, opt.CurrentSignature.Presentation.IndexOf("x"))
                            Dim height As String = opt.CurrentSignature.Presentation.Substring(opt.CurrentSignature.Presentation.IndexOf("x") + 1)
                            ' Each size option yields two rows, width first, both headed "Size"
                            ' and using fixed texts instead of the option title.
                            optionsTable.Rows.Add(transSvc.Translate("Size"), transSvc.Translate(width), transSvc.Translate("Width"), 0)
                            optionsTable.Rows.Add(transSvc.Translate("Size"), transSvc.Translate(height), transSvc.Translate("Height"), 0)
                        End If
                    Next

                ' Parts 04 and 08 contribute no rows.
                Case "04", "08"

                'Part04 is the regulation

                'damper for dedicated customer

                Case Else

                    For Each opt As IOrderCodeOption In part.GetOptions()
                        ' An option is listed only with a signature, no denied state on the option
                        ' or its signature, a title other than "Showoperatingvalues", and a
                        ' presentation that is neither "Undefined" nor empty.
                        If opt.CurrentSignature IsNot Nothing AndAlso opt.AccessState <> Core.Model.Enumeration.AccessState.denied AndAlso opt.Title <> "Showoperatingvalues" AndAlso opt.CurrentSignature.Presentation <> "Undefined" AndAlso opt.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.denied AndAlso Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            optionsTable.Rows.Add(transSvc.Translate(opt.Title), transSvc.Translate(opt.CurrentSignature.Presentation), transSvc.Translate(opt.CurrentSignature.Title), 0)
                        End If
                    Next

            End Select
        Next

        Return optionsTable

    End Function

End Class
