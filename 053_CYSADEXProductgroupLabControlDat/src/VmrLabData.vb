' Lab control data variant with the same fixed default silencer filter as VmeLabData, whose photo
' choice depends on cladding and on the silencer's series. With cladding, the plain photo key is
' VMRD and combined keys carry a D between the series alias and the silencer suffix. Without
' cladding, the plain photo key is the series alias itself. Only the silencer series CF, CS and CA
' produce combined keys, but a silencer's own series key is valid in both branches.
Imports System.Runtime.Serialization

<Serializable(), DataContract()> Public Class VmrLabData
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
                   ' Non-photo media never match. The cladding flag chooses which key family
                   ' applies.
                   If Me.HasCladding Then
                       ''a vmr serie key is a part of the ordercode serie
                       If medium.PhotoKey.Length = 4 AndAlso medium.PhotoKey.Substring(0, 4) = "VMRD" Then
                           result = True
                       End If

                       If Not silencerData Is Nothing Then
                           ' Each suffix check passes only for the combined key of the silencer's
                           ' own series. With series alias A and silencer series CS, only AD+CS
                           ' passes; AD+CF fails because the series differs.
                           If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "D+CF" Then
                               result = True
                           End If
                           If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "D+CS" Then
                               result = True
                           End If
                           If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "D+CA" Then
                               result = True
                           End If
                           If medium.PhotoKey = silencerData.Series Then
                               result = True
                           End If
                       End If
                   Else
                       ' Without cladding the key must equal the series alias exactly.
                       If medium.PhotoKey = _newOrdercode.SerieAlias Then
                           result = True
                       End If

                       If Not silencerData Is Nothing Then
                           ' Same three suffix checks but without the D: with alias A and silencer
                           ' series CA, the key A+CA matches.
                           If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "+CF" Then
                               result = True
                           End If
                           If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "+CS" Then
                               result = True
                           End If
                           If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = _newOrdercode.SerieAlias & "+CA" Then
                               result = True
                           End If
                           ' The silencer's own series key matches for any series, including ones
                           ' other than CF, CS and CA.
                           If medium.PhotoKey = silencerData.Series Then
                               result = True
                           End If
                       End If
                   End If
           End Select
           Return result
       End Function

#End Region

   End Class
