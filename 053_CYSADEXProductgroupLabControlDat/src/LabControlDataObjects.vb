' Lab-control data classes for two series decide which catalogue photos may be shown for a
' position. Each class passes its order codes to SpezificLabControlDataBase and overrides
' IsMediumValid. IsMediumValid compares a photo's PhotoKey with the series alias of _newOrdercode
' and, when silencer data is given, with the silencer's series. Media of any type other than Photo
' are rejected in both classes, and a Nothing silencerData only removes the silencer-based
' matches.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.Silencers.Data
Imports Tools.Interchange
Imports CYSADEX.Core.Model.IOC


<Serializable(), DataContract()>
Public Class TvrLabData
    Inherits SpezificLabControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode)
    End Sub

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            ' Fixed filter string returned for every instance; this class does not parse it.
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    ''' <summary>
    ''' Every check only ever sets result to True, so the checks act as an OR and the medium is
    ''' valid if any one key matches. With cladding the expected keys carry a D after the alias, and
    ''' without cladding they do not. Example: alias TVR, cladding on and silencer series CS accept
    ''' the key TVRD+CS; without cladding the accepted key is TVR+CS.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result As Boolean = False
        Select Case medium.Type
            Case MediaType.Photo
                If Me.HasCladding Then
                    ' With cladding, a four-character key equal to TVRD is accepted whatever the
                    ' alias is.
                    If medium.PhotoKey.Length = 4 Then
                        If medium.PhotoKey.Substring(0, 4) = "TVRD" Then
                            result = True
                        End If
                    End If
                    If silencerData IsNot Nothing Then
                        ' Each suffix check also requires the silencer series to equal that same
                        ' suffix, so alias+D+CF matches only a CF silencer.
                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = Me._newOrdercode.SerieAlias & "D+CF" Then
                            result = True
                        End If
                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = Me._newOrdercode.SerieAlias & "D+CS" Then
                            result = True
                        End If
                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = Me._newOrdercode.SerieAlias & "D+CA" Then
                            result = True
                        End If
                        ' A key equal to the silencer series alone is accepted in both cladding
                        ' branches.
                        If medium.PhotoKey = silencerData.Series Then
                            result = True
                        End If
                    End If
                Else
                    ' Without cladding the plain alias, with no D, is accepted.
                    If medium.PhotoKey = Me._newOrdercode.SerieAlias Then
                        result = True
                    End If
                    If silencerData IsNot Nothing Then
                        If medium.PhotoKey.EndsWith("+CF") AndAlso silencerData.Series = "CF" AndAlso medium.PhotoKey = Me._newOrdercode.SerieAlias & "+CF" Then
                            result = True
                        End If
                        If medium.PhotoKey.EndsWith("+CS") AndAlso silencerData.Series = "CS" AndAlso medium.PhotoKey = Me._newOrdercode.SerieAlias & "+CS" Then
                            result = True
                        End If
                        If medium.PhotoKey.EndsWith("+CA") AndAlso silencerData.Series = "CA" AndAlso medium.PhotoKey = Me._newOrdercode.SerieAlias & "+CA" Then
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
End Class

<Serializable(), DataContract()>
Public Class TvlkLabData
    Inherits SpezificLabControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        ' Unlike TvrLabData, this class passes the extra arguments 30 and 195 to the base
        ' constructor.
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode, 30, 195)
    End Sub

    ''' <summary>
    ''' Always reports no cladding and discards assignments, so any reader sees False even after a
    ''' value was set.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
            ' set can be ignored
        End Set
    End Property

    ''' <summary>
    ''' Accepts the plain alias, the bare silencer series, or alias + "+" + series for any series.
    ''' For example, alias TVLK with series CA accepts TVLK+CA. Unlike TvrLabData there is no
    ''' cladding variant and no fixed list of series.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result As Boolean = False
        Select Case medium.Type
            Case MediaType.Photo
                If medium.PhotoKey = Me._newOrdercode.SerieAlias Then
                    result = True
                End If
                If silencerData IsNot Nothing Then
                    If medium.PhotoKey = silencerData.Series Then
                        result = True
                    End If
                    If medium.PhotoKey = Me._newOrdercode.SerieAlias & "+" & silencerData.Series Then
                        result = True
                    End If
                End If
        End Select
        Return result
    End Function
End Class
