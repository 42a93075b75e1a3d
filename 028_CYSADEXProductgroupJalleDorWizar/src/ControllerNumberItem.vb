' Wraps a ControllerNumber choice as a lookup entry whose display text comes from translating a UI
' id. The translation service is found through the service locator. The text is computed in the
' constructor and again after deserialization, so it reflects the translation available at load
' time rather than the stored one. The shared factory offers the two fixed choices.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core

<Serializable()> _
<DataContract()> _
Public Class ControllerNumberItem
    Implements ILookUpEditItem
    <DataMember> Private _displayText As String
    Public Property DisplayText() As String Implements Forms.ILookUpEditItem.DisplayText
        Get
            Return _displayText
        End Get
        Set(ByVal value As String)
            _displayText = value
        End Set
    End Property

    <DataMember> Private _uiId As String
    Public Property UiId As String
        Get
            Return _uiId
        End Get
        Set(value As String)
            _uiId = value
        End Set
    End Property

    <DataMember> Private _controllerNumber As ControllerNumber
    Public Property ControllerNumber As ControllerNumber
        Get
            Return _controllerNumber
        End Get
        Set(value As ControllerNumber)
            _controllerNumber = value
        End Set
    End Property


    Public Sub New(ByVal uiId As String, ByVal choice As ControllerNumber)
        Me.UiId = uiId
        Me.ControllerNumber = choice
        ' ServiceLocator.Current must be able to supply an ITranslatingService at construction
        ' time, because the display text is filled in right here.
        Tranlate()
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is ControllerNumberItem Then
            Dim item As ControllerNumberItem = CType(obj, ControllerNumberItem)
            ' Display text takes part in equality, so two items with the same choice and UI id
            ' compare unequal if their ids were translated to different texts.
            Return (ControllerNumber = item.ControllerNumber AndAlso UiId = item.UiId AndAlso DisplayText = item.DisplayText)
        End If
        Return False
    End Function


    ''' <summary>
    ''' Updates the DisplayText by translating the UiId with the translation service
    ''' </summary>
    Public Sub Tranlate()
        Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Me.DisplayText = ts.Translate(UiId)
    End Sub

    ''' <summary>
    ''' Refreshes the translated DisplayText after deserialization
    ''' </summary>
    <OnDeserialized()> _
    Friend Sub Translate(context As StreamingContext)
        ' Overwrites the deserialized _displayText with a fresh translation of UiId, so the
        ' serialized text is effectively discarded.
        Tranlate()
    End Sub

    Public Shared Function GetControllerNumberItems() As BindingList(Of ControllerNumberItem)

        ' A new list is built on every call; the UI ids "EinzelController" and "DoppelController"
        ' act as the translation keys.
        Dim lights As New BindingList(Of ControllerNumberItem) From {
            New ControllerNumberItem("EinzelController", ControllerNumber.EINZELCONTROLLER),
            New ControllerNumberItem("DoppelController", ControllerNumber.DOPPELCONTROLLER)}

        Return lights
    End Function
End Class
