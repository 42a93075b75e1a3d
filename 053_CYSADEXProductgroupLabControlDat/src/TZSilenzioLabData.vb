' Lab control data variant that allows a silencer and picks its photo from two flags: whether
' silencer data is present and whether the item has cladding. IsMediumValid maps each of the four
' combinations to one photo key, so exactly one of those four photos is valid in any state.
Imports System.Runtime.Serialization

<Serializable(), DataContract()> Public Class TZSilenzioLabData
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

       Public Overrides ReadOnly Property CanHaveSilencer() As Boolean
           Get
               Return True
           End Get
       End Property

#End Region

#Region " Public Methods "

       Public Overrides Function IsMediumValid(ByVal medium As Core.Model.Media.MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
           Dim result As Boolean

           ' Matching goes by photo key alone; the media type is not checked. For example, with
           ' silencer data but no cladding, only TZ-Silenzio+TS is True, and with cladding but no
           ' silencer only TZ-Silenzio-D. The standalone TS key and any unknown key always give
           ' False.
           Select Case medium.PhotoKey
               Case "TZ-Silenzio"
                   result = IsNothing(silencerData) And Not HasCladding
               Case "TZ-Silenzio-D"
                   result = IsNothing(silencerData) And HasCladding
               Case "TZ-Silenzio+TS"
                   result = Not IsNothing(silencerData) And Not HasCladding
               Case "TZ-Silenzio-D+TS"
                   result = Not IsNothing(silencerData) And HasCladding
               Case "TS"
                   result = False
               Case Else
                   result = False
           End Select
           Return result
       End Function

#End Region
   End Class
