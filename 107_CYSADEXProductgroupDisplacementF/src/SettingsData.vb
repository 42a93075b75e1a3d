''' <summary>
''' Holds air density, a residential height, and a minimum and maximum for that height as plain
''' read-write properties over private fields. Being marked Serializable lets .NET serializers that
''' work on fields persist and restore the four values. Nothing here gives the fields starting
''' values, so a new instance holds 0 in each; SettingsValues offers defaults, but this class does
''' not read them. No setter checks its input, so ResidentialHeight is not held between the minimum
''' and maximum, and the minimum may exceed the maximum.
''' </summary>
<System.Serializable()>
    Public Class SettingsData

        Private _AirDensity As Double
        Private _ResidentialHeight As Double
        Private _ResidentialHeightMinValue As Double
        Private _ResidentialHeightMaxValue As Double

        Public Property AirDensity() As Double
            Get
                Return _AirDensity
            End Get
            Set(ByVal value As Double)
                _AirDensity = value
            End Set
        End Property

        Public Property ResidentialHeight() As Double
            Get
                Return _ResidentialHeight
            End Get
            Set(ByVal value As Double)
                _ResidentialHeight = value
            End Set
        End Property

        Public Property ResidentialHeightMinValue() As Double
            Get
                Return _ResidentialHeightMinValue
            End Get
            Set(ByVal value As Double)
                _ResidentialHeightMinValue = value
            End Set
        End Property

        Public Property ResidentialHeightMaxValue() As Double
            Get
                Return _ResidentialHeightMaxValue
            End Get
            Set(ByVal value As Double)
                _ResidentialHeightMaxValue = value
            End Set
        End Property


    End Class
