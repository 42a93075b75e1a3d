' Wraps a ComfortCriteriaData object for binding, passing air velocity, sound pressure level and
' room attenuation straight through to it and re-raising its property changes on itself. When the
' data reports a new comfort norm category or room category, the handler first recomputes whether
' the category key is the "<without>" sentinel. It then resets the air velocity and sound pressure
' ranges, either from the category factories or from fixed defaults, and brings the current values
' into those ranges. DataChanged is raised only after those updates, with the data's original
' event arguments.
Imports System.ComponentModel

Imports CYSADEX.Core

Public Class ComfortCriteriaBuisness
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Event DataChanged(e As PropertyChangedEventArgs)

    Private WithEvents _Data As ComfortCriteriaData

    ''' <summary>
    ''' Derived flag kept outside the data; its callback raises PropertyChanged on this object under
    ''' the name it is given, so bindings see IsBasedOnComfortCriteria change.
    ''' </summary>
    Private _IsBasedOnComfortCriteria As New ChangeNotifier(Of Boolean)(Function() IsBasedOnComfortCriteria, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))

    Private Sub New()
        MyBase.New()
    End Sub

    Public Sub New(data As ComfortCriteriaData)
        MyClass.New()
        _Data = data
        ' Only the flag is computed at construction; the velocity and sound pressure ranges
        ' already in the data stay as they are until the data reports a category change.
        UpdateIsBasedOnComfortCriteria()
    End Sub

    Public Property ComfortNormCategory As CYSADEX.Services.Wizard.Data.AirDiffuser.ComfortNormCategory
        Get
            ' Looks the stored key up in a fresh list from the factory; Single throws if no entry,
            ' or more than one entry, has that key, so the key must match exactly one category.
            Return CYSADEX.Services.Wizard.Data.AirDiffuser.ComfortNormCategoryFactory.Create(Nothing).Single(Function(i) i.Key = _Data.ComfortNormCategoryKey)
        End Get
        Set(value As CYSADEX.Services.Wizard.Data.AirDiffuser.ComfortNormCategory)
            ' Only the key is stored; the handler below does the follow-up work when the data
            ' reports ComfortNormCategoryKey changed.
            _Data.ComfortNormCategoryKey = value.Key
        End Set
    End Property

    Public Property RoomCategoryKey As String
        Get
            Return _Data.RoomCategoryKey
        End Get
        Set(value As String)
            _Data.RoomCategoryKey = value
        End Set
    End Property

    Public Property AirVelocityMin As Double
        Get
            Return _Data.AirVelocityMinValue
        End Get
        Set(value As Double)
            _Data.AirVelocityMinValue = value
        End Set
    End Property

    Public Property AirVelocityMax As Double
        Get
            Return _Data.AirVelocityMaxValue
        End Get
        Set(value As Double)
            _Data.AirVelocityMaxValue = value
        End Set
    End Property

    Public Property AirVelocity As Double
        Get
            Return _Data.AirVelocity
        End Get
        Set(value As Double)
            _Data.AirVelocity = value
        End Set
    End Property

    Public Property SoundPressureLevelMin As Double
        Get
            Return _Data.SoundPressureLevelMinValue
        End Get
        Set(value As Double)
            _Data.SoundPressureLevelMinValue = value
        End Set
    End Property

    Public Property SoundPressureLevelMax As Double
        Get
            Return _Data.SoundPressureLevelMaxValue
        End Get
        Set(value As Double)
            _Data.SoundPressureLevelMaxValue = value
        End Set
    End Property

    Public Property SoundPressureLevel As Double
        Get
            Return _Data.SoundPressureLevel
        End Get
        Set(value As Double)
            _Data.SoundPressureLevel = value
        End Set
    End Property

    Public Property RoomAttenuationMin As Integer
        Get
            Return _Data.RoomAttenuationMinValue
        End Get
        Set(value As Integer)
            _Data.RoomAttenuationMinValue = value
        End Set
    End Property

    Public Property RoomAttenuationMax As Integer
        Get
            Return _Data.RoomAttenuationMaxValue
        End Get
        Set(value As Integer)
            _Data.RoomAttenuationMaxValue = value
        End Set
    End Property

    Public Property RoomAttenuation As Double
        Get
            Return _Data.RoomAttenuation
        End Get
        Set(value As Double)
            ' CInt rounds half to even before storing, so 2.5 becomes 2 and 3.5 becomes 4.
            _Data.RoomAttenuation = CInt(value)
        End Set
    End Property

    Public Property IsBasedOnComfortCriteria As Boolean
        Get
            Return _IsBasedOnComfortCriteria.Value
        End Get
        Private Set(value As Boolean)
            _IsBasedOnComfortCriteria.Value = value
        End Set
    End Property

    Private Sub Data_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _Data.PropertyChanged
        Select Case e.PropertyName
            Case "ComfortNormCategoryKey"
                ' Bindings use ComfortNormCategory, not the key, so the event is renamed to the
                ' public property.
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ComfortNormCategory"))
                ' Must run first because both updates below branch on IsBasedOnComfortCriteria.
                UpdateIsBasedOnComfortCriteria()
                UpdateAirVelocity()
                UpdateSoundPressureLevel()

            Case "RoomCategoryKey"
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))
                ' A room category only sets the sound pressure range, so air velocity is left
                ' untouched.
                UpdateSoundPressureLevel()

            Case Else
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))

        End Select
        ' Raised after the derived updates, so DataChanged listeners see the adjusted ranges.
        RaiseEvent DataChanged(e)
    End Sub

    Private Sub UpdateIsBasedOnComfortCriteria()
        ' Any key other than "<without>" counts as based on comfort criteria.
        _IsBasedOnComfortCriteria.Value = _Data.ComfortNormCategoryKey <> "<without>"
    End Sub

    Private Sub UpdateAirVelocity()
        If IsBasedOnComfortCriteria Then
            ' With a category, min, max and the current velocity are all copied from its Value, so
            ' the current velocity is replaced rather than clamped.
            With ComfortNormCategory.Value
                _Data.AirVelocityMinValue = .MinValue
                _Data.AirVelocityMaxValue = .MaxValue
                _Data.AirVelocity = .Value
            End With
        Else
            _Data.AirVelocityMinValue = 0.1
            _Data.AirVelocityMaxValue = 0.5
            ' Without a category the range is fixed at 0.1 to 0.5 and the current value is
            ' clamped: 0.7 becomes 0.5, 0.05 becomes 0.1, 0.3 stays.
            _Data.AirVelocity = System.Math.Max(_Data.AirVelocityMinValue, System.Math.Min(_Data.AirVelocity, _Data.AirVelocityMaxValue))
        End If
    End Sub

    Private Sub UpdateSoundPressureLevel()
        If IsBasedOnComfortCriteria Then
            ' The range comes from the room category whose key is RoomCategoryKey; Single throws
            ' if that key matches no entry or several.
            With CYSADEX.Services.Wizard.Data.AirDiffuser.RoomCategoryFactory.Create(Nothing).Single(Function(i) i.Key = RoomCategoryKey).Value
                _Data.SoundPressureLevelMinValue = .MinValue
                _Data.SoundPressureLevelMaxValue = .MaxValue
                ' Min and max are written before clamping, so the clamp uses the new bounds;
                ' unlike air velocity, a level already inside them is kept.
                _Data.SoundPressureLevel = System.Math.Max(_Data.SoundPressureLevelMinValue, System.Math.Min(_Data.SoundPressureLevel, _Data.SoundPressureLevelMaxValue))
            End With
        Else
            _Data.SoundPressureLevelMinValue = 19
            _Data.SoundPressureLevelMaxValue = 55
            ' Fixed fallback range of 19 to 55: a level of 60 becomes 55 and 10 becomes 19.
            _Data.SoundPressureLevel = System.Math.Max(_Data.SoundPressureLevelMinValue, System.Math.Min(_Data.SoundPressureLevel, _Data.SoundPressureLevelMaxValue))
        End If
    End Sub

End Class
