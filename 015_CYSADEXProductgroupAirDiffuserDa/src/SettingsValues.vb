''' <summary>
''' Option lists and default values for new projects.
''' </summary>
Public Class SettingsValues
    ''' <summary>
    ''' Every getter call builds a new array, so callers may change it without affecting other
    ''' callers. The NaN first entry needs Double.IsNaN for comparisons.
    ''' </summary>
    Public Shared ReadOnly Property NumbersPerSeries() As Double()
        Get
            Return {Double.NaN, 2, 5, 10}
        End Get
    End Property

    Public Shared ReadOnly Property RasterValues() As Double()
        Get
            Return {Double.NaN, 0.6, 0.625}
        End Get
    End Property

    ''' <summary>
    ''' The order must follow NormCategory: index 2, "EN15251 Category II", is the one
    ''' DefaultNorm selects.
    ''' </summary>
    Public Shared ReadOnly Property NormValues() As String()
        Get
            Return {"none", "EN15251 Category I", "EN15251 Category II", "EN15251 Category III", "EN15251 Category IV"}
        End Get
    End Property

    ''' <summary>
    ''' Default height for new projects in [m]
    ''' </summary>
    Public Shared ReadOnly Property DefaultRoomHeight() As Double
        Get
            Return 2.8
        End Get
    End Property

    ''' <summary>
    ''' Default width for new projects in [m]
    ''' </summary>
    Public Shared ReadOnly Property DefaultRoomWidth() As Double
        Get
            Return 7
        End Get
    End Property

    ''' <summary>
    ''' Default length for new projects in [m]
    ''' </summary>
    Public Shared ReadOnly Property DefaultRoomLength() As Double
        Get
            Return 12
        End Get
    End Property

    ''' <summary>
    ''' Default Raster for new projects in [?]
    ''' </summary>
    Public Shared ReadOnly Property DefaultRaster() As Double
        Get
            ' NaN matches the first entry of RasterValues.
            Return Double.NaN
        End Get
    End Property

    ''' <summary>
    ''' Default number of changes for new projects in [1/h]
    ''' </summary>
    Public Shared ReadOnly Property DefaultAirChangeRate() As Double
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' Default room temperature for new projects in [°C]
    ''' </summary>
    Public Shared ReadOnly Property DefaultRoomAirTemperature() As Double
        Get
            Return 24
        End Get
    End Property

    ''' <summary>
    ''' Default supply temperature for new projects in [°C]
    ''' </summary>
    Public Shared ReadOnly Property DefaultSupplyAirTemperature() As Double
        Get
            ' 8 K below the default room temperature of 24 °C.
            Return 16
        End Get
    End Property

    ''' <summary>
    ''' Default room type for new projects
    ''' </summary>
    Public Shared ReadOnly Property DefaultRoomType() As String
        Get
            ' Visual Basic strings have no escape sequences, so the backslash is a literal
            ' character.
            Return "Offices\Landscaped offices"
        End Get
    End Property

    ''' <summary>
    ''' Default KV set
    ''' </summary>
    Public Shared ReadOnly Property DefaultNorm() As Integer
        Get
            ' CategoryII converts to 2.
            Return CInt(SettingsData.NormCategory.CategoryII)
        End Get
    End Property

    ''' <summary>
    ''' Default sound pressure level for new projects 
    ''' </summary>
    Public Shared ReadOnly Property DefaultSoundPowerLevel() As Double
        Get
            Return 46
        End Get
    End Property

    Public Shared ReadOnly Property DefaultMaxAirVelocity() As Double
        Get
            Return 0.15
        End Get
    End Property

    Public Shared ReadOnly Property DefaultResultCount() As Double
        Get
            Return 2
        End Get
    End Property
End Class
