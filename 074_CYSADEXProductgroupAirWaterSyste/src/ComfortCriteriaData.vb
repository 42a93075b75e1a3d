' Holds the comfort criteria for a room (air velocity, sound pressure level and room attenuation,
' each with a current, maximum and minimum value, plus a room category and a comfort norm
' category) as a serializable object that raises PropertyChanged. Each value lives in its own
' ChangeNotifier field, and the public properties only read and write that notifier's Value. The
' constructor and OnDeserialized both wire every notifier to one shared callback that raises
' PropertyChanged on this instance. OnDeserialized redoes that wiring because a deserialized
' object has not run Sub New.
Imports System.ComponentModel
Imports CYSADEX.Core.Forms.Migration
Imports CYSADEX.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Data
Imports CYSADEX.Productgroup.AirWaterSystems.Wizards.Data
Imports System.Runtime.Serialization

''' <summary>
''' Both attributes are present, so the object can go through both the classic serializer and the
''' data-contract serializer; in each case the private notifier fields are what get written, not the
''' public properties.
''' </summary>
<Serializable>
<DataContract>
Public Class ComfortCriteriaData
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Handlers are not written with the object, so a deserialized instance starts with no
    ''' subscribers until callers attach them again.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Each of the eleven notifier fields is created in Sub New and created again in
    ''' OnDeserialized; a new field needs a line in both places.
    ''' </summary>
    <DataMember>
    Private _airVelocity As ChangeNotifier(Of Double)

    <DataMember>
    Private _soundPressureLevel As ChangeNotifier(Of Double)

    <DataMember>
    Private _roomAttenuation As ChangeNotifier(Of Integer)


    <DataMember>
    Private _roomCategory As ChangeNotifier(Of String)


    <DataMember>
    Private _comfortNormCategory As ChangeNotifier(Of ComfortNormCategory)

    ''' <summary>
    ''' The max and min pairs are plain stored values; nothing in this class keeps a current value
    ''' between its min and max, or keeps min at or below max.
    ''' </summary>
    <DataMember>
    Private _airVelocityMaxvalue As ChangeNotifier(Of Double)

    <DataMember>
    Private _soundPressureLevelMaxvalue As ChangeNotifier(Of Double)

    <DataMember>
    Private _roomAttenuationMaxvalue As ChangeNotifier(Of Integer)

    <DataMember>
    Private _airVelocityMinvalue As ChangeNotifier(Of Double)

    <DataMember>
    Private _soundPressureLevelMinvalue As ChangeNotifier(Of Double)

    <DataMember>
    Private _roomAttenuationMinvalue As ChangeNotifier(Of Integer)

    ''' <summary>
    ''' The property raises nothing itself; any change notification for a set comes from the
    ''' notifier it writes to.
    ''' </summary>
    Public Property AirVelocity As Double
        Get
            Return _airVelocity.Value
        End Get
        Set(value As Double)
            _airVelocity.Value = value
        End Set
    End Property

    Public Property SoundPressureLevel As Double
        Get
            Return _soundPressureLevel.Value
        End Get
        Set(value As Double)
            _soundPressureLevel.Value = value
        End Set
    End Property

    Public Property RoomAttenuation As Integer
        Get
            Return _roomAttenuation.Value
        End Get
        Set(value As Integer)
            _roomAttenuation.Value = value
        End Set
    End Property

    Public Property AirVelocityMaxValue As Double
        Get
            Return _airVelocityMaxvalue.Value
        End Get
        Set(value As Double)
            _airVelocityMaxvalue.Value = value
        End Set
    End Property

    Public Property SoundPressureLevelMaxValue As Double
        Get
            Return _soundPressureLevelMaxvalue.Value
        End Get
        Set(value As Double)
            _soundPressureLevelMaxvalue.Value = value
        End Set
    End Property

    Public Property RoomAttenuationMaxValue As Integer
        Get
            Return _roomAttenuationMaxvalue.Value
        End Get
        Set(value As Integer)
            _roomAttenuationMaxvalue.Value = value
        End Set
    End Property

    Public Property AirVelocityMinValue As Double
        Get
            Return _airVelocityMinvalue.Value
        End Get
        Set(value As Double)
            _airVelocityMinvalue.Value = value
        End Set
    End Property

    Public Property SoundPressureLevelMinValue As Double
        Get
            Return _soundPressureLevelMinvalue.Value
        End Get
        Set(value As Double)
            _soundPressureLevelMinvalue.Value = value
        End Set
    End Property

    Public Property RoomAttenuationMinValue As Integer
        Get
            Return _roomAttenuationMinvalue.Value
        End Get
        Set(value As Integer)
            _roomAttenuationMinvalue.Value = value
        End Set
    End Property
    Public Property RoomCategory As String
        Get
            Return _roomCategory.Value
        End Get
        Set(value As String)
            _roomCategory.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The property shares its name with its enum type; inside the class, the lambda in Sub New
    ''' binds to this property, not to the type.
    ''' </summary>
    Public Property ComfortNormCategory As ComfortNormCategory
        Get
            Return _comfortNormCategory.Value
        End Get
        Set(value As ComfortNormCategory)
            _comfortNormCategory.Value = value
        End Set
    End Property

    Public Sub New()
        ' The lambda captures Me, so every notifier that calls it raises PropertyChanged on this
        ' instance with whatever property name it passes in.
        Dim notifyPropertyChanged As Action(Of String) = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        ' Each notifier gets a lambda that reads the property wrapping that same field; keeping
        ' these pairs matched ties each field to its own property.
        _airVelocity = New ChangeNotifier(Of Double)(Function() AirVelocity, notifyPropertyChanged)
        _soundPressureLevel = New ChangeNotifier(Of Double)(Function() SoundPressureLevel, notifyPropertyChanged)
        _roomAttenuation = New ChangeNotifier(Of Integer)(Function() RoomAttenuation, notifyPropertyChanged)
        _roomCategory = New ChangeNotifier(Of String)(Function() RoomCategory, notifyPropertyChanged)
        _airVelocityMaxvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMaxValue, notifyPropertyChanged)
        _soundPressureLevelMaxvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMaxValue, notifyPropertyChanged)
        _roomAttenuationMaxvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMaxValue, notifyPropertyChanged)
        _airVelocityMinvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMinValue, notifyPropertyChanged)
        _soundPressureLevelMinvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMinValue, notifyPropertyChanged)
        _roomAttenuationMinvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMinValue, notifyPropertyChanged)
        _comfortNormCategory = New ChangeNotifier(Of ComfortNormCategory)(Function() ComfortNormCategory, notifyPropertyChanged)
    End Sub
    ''' <summary>
    ''' Deserialization does not run Sub New, so the notifiers read from the stream are not wired to
    ''' this instance's event. This method builds a fresh notifier for each field, passing the
    ''' deserialized value as the third argument. For example, if the stream held 45.0 for the sound
    ''' pressure level, the new notifier starts at 45.0 and is wired to the same callback as in Sub
    ''' New.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(context As StreamingContext)
        Dim notifyPropertyChanged As Action(Of String) = Sub(propertyName As String) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        ' The right side is evaluated first, so _airVelocity.Value is read from the deserialized
        ' notifier before the field is replaced by the new one.
        _airVelocity = New ChangeNotifier(Of Double)(Function() AirVelocity, notifyPropertyChanged, _airVelocity.Value)
        _soundPressureLevel = New ChangeNotifier(Of Double)(Function() SoundPressureLevel, notifyPropertyChanged, _soundPressureLevel.Value)
        _roomAttenuation = New ChangeNotifier(Of Integer)(Function() RoomAttenuation, notifyPropertyChanged, _roomAttenuation.Value)
        _roomCategory = New ChangeNotifier(Of String)(Function() RoomCategory, notifyPropertyChanged, _roomCategory.Value)
        _airVelocityMaxvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMaxValue, notifyPropertyChanged, _airVelocityMaxvalue.Value)
        _soundPressureLevelMaxvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMaxValue, notifyPropertyChanged, _soundPressureLevelMaxvalue.Value)
        _roomAttenuationMaxvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMaxValue, notifyPropertyChanged, _roomAttenuationMaxvalue.Value)
        _airVelocityMinvalue = New ChangeNotifier(Of Double)(Function() AirVelocityMinValue, notifyPropertyChanged, _airVelocityMinvalue.Value)
        _soundPressureLevelMinvalue = New ChangeNotifier(Of Double)(Function() SoundPressureLevelMinValue, notifyPropertyChanged, _soundPressureLevelMinvalue.Value)
        _roomAttenuationMinvalue = New ChangeNotifier(Of Integer)(Function() RoomAttenuationMinValue, notifyPropertyChanged, _roomAttenuationMinvalue.Value)
        _comfortNormCategory = New ChangeNotifier(Of ComfortNormCategory)(Function() ComfortNormCategory, notifyPropertyChanged, _comfortNormCategory.Value)
    End Sub

End Class
