''' <summary>
''' Bundles eight temperature-related numbers into one object that is visible only inside its
''' assembly and cannot be changed after it is built. The constructor stores each argument unchanged
''' and computes nothing, so deltaT, tRtB and AbsDiff are not derived from the other values here.
''' The parameter order (TemperatureSupplyAir, tB, tR, variable, deltaT, tRtB, temp, AbsDiff)
''' differs from the field order. All parameters are Double, so two swapped positional arguments
''' still compile; passing the arguments by name avoids this.
''' </summary>
Friend Class TempCalcValues

    Private m_AbsDiff As Double
    Private m_TemperatureSupplyAir As Double
    Private m_deltaT As Double
    Private m_tB As Double
    Private m_tR As Double
    Private m_tRtB As Double
    Private m_temp As Double
    Private m_variable As Double

    Public Sub New(TemperatureSupplyAir As Double, tB As Double, tR As Double, variable As Double, deltaT As Double, tRtB As Double, temp As Double, AbsDiff As Double)
        m_TemperatureSupplyAir = TemperatureSupplyAir
        m_tB = tB
        m_tR = tR
        m_variable = variable
        m_deltaT = deltaT
        m_tRtB = tRtB
        m_temp = temp
        m_AbsDiff = AbsDiff

    End Sub
    Public ReadOnly Property AbsDiff As Double
        Get
            Return m_AbsDiff
        End Get
    End Property
    Public ReadOnly Property TemperatureSupplyAir As Double
        Get
            Return m_TemperatureSupplyAir
        End Get
    End Property
    Public ReadOnly Property deltaT As Double
        Get
            Return m_deltaT
        End Get
    End Property
    Public ReadOnly Property tB As Double
        Get
            Return m_tB
        End Get
    End Property
    Public ReadOnly Property tR As Double
        Get
            Return m_tR
        End Get
    End Property
    Public ReadOnly Property tRtB As Double
        Get
            Return m_tRtB
        End Get
    End Property
    Public ReadOnly Property temp As Double
        Get
            Return m_temp
        End Get
    End Property
    Public ReadOnly Property variable As Double
        Get
            Return m_variable
        End Get
    End Property
End Class
