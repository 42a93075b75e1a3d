' Exposes a RoomMeasurementsData object for binding, passing height, width and length through to
' it. On top of the data it adds derived area and volume, plus min/max bounds, all held in
' notifiers that raise PropertyChanged on this object. The bounds come from the application
' settings, fetched through the service locator on every recalculation, except the width maximum,
' which is the current length. At construction and on every data change, the dimensions are
' clamped into their bounds and area and volume are recomputed.
Imports System.ComponentModel

Imports CommonServiceLocator

Imports CYSADEX.Core
Imports CYSADEX.Core.Settings


Public Class RoomMeasurementsBuisness
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Event DataChanged(e As PropertyChangedEventArgs)

    Private WithEvents _Data As RoomMeasurementsData

    Public Property Height As Double
        Get
            Return _Data.Height
        End Get
        Set(value As Double)
            _Data.Height = value
        End Set
    End Property

    Public Property Width As Double
        Get
            Return _Data.Width
        End Get
        Set(value As Double)
            _Data.Width = value
        End Set
    End Property

    Public Property Length As Double
        Get
            Return _Data.Length
        End Get
        Set(value As Double)
            _Data.Length = value
        End Set
    End Property


    Private _HeightMin As New ChangeNotifier(Of Double)(Function() HeightMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property HeightMin As Double
        Get
            Return _HeightMin.Value
        End Get
        Private Set(value As Double)
            _HeightMin.Value = value
        End Set
    End Property

    Private _HeightMax As New ChangeNotifier(Of Double)(Function() HeightMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property HeightMax As Double
        Get
            Return _HeightMax.Value
        End Get
        Private Set(value As Double)
            _HeightMax.Value = value
        End Set
    End Property

    Private _WidthMin As New ChangeNotifier(Of Double)(Function() WidthMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property WidthMin As Double
        Get
            Return _WidthMin.Value
        End Get
        Private Set(value As Double)
            _WidthMin.Value = value
        End Set
    End Property

    Private _WidthMax As New ChangeNotifier(Of Double)(Function() WidthMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property WidthMax As Double
        Get
            Return _WidthMax.Value
        End Get
        Private Set(value As Double)
            _WidthMax.Value = value
        End Set
    End Property

    Private _LengthMin As New ChangeNotifier(Of Double)(Function() LengthMin, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property LengthMin As Double
        Get
            Return _LengthMin.Value
        End Get
        Private Set(value As Double)
            _LengthMin.Value = value
        End Set
    End Property

    Private _LengthMax As New ChangeNotifier(Of Double)(Function() LengthMax, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property LengthMax As Double
        Get
            Return _LengthMax.Value
        End Get
        Private Set(value As Double)
            _LengthMax.Value = value
        End Set
    End Property


    Private _Volume As New ChangeNotifier(Of Double)(Function() Volume, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property Volume As Double
        Get
            Return _Volume.Value
        End Get
        Private Set(value As Double)
            _Volume.Value = value
        End Set
    End Property

    Private _Area As New ChangeNotifier(Of Double)(Function() Area, Sub(propertyName) RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName)))
    Public Property Area As Double
        Get
            Return _Area.Value
        End Get
        Private Set(value As Double)
            _Area.Value = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(data As RoomMeasurementsData)
        MyClass.New()

        _Data = data

        UpdateRoomMeasurements()
        ' At construction, area and volume are computed before DetermineRanges clamps the
        ' dimensions, the reverse of the order in the change handler.
        DetermineRanges()
    End Sub

    Private Sub Data_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _Data.PropertyChanged
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(e.PropertyName))
        ' Ranges come first here, so the area and volume computed next use the clamped dimensions.
        DetermineRanges()
        UpdateRoomMeasurements()

        RaiseEvent DataChanged(e)
    End Sub

    Private Sub UpdateRoomMeasurements()
        ' Example: length 6, width 4 and height 3 give an area of 24 and a volume of 72.
        Area = Length * Width
        Volume = Area * Height
    End Sub

    Private Sub DetermineRanges()
        Dim settings As SettingsData
        ' Settings are read anew on every call, so new settings take effect at the next data
        ' change.
        settings = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsData)(Nothing)

        HeightMin = settings.Height.MinValue
        HeightMax = settings.Height.MaxValue
        ' Clamped through the public setter, which writes back to the data: with bounds of 2 to 4,
        ' a height of 5 becomes 4.
        Height = System.Math.Max(HeightMin, System.Math.Min(Height, HeightMax))

        LengthMin = settings.Length.MinValue
        LengthMax = settings.Length.MaxValue
        ' Length is clamped before width because WidthMax is taken from the clamped length.
        Length = System.Math.Max(LengthMin, System.Math.Min(Length, LengthMax))

        WidthMin = settings.Width.MinValue
        ' Width may not exceed length: with a length of 4, a width of 5 becomes 4. If WidthMin is
        ' above the length, Max wins and the width becomes WidthMin.
        WidthMax = Length
        Width = System.Math.Max(WidthMin, System.Math.Min(Width, WidthMax))

    End Sub

End Class
