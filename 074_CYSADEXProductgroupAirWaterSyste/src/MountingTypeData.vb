' Holds a single MountingType value for data-contract serialization with change notification. The
' public property goes through a private ChangeNotifier field, and that field is serialized in its
' place. The constructor builds the wrapper via InitData, and OnDeserialized rebuilds it after
' loading, when the constructor is not run, keeping the loaded value.
Imports System.ComponentModel
Imports System.Runtime.Serialization


''' <remarks>No change calls in properties. Use datamember instead of property with backing field</remarks>
<Serializable, DataContract()> _
Public Class MountingTypeData
    Implements INotifyPropertyChanged

    Public Sub New()
        InitData()
    End Sub

    <NonSerialized()> _
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    Private Sub InitData()
        Dim action = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        If _mountingType Is Nothing Then
            _mountingType = New ChangeNotifier(Of MountingType)(Function() Me.MountingType, action)
        End If
    End Sub

    <OnDeserialized()> _
    Private Sub OnDeserialized(context As StreamingContext)
        Dim action = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        ' _mountingType must be present in the stream; otherwise it stays Nothing and reading
        ' .Value throws.
        _mountingType = New ChangeNotifier(Of MountingType)(Function() Me.MountingType, action, _mountingType.Value)
    End Sub

    <OnDeserializing()> _
    Private Sub OnDeserializing(context As StreamingContext)
    End Sub

    <DataMember()> _
    Private _mountingType As ChangeNotifier(Of MountingType)

    Public Property MountingType As MountingType
        Get
            Return _mountingType.Value
        End Get
        Set(value As MountingType)
            _mountingType.Value = value
        End Set
    End Property

End Class
