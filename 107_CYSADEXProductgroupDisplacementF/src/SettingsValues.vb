''' <summary>
''' Supplies fixed defaults through shared read-only properties: air density 1.2, residential height
''' 1.0, and a height range from 1.0 to 1.8. Each getter returns a literal, so callers cannot change
''' these values.
''' </summary>
Public Class SettingsValues


    Public Shared ReadOnly Property DefaultAirDensity As Double
        Get
            Return 1.2
        End Get
    End Property

    Public Shared Readonly Property DefaultResidentialHeight As Double
        Get
            Return 1.0
        End Get
    End Property

    Public Shared Readonly Property DefaultResidentialHeightMinValue As Double
        Get
            Return 1.0
        End Get
    End Property

    Public Shared Readonly Property DefaultResidentialHeightMaxValue As Double
        Get
            Return 1.8
        End Get
    End Property
End Class
