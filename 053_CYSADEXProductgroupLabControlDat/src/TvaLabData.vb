' Holds a lab-control data class that always allows a silencer and picks photos by cladding, plus
' a silencer data class, TxLabData. Cladded units accept the exact key "TVAD" and the series alias
' plus "D+TS". Non-cladded units accept the plain alias and the alias plus "+TS". The combined key
' counts only when the silencer series is "TS", and a photo keyed by the silencer series alone is
' accepted in both cases.
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Resources
Imports CYSADEX.Core.Service
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Media
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.SpecificationText

<Serializable, DataContract()>
Public Class TvaLabData

    Inherits SpezificLabControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode)
    End Sub

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True 'Tvz Vorlage
        End Get
    End Property

    Public Overrides Function IsMediumValid(medium As CYSADEX.Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean

        ' Starts False and is only set to True, so each accepted key is an independent
        ' alternative. Non-photo media always return False.
        Dim visible As Boolean = False

        Select Case medium.Type

            Case MediaType.Photo

                If HasCladding Then
                    ' The length check makes this an exact comparison with "TVAD", and it keeps
                    ' Substring from throwing on shorter keys.
                    If medium.PhotoKey.Length = 4 AndAlso medium.PhotoKey.Substring(0, 4) = "TVAD" Then visible = True

                    If silencerData IsNot Nothing Then

                        If medium.PhotoKey.EndsWith("+TS") Then

                            If silencerData.Series = "TS" Then

                                If medium.PhotoKey = _newOrdercode.SerieAlias & "D+TS" Then

                                    visible = True
                                End If
                            End If
                        End If
                        If medium.PhotoKey = silencerData.Series Then visible = True

                    End If
                Else
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then visible = True

                    If silencerData IsNot Nothing Then

                        If medium.PhotoKey.EndsWith("+TS") Then

                            If silencerData.Series = "TS" Then

                                If medium.PhotoKey = _newOrdercode.SerieAlias & "+TS" Then

                                    visible = True
                                End If
                            End If
                        End If
                        If medium.PhotoKey = silencerData.Series Then visible = True

                    End If
                End If


        End Select

        Return visible
    End Function


End Class

Public Class TxLabData

    Inherits SpezificSilencerDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition)
    End Sub

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The setter discards its value, so cladding can never be switched on for this silencer data.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            'non-caldded
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property
End Class
