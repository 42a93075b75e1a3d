''' <summary>
''' Stores three independent values for self-contained zone control: a zone-module count, a
''' journey-departure flag and an overnight-stay count. Each property only returns or overwrites its
''' backing field with no validation, so negative counts are kept as given.
''' </summary>
Public Class SelfContainedZonesControl

    Sub New()
    End Sub

    Private _NumberOfZoneModules As Integer
    Private _JourneyDeparture As Boolean
    Private _OvernightStays As Integer

    Public Property NumberOfZoneModules As Integer
        Get
            Return _NumberOfZoneModules
        End Get
        Set(value As Integer)
            _NumberOfZoneModules = value
        End Set
    End Property

    Public Property JourneyDeparture As Boolean
        Get
            Return _JourneyDeparture
        End Get
        Set(value As Boolean)
            _JourneyDeparture = value
        End Set
    End Property

    Public Property OvernightStays As Integer
        Get
            Return _OvernightStays
        End Get
        Set(value As Integer)
            _OvernightStays = value
        End Set
    End Property
End Class
