' Lab control data variant that passes two extra integers to the base constructor, never has
' cladding, and uses the same photo logic as VmeLabData. IsMediumValid accepts a photo whose key
' equals the order code's series cut at the first hyphen. When silencer data is given, it also
' accepts a photo whose key equals the silencer's series.
Imports System.Runtime.Serialization

<Serializable(), DataContract()> Public Class VmrkLabData
       Inherits SpezificLabControlDataBase

#Region " Constructors "
       Public Sub New(ByVal ordercode As Core.Model.IOC.IOrderCode, ByVal isSubPosition As Boolean,
         ByVal selectedTransducerOdercode As Core.Model.IOC.IOrderCode, ByVal selectedControlPanelOrdercode As Core.Model.IOC.IOrderCode,
         selectedAddDevOrdercode As Core.Model.IOC.IOrderCode, selectedTAMOrdercode As Core.Model.IOC.IOrderCode
)
           ' The trailing arguments 30 and 195 are extra base-constructor arguments that the other
           ' variants in these files do not pass.
           MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode,
                      selectedTAMOrdercode, 30, 195)


       End Sub
#End Region

#Region " Properties "

       ''' <summary>
       ''' Forced to False and the setter ignores its value, so any logic that depends on cladding
       ''' always sees none.
       ''' </summary>
       Public Overrides Property HasCladding() As Boolean
           Get
               Return False
           End Get
           Set(ByVal value As Boolean)
               'nothing to do
           End Set
       End Property

#End Region

#Region " Public Methods "

       Public Overrides Function IsMediumValid(ByVal medium As Core.Model.Media.MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
           Dim result As Boolean = False
           Select Case medium.Type
               Case Core.Model.Media.MediaType.Photo
                   ''a vmrk serie key is a part of the ordercode serie
                   Dim serie As String = _newOrdercode.Serie
                   ' A series X-Y yields X for the comparison; without a hyphen the whole series
                   ' is compared.
                   If serie.Contains("-") Then
                       serie = serie.Split("-"c)(0)
                   End If
                   If medium.PhotoKey = serie Then
                       result = True
                   End If

                   ' The silencer's series key also matches when silencer data is present.
                   ' Combined keys are never accepted, and non-photo media stay False.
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
