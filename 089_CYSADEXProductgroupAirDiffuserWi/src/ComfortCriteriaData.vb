' Stores comfort targets for a room: air velocity, sound pressure level and room attenuation, each
' with a current value plus a minimum and a maximum. It also holds two string keys, one for a room
' category and one for a comfort norm category. Each value sits in a ChangeNotifier bound to one
' shared action that raises PropertyChanged, and the public properties only read and write those
' wrappers. InitData creates the wrappers on construction and rebuilds them after deserialization,
' keeping any values that were stored.
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core

''' <summary>
''' Only the DataMember wrapper fields belong to the data contract. The properties carry no
''' attributes and are not written separately.
''' </summary>
<Serializable, DataContract>
Public Class ComfortCriteriaData
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' Handlers are left out of serialization, so after a round trip the event has no subscribers
    ''' until something binds to it again.
    ''' </summary>
    <NonSerialized> Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region " Fields "
    ''' <summary>
    ''' The Double triples for velocity and sound pressure and the Integer triple for attenuation
    ''' are independent fields. Nothing here checks that a value lies between its Minvalue and
    ''' Maxvalue partners, so any range test belongs to the code that reads them.
    ''' </summary>
    <DataMember> Private _AirVelocity As ChangeNotifier(Of Double)
    <DataMember> Private _AirVelocityMinvalue As ChangeNotifier(Of Double)
    <DataMember> Private _AirVelocityMaxvalue As ChangeNotifier(Of Double)
    <DataMember> Private _SoundPressureLevel As ChangeNotifier(Of Double)
    <DataMember> Private _SoundPressureLevelMinvalue As ChangeNotifier(Of Double)
    <DataMember> Private _SoundPressureLevelMaxvalue As ChangeNotifier(Of Double)
    <DataMember> Private _RoomAttenuation As ChangeNotifier(Of Integer)
    <DataMember> Private _RoomAttenuationMinvalue As ChangeNotifier(Of Integer)
    <DataMember> Private _RoomAttenuationMaxvalue As ChangeNotifier(Of Integer)
    ''' <summary>
    ''' The string wrappers may hold Nothing. If a restored wrapper's Value is Nothing, InitData
    ''' passes that Nothing on as the starting value of the replacement.
    ''' </summary>
    <DataMember> Private _RoomCategoryKey As ChangeNotifier(Of String)
    <DataMember> Private _ComfortNormCategoryKey As ChangeNotifier(Of String)
#End Region

#Region " Properties "

    ''' <summary>
    ''' The getter and setter forward straight to the wrapper's Value. InitData assigns all eleven
    ''' fields, so none of these accessors meets a Nothing wrapper after construction or
    ''' deserialization.
    ''' </summary>
    Public Property AirVelocity As Double
        Get
            Return _AirVelocity.Value
        End Get
        Set(ByVal value As Double)
            _AirVelocity.Value = value
        End Set
    End Property

    Public Property AirVelocityMinValue As Double
        Get
            Return _AirVelocityMinvalue.Value
        End Get
        Set(ByVal value As Double)
            _AirVelocityMinvalue.Value = value
        End Set
    End Property

    Public Property AirVelocityMaxValue As Double
        Get
            Return _AirVelocityMaxvalue.Value
        End Get
        Set(ByVal value As Double)
            _AirVelocityMaxvalue.Value = value
        End Set
    End Property

    Public Property SoundPressureLevel As Double
        Get
            Return _SoundPressureLevel.Value
        End Get
        Set(ByVal value As Double)
            _SoundPressureLevel.Value = value
        End Set
    End Property

    Public Property SoundPressureLevelMinValue As Double
        Get
            Return _SoundPressureLevelMinvalue.Value
        End Get
        Set(ByVal value As Double)
            _SoundPressureLevelMinvalue.Value = value
        End Set
    End Property

    Public Property SoundPressureLevelMaxValue As Double
        Get
            Return _SoundPressureLevelMaxvalue.Value
        End Get
        Set(ByVal value As Double)
            _SoundPressureLevelMaxvalue.Value = value
        End Set
    End Property

    Public Property RoomAttenuation As Integer
        Get
            Return _RoomAttenuation.Value
        End Get
        Set(ByVal value As Integer)
            _RoomAttenuation.Value = value
        End Set
    End Property

    Public Property RoomAttenuationMinValue As Integer
        Get
            Return _RoomAttenuationMinvalue.Value
        End Get
        Set(ByVal value As Integer)
            _RoomAttenuationMinvalue.Value = value
        End Set
    End Property

    Public Property RoomAttenuationMaxValue As Integer
        Get
            Return _RoomAttenuationMaxvalue.Value
        End Get
        Set(ByVal value As Integer)
            _RoomAttenuationMaxvalue.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The key setters store whatever string they are given, Nothing included. No lookup or
    ''' validation of the key happens in this class.
    ''' </summary>
    Public Property RoomCategoryKey As String
        Get
            Return _RoomCategoryKey.Value
        End Get
        Set(value As String)
            _RoomCategoryKey.Value = value
        End Set
    End Property

    Public Property ComfortNormCategoryKey As String
        Get
            Return _ComfortNormCategoryKey.Value
        End Get
        Set(value As String)
            _ComfortNormCategoryKey.Value = value
        End Set
    End Property

#End Region

#Region " Construction "
    ''' <summary>
    ''' New leaves every field Nothing before InitData runs, so the first branch of each check is
    ''' the one taken.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub

    ''' <summary>
    ''' Uses the same two-case scheme as the other data classes. A Nothing field gets a plain
    ''' wrapper, and an existing one is replaced by a wrapper seeded with its Value, so a restored
    ''' RoomAttenuation of 35 is rebuilt as a notifier holding 35. The order of the blocks does not
    ''' matter, because each one touches only its own field.
    ''' </summary>
    Private Sub InitData()
        ' The lambda captures Me. Rebuilding it here ties every wrapper to the instance that now
        ' owns it, both after New and after a restore.
        Dim action As Action(Of String) = Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))

        If _AirVelocity Is Nothing Then
            _AirVelocity = New ChangeNotifier(Of Double)(Function() AirVelocity, action)
        Else
            _AirVelocity = New ChangeNotifier(Of Double)(Function() AirVelocity, action, _AirVelocity.Value)
        End If

        If _SoundPressureLevel Is Nothing Then
            _SoundPressureLevel = New ChangeNotifier(Of Double)(Function() SoundPressureLevel, action)
        Else
            _SoundPressureLevel = New ChangeNotifier(Of Double)(Function() SoundPressureLevel, action, _SoundPressureLevel.Value)
        End If

        If _RoomAttenuation Is Nothing Then
            _RoomAttenuation = New ChangeNotifier(Of Integer)(Function() RoomAttenuation, action)
        Else
            _RoomAttenuation = New ChangeNotifier(Of Integer)(Function() RoomAttenuation, action, _RoomAttenuation.Value)
        End If

        If _RoomCategoryKey Is Nothing Then
            _RoomCategoryKey = New ChangeNotifier(Of String)(Function() RoomCategoryKey, action)
        Else
            _RoomCategoryKey = New ChangeNotifier(Of String)(Function() RoomCategoryKey, action, _RoomCategoryKey.Value)
        End If

        If _AirVelocityMaxvalue Is Nothing Then
            _AirVelocityMaxvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMaxValue, action)
        Else
            _AirVelocityMaxvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMaxValue, action, _AirVelocityMaxvalue.Value)
        End If

        If _SoundPressureLevelMaxvalue Is Nothing Then
            _SoundPressureLevelMaxvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMaxValue, action)
        Else
            _SoundPressureLevelMaxvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMaxValue, action, _SoundPressureLevelMaxvalue.Value)
        End If

        If _RoomAttenuationMaxvalue Is Nothing Then
            _RoomAttenuationMaxvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMaxValue, action)
        Else
            _RoomAttenuationMaxvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMaxValue, action, _RoomAttenuationMaxvalue.Value)
        End If

        If _AirVelocityMinvalue Is Nothing Then
            _AirVelocityMinvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMinValue, action)
        Else
            _AirVelocityMinvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMinValue, action, _AirVelocityMinvalue.Value)
        End If

        If _SoundPressureLevelMinvalue Is Nothing Then
            _SoundPressureLevelMinvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMinValue, action)
        Else
            _SoundPressureLevelMinvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMinValue, action, _SoundPressureLevelMinvalue.Value)
        End If

        If _RoomAttenuationMinvalue Is Nothing Then
            _RoomAttenuationMinvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMinValue, action)
        Else
            _RoomAttenuationMinvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMinValue, action, _RoomAttenuationMinvalue.Value)
        End If

        If _ComfortNormCategoryKey Is Nothing Then
            _ComfortNormCategoryKey = New ChangeNotifier(Of String)(Function() ComfortNormCategoryKey, action)
        Else
            _ComfortNormCategoryKey = New ChangeNotifier(Of String)(Function() ComfortNormCategoryKey, action, _ComfortNormCategoryKey.Value)
        End If
    End Sub

    ''' <summary>
    ''' Deserialization skips New, so this hook runs the same InitData pass to reattach the wrappers
    ''' to this instance's event.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        InitData()
    End Sub

#End Region
End Class
