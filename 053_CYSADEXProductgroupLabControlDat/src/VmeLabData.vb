' Lab control data variant with a fixed default silencer filter string that selects photos by a
' shortened series name. IsMediumValid accepts a photo whose key equals the part of the order
' code's series before the first hyphen. When silencer data is given, it also accepts a photo
' whose key equals the silencer's series.
Imports System.Runtime.Serialization

<Serializable(), DataContract()> Public Class VmeLabData
       Inherits SpezificLabControlDataBase

#Region " Constructors "
       Public Sub New(ByVal ordercode As Core.Model.IOC.IOrderCode, ByVal isSubPosition As Boolean,
         ByVal selectedTransducerOdercode As Core.Model.IOC.IOrderCode, ByVal selectedControlPanelOrdercode As Core.Model.IOC.IOrderCode,
         selectedAddDevOrdercode As Core.Model.IOC.IOrderCode, selectedTAMOrdercode As Core.Model.IOC.IOrderCode
)
           MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode,
                      selectedTAMOrdercode)


       End Sub
#End Region

#Region " Properties "

       ''' <summary>
       ''' Returned unchanged; VmrLabData returns the same string.
       ''' </summary>
       Public Overrides ReadOnly Property DefaultSilencerFilter() As String
           Get
               Return "o,m|CS|1000| 50"
           End Get
       End Property

#End Region

#Region " Public Methods "

       Public Overrides Function IsMediumValid(ByVal medium As Core.Model.Media.MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
           Dim result As Boolean = False
           Select Case medium.Type
               Case Core.Model.Media.MediaType.Photo
                   ''a vme serie key is a part of the ordercode serie
                   Dim serie As String = _newOrdercode.Serie
                   ' Only the text before the first hyphen is compared: a series A-B-C gives A,
                   ' and a series without a hyphen is used whole.
                   If serie.Contains("-") Then
                       serie = serie.Split("-"c)(0)
                   End If
                   If medium.PhotoKey = serie Then
                       result = True
                   End If

                   ' A silencer series match also sets True, so with a silencer both the
                   ' shortened-series photo and the silencer photo are valid. Combined keys are
                   ' never matched here.
                   If Not silencerData Is Nothing Then
                       If medium.PhotoKey = silencerData.Series Then
                           result = True
                       End If
                   End If
           End Select
           Return result
       End Function

#End Region

   End Class
