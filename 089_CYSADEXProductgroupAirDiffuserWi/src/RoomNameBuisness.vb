' Exposes a RoomNameData object's name and description under room-named properties and relays
' every change that object reports. Each change goes out twice: first as PropertyChanged with this
' object as sender, then as DataChanged carrying the original arguments.
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Resources.Strings
Imports Tools.Extensions
Imports CYSADEX.Core.UI
Imports System.ComponentModel

Public Class RoomNameBuisness
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Public Event DataChanged(e As PropertyChangedEventArgs)

    Private WithEvents _Data As RoomNameData

    Public Property RoomName As String
        Get
            Return _Data.Name
        End Get
        Set(value As String)
            _Data.Name = value
        End Set
    End Property

    Public Property RoomDescription As String
        Get
            Return _Data.Description
        End Get
        Set(value As String)
            _Data.Description = value
        End Set
    End Property

    Private Sub New()
    End Sub

    Public Sub New(data As RoomNameData)
        _Data = data
    End Sub

    Private Sub Data_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _Data.PropertyChanged
        ' The name passed on is the one the data object reported, not mapped to RoomName or
        ' RoomDescription.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))
        RaiseEvent DataChanged(e)

    End Sub
End Class
