' Describes one product variant to the shared base class SpezificVariControlDataBase, and its
' settings do not depend on the order code. It passes fixed numbers to the base constructor and
' builds a repository key from the size option of order-code part 02. It also decides which image
' media fit the current configuration and builds a translated options table. The key, the media
' check and the table all read the order code the base keeps in _newOrdercode, and the media check
' also uses the base's HasCladding flag. No member changes state, so after construction they can
' be called in any order.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Imports System.Runtime.Serialization

<DataContract()>
<Serializable()>
Public Class RnExConstData
    Inherits SpezificVariControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)

        ' The two numbers are handed to the base unchanged, and this class never reads them again.
        MyBase.New(ordercode, isSubPosition, 11, 1400)

    End Sub

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            ' This value is the same for every instance, and no order-code part affects it.
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    Public Overrides ReadOnly Property KeyForSeriesDataRepository() As String
        Get
            ' The key is the prefix "RN" plus the string value of part 02, option 01, for example
            ' a value of "200" gives "RN200". That part, that option and a current signature must
            ' exist, or the chained calls cannot resolve.
            Return "RN" + _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)()
        End Get
    End Property

    ''' <summary>
    ''' The result starts False and any matching rule may set it True, so the rules act as an OR.
    ''' Media that are not images never match.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean

        Dim result As Boolean = False

        Select Case medium.Type

            Case Core.Model.Media.MediaType.Image

                ' With cladding, silencer images carry a "D" between the series alias and the
                ' suffix. For example, alias "ABC" with a CS silencer accepts only "ABCD+CS".
                If HasCladding Then

                    ' Because the length must be exactly 6, only the exact key "RND-Ex" matches
                    ' here.
                    If medium.PhotoKey.Length = 6 AndAlso medium.PhotoKey.Substring(0, 6) = "RND-Ex" Then
                        result = True
                    End If

                    ' Silencer images are considered only when a silencer is passed. Each suffix
                    ' rule also needs the silencer series to match.
                    If silencerData IsNot Nothing Then

                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias + "D+CF" Then
                            result = True
                        End If

                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias + "D+CS" Then
                            result = True
                        End If

                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias + "D+CA" Then
                            result = True
                        End If

                        ' A key equal to the silencer series itself, such as "CA", is accepted in
                        ' both branches.
                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If

                    End If

                Else

                    ' Without cladding the plain series alias is the base image, and silencer
                    ' images are the alias plus "+CF", "+CS" or "+CA" with no "D".
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then
                        result = True
                    End If

                    If silencerData IsNot Nothing Then

                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias + "+CF" Then
                            result = True
                        End If

                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias + "+CS" Then
                            result = True
                        End If

                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias + "+CA" Then
                            result = True
                        End If

                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If

                    End If

                End If

        End Select

        Return result

    End Function

    Public Overrides ReadOnly Property HasControllerComponent() As Boolean
        Get
            ' This is a fixed answer for every configuration of this variant.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasConstantVolumeFlow() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateOptionsTable() As DataTable

        ' The translator is resolved from the global service locator on every call, so an
        ' ITranslatingService must be registered before a table is built.
        Dim transSvc = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim optionsTable As New DataTable("OCOptionsTable")

        ' Titel holds the row heading, Part the selected value and Text the descriptive title.
        ' Every row added here puts 0 in OrderCodePart.
        With optionsTable.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        ' Rows follow the order in which the order code returns its parts and then their options,
        ' and each cell text is translated.
        For Each part As IOrderCodePart In _newOrdercode.GetParts()
            Select Case part.Key

                ' Part 02 rows use the fixed heading "Size", with the presentation as the value
                ' and the option title as the text. Here the option's own AccessState is not
                ' tested.
                Case "02"

                    For Each opt As IOrderCodeOption In part.GetOptions()
                        If opt.CurrentSignature IsNot Nothing AndAlso opt.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.denied AndAlso Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            optionsTable.Rows.Add(transSvc.Translate("Size"), transSvc.Translate(opt.CurrentSignature.Presentation), transSvc.Translate(opt.Title), 0)
                        End If
                    Next

                ' This part adds no rows to the table.
                Case "08"
                    'damper for dedicated customer

                Case Else

                    ' Every part except 02 and 08 lands here, including part 04.
                    For Each opt As IOrderCodeOption In part.GetOptions()
                        ' An option is listed only if it has a signature and neither the option
                        ' nor the signature is denied. Its title must not be
                        ' "Showoperatingvalues", and its presentation must be neither "Undefined"
                        ' nor empty.
                        If opt.CurrentSignature IsNot Nothing AndAlso opt.AccessState <> Core.Model.Enumeration.AccessState.denied AndAlso opt.Title <> "Showoperatingvalues" AndAlso opt.CurrentSignature.Presentation <> "Undefined" AndAlso opt.CurrentSignature.State <> Core.Model.Enumeration.AccessStateSignature.denied AndAlso Not String.IsNullOrEmpty(opt.CurrentSignature.Presentation) Then
                            optionsTable.Rows.Add(transSvc.Translate(opt.Title), transSvc.Translate(opt.CurrentSignature.Presentation), transSvc.Translate(opt.CurrentSignature.Title), 0)
                        End If
                    Next

            End Select
        Next

        Return optionsTable

    End Function

End Class
