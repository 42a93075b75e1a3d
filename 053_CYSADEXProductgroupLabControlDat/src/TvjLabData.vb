Option Strict On
Option Explicit On

Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.LabControl.Common

''' <summary>
''' Contains data for a TVJ LabControl-Silencer
''' </summary>
<Serializable(),
DataContract()>
Public Class TvjLabData
    Inherits SpezificLabControlDataBase

    ''' <summary>
    ''' Initializes a new instanmce of <see cref="TvjLabData"/>-class
    ''' </summary>
    ''' <param name="ordercode">Current <see cref="IOrderCode"/> of the Silencer</param>
    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean, selectedTransducerOdercode As IOrderCode, selectedControlPanelOrdercode As IOrderCode, selectedAddDevOrdercode As IOrderCode, selectedTAMOrdercode As IOrderCode)
        ' Unlike TvtLabData, this hands the values 36 and 180 to the base constructor.
        MyBase.New(ordercode, isSubPosition, selectedTransducerOdercode, selectedControlPanelOrdercode, selectedAddDevOrdercode, selectedTAMOrdercode, 36, 180)
    End Sub

    ''' <summary>
    ''' Check if given medium is valid for this LabControlData object
    ''' </summary>
    ''' <param name="medium">The medium which should be checked</param> 
    ''' <param name="silencerData">CurrentsilencerData of selected subposition, otherwise Nothing</param> 
    ''' <returns><c>True</c> if medium is valid, otherweise <c>False</c></returns>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim result As Boolean = False

        ' Only sketches can match; every other media type returns False.
        Select Case medium.Type
            Case Core.Model.Media.MediaType.Sketch
                If HasCladding Then
                    ' With the length fixed to 4, the Substring is the whole key, so only exactly
                    ' "TVJD" matches.
                    If medium.PhotoKey.Length = 4 AndAlso medium.PhotoKey.Substring(0, 4) = "TVJD" Then
                        result = True
                    End If
                    If silencerData IsNot Nothing Then
                        ' For a series alias X with the TX series, the key is "XD+TX" with
                        ' cladding and "X+TX" without.
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}D+TX" Then
                            result = True
                        End If
                        ' The checks are not exclusive; any one that matches makes the result
                        ' True.
                        If medium.PhotoKey = silencerData.Series Then result = True
                    End If
                Else
                    If medium.PhotoKey = _newOrdercode.SerieAlias Then result = True
                    If silencerData IsNot Nothing Then
                        If medium.PhotoKey.EndsWith("+TX") AndAlso silencerData.Series = "TX" AndAlso medium.PhotoKey = $"{_newOrdercode.SerieAlias}+TX" Then
                            result = True
                        End If
                        If medium.PhotoKey = silencerData.Series Then result = True
                    End If
                End If

            Case Else

        End Select
        Return result
    End Function
End Class
