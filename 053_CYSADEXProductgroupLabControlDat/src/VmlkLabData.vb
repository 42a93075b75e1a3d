' Provides lab-control data for a position that is never cladded and passes the fixed values 30
' and 195 to its base constructor. A photo matches either the series name up to its first hyphen
' or the silencer series.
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
Public Class VmlkLabData

    Inherits SpezificLabControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode, 30, 195)
    End Sub

    ''' <summary>
    ''' The setter ignores its value, so the position stays non-cladded.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            'non-cladded
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Overrides Function IsMediumValid(medium As CYSADEX.Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean

        Dim visible As Boolean = False

        Select Case medium.Type

            Case MediaType.Photo

                Dim s As String = _newOrdercode.Serie
                ' Only the text before the first hyphen is compared. A series "ABC-2" matches the
                ' photo key "ABC", and a series without a hyphen is used whole.
                If s.Contains("-") Then
                    s = s.Split("-"c)(0)
                End If

                If medium.PhotoKey = s Then visible = True

                If silencerData IsNot Nothing Then

                    If medium.PhotoKey = silencerData.Series Then visible = True

                End If

        End Select

        Return visible
    End Function

End Class
