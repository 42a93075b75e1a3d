' Adds two grid counts, one in length and one in width, to an arrangement without grids. Each
' count is kept in a ChangeNotifier that reports changes through the action from CreateAction, and
' the properties only read and write the notifiers' Value. Data contract deserialization skips the
' constructor, so OnDeserialized rebuilds both notifiers after loading and keeps the loaded
' counts.
#Region " Imports "

Imports System.Runtime.Serialization

Imports CYSADEX.Core.Forms

#End Region

<Serializable()> _
<DataContract()> _
Public Class ArrangementWithGridData
    Inherits ArrangementWithoutGridData

#Region " Fields "

    <DataMember()> _
    Private _numberOfGridsInWidth As ChangeNotifier(Of Integer)
    <DataMember()> _
    Private _numberOfGridsInLength As ChangeNotifier(Of Integer)

#End Region

#Region " Properties "

    Public Property NumberOfGridsInLength() As Integer
        Get
            Return _numberOfGridsInLength.Value
        End Get
        Set(ByVal value As Integer)
            _numberOfGridsInLength.Value = value
        End Set
    End Property

    Public Property NumberOfGridsInWidth() As Integer
        Get
            Return _numberOfGridsInWidth.Value
        End Get
        Set(ByVal value As Integer)
            _numberOfGridsInWidth.Value = value
        End Set
    End Property

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        ' Both notifiers share this one action.
        Dim onChanged As Action(Of String) = CreateAction()

        _numberOfGridsInLength = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInLength, onChanged) 'Defaultvalue doesn't make sense here
        _numberOfGridsInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInWidth, onChanged) 'Defaultvalue doesn't make sense here
    End Sub

    <OnDeserialized()> _
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        Dim onChanged As Action(Of String) = CreateAction()

        ' The old notifier's Value is read before the field is replaced, so the deserialized count
        ' carries over into the new notifier.
        _numberOfGridsInLength = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInLength, onChanged, _numberOfGridsInLength.Value)
        _numberOfGridsInWidth = New ChangeNotifier(Of Integer)(Function() NumberOfGridsInWidth, onChanged, _numberOfGridsInWidth.Value)
    End Sub

#End Region

End Class
