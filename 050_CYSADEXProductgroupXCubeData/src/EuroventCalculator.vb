' Computes Eurovent correction terms, an iterated power figure and eco-design SFP limits from
' values a caller first stores in the Friend properties. calculateVelocity,
' calculateHRPressureDrop and calculateHREfficiency each read one class row through
' Eurovent.GetClass and turn the stored pressures, efficiencies and temperatures into a term.
' calculatePrefClass then subtracts the Velocity, HRSPressureDrop and HRSefficiency properties
' from TotalStaticPressure, so those must be stored before it runs. calculateSfpIntLimit writes
' its results back into SfpIntLimit2016 and SfpIntLimit2018, while CalculateSfpIntPart uses only
' its arguments.
Imports Fans
Imports System.Drawing

Public Class EuroventCalculator

    ''' <summary>
    ''' Only three fields are zeroed here; every other Double already starts at 0 and each Boolean
    ''' at False, so a new instance holds no inputs until a caller sets them.
    ''' </summary>
    Public Sub New()
        _Velocity = 0
        _HRSefficiency = 0
        _HRSPressureDrop = 0
    End Sub

    Private _Velocity As Double

    Friend Property Velocity() As Double
        Get
            Return _Velocity
        End Get
        Set(ByVal value As Double)
            _Velocity = value
        End Set
    End Property

    Private _HRSefficiency As Double

    Friend Property HRSefficiency() As Double
        Get
            Return _HRSefficiency
        End Get
        Set(ByVal value As Double)
            _HRSefficiency = value
        End Set
    End Property

    Private _HRSPressureDrop As Double

    Friend Property HRSPressureDrop() As Double
        Get
            Return _HRSPressureDrop
        End Get
        Set(ByVal value As Double)
            _HRSPressureDrop = value
        End Set
    End Property


    Private _AirFlow As Double

    Friend Property AirFlow() As Double
        Get
            Return _AirFlow
        End Get
        Set(ByVal value As Double)
            _AirFlow = value
        End Set
    End Property

    Private _InternalStaticPressure As Double

    Friend Property InternalStaticPressure() As Double
        Get
            Return _InternalStaticPressure
        End Get
        Set(ByVal value As Double)
            _InternalStaticPressure = value
        End Set
    End Property

    Private _TotalStaticPressure As Double

    Friend Property TotalStaticPressure() As Double
        Get
            Return _TotalStaticPressure
        End Get
        Set(ByVal value As Double)
            _TotalStaticPressure = value
        End Set
    End Property


    Private _PowerInputReal As Double

    Friend Property PowerInputReal() As Double
        Get
            Return _PowerInputReal
        End Get
        Set(ByVal value As Double)
            _PowerInputReal = value
        End Set
    End Property

    Private _VelocityReal As Double

    Friend Property VelocityReal() As Double
        Get
            Return _VelocityReal
        End Get
        Set(ByVal value As Double)
            _VelocityReal = value
        End Set
    End Property


    ''' <summary>
    ''' Used as a percentage: calculateHREfficiency subtracts it from the class energy efficiency,
    ''' and calculateSfpIntLimit divides it by 100 before comparing it with 0.67 and 0.73.
    ''' </summary>
    Private _EfficiencyHRSMassFlowBalanced As Double

    Friend Property EfficiencyHRSMassFlowBalanced() As Double
        Get
            Return _EfficiencyHRSMassFlowBalanced
        End Get
        Set(ByVal value As Double)
            _EfficiencyHRSMassFlowBalanced = value
        End Set
    End Property

    Private _PressureDropHRReal As Double

    Friend Property PressureDropHRReal() As Double
        Get
            Return _PressureDropHRReal
        End Get
        Set(ByVal value As Double)
            _PressureDropHRReal = value
        End Set
    End Property

    Private _MixingRatio As Double

    Friend Property MixingRatio() As Double
        Get
            Return _MixingRatio
        End Get
        Set(ByVal value As Double)
            _MixingRatio = value
        End Set
    End Property


    ''' <summary>
    ''' Above 9 checkSubgroup returns 2, which zeroes the pressure drop and efficiency terms; at 9
    ''' or below it also feeds the quadratic factor of calculateHREfficiency.
    ''' </summary>
    Private _DesignOutdoorTemperature As Double

    Friend Property DesignOutdoorTemperature() As Double
        Get
            Return _DesignOutdoorTemperature
        End Get
        Set(ByVal value As Double)
            _DesignOutdoorTemperature = value
        End Set
    End Property


    Private _ElectricReHeater As Boolean
    Friend Property ElectricReHeater() As Boolean
        Get
            Return _ElectricReHeater
        End Get
        Set(ByVal value As Boolean)
            _ElectricReHeater = value
        End Set
    End Property


    Private _IsSupplyPart As Boolean
    Friend Property IsSupplyPart() As Boolean
        Get
            Return _IsSupplyPart
        End Get
        Set(ByVal value As Boolean)
            _IsSupplyPart = value
        End Set
    End Property


    Private _SfpIntLimit2016 As Double
    Friend Property SfpIntLimit2016 As Double
        Get
            Return _SfpIntLimit2016
        End Get
        Set(value As Double)
            _SfpIntLimit2016 = value
        End Set
    End Property
    Private _SfpIntLimit2018 As Double
    Friend Property SfpIntLimit2018 As Double
        Get
            Return _SfpIntLimit2018
        End Get
        Set(value As Double)
            _SfpIntLimit2018 = value
        End Set
    End Property

    Private _ActivePowerSupplied As Double
    Friend Property ActivePowerSupplied As Double
        Get
            Return _ActivePowerSupplied
        End Get
        Set(value As Double)
            _ActivePowerSupplied = value
        End Set
    End Property

#Region "Methods"

    ''' <summary>
    ''' Returns 0 when AirFlow is 0, otherwise scales the internal static pressure less the real
    ''' heat recovery drop by 1 - (class velocity / VelocityReal)^1.4; for example class A velocity
    ''' 1.6, VelocityReal 3.2, pressure 400 and drop 100 give 300 × 0.621 ≈ 186.3.
    ''' </summary>
    Public Function calculateVelocity(ByVal euVentClass As Eurovent.EuroventClasses) As Double
        Dim Result As Double
        Dim ClassVelocity As Double = Eurovent.GetClass(euVentClass).Velocity

        Result = 0
        If (Me.AirFlow <> 0) Then
            Result = (Me.InternalStaticPressure - Me.PressureDropHRReal) * (1 - (ClassVelocity / Me.VelocityReal) ^ 1.4)
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Uses the passed drop, not the PressureDropHRReal property; outside subgroup 2 it returns the
    ''' excess over the class value, e.g. 250 - 210 = 40 for class B, negative when below it.
    ''' </summary>
    Public Function calculateHRPressureDrop(ByVal euVentClass As Eurovent.EuroventClasses, ByVal pressureDropHRReal As Double) As Double
        Dim ClassPressureDrop As Double = Eurovent.GetClass(euVentClass).PressureDrop

        If Me.checkSubgroup > 1 Then
            Return 0
        Else
            Return pressureDropHRReal - ClassPressureDrop
        End If

    End Function

    ''' <summary>
    ''' Outside subgroup 2 the efficiency gap to the class, widened by 5 with ElectricReHeater, is
    ''' scaled by the unmixed share and by -0.0035·T² - 0.79·T + 8.1; T = -10 gives 15.65, so class
    ''' A 78, balanced 75 and mixing 0 give 46.95.
    ''' </summary>
    Public Function calculateHREfficiency(ByVal euVentClass As Eurovent.EuroventClasses) As Double
        Dim ClassEnergyEfficiency As Integer = Eurovent.GetClass(euVentClass).EnergyEfficiency
        Dim Result As Double = 0

        If Me.checkSubgroup > 1 Then
            Result = 0
        Else
            If Not Me.ElectricReHeater Then
                Result = (ClassEnergyEfficiency - Me.EfficiencyHRSMassFlowBalanced) * (1 - Me.MixingRatio / 100) * (((-0.0035 * Me.DesignOutdoorTemperature - 0.79) * Me.DesignOutdoorTemperature) + 8.1)
            Else
                Result = (ClassEnergyEfficiency - Me.EfficiencyHRSMassFlowBalanced + 5) * (1 - Me.MixingRatio / 100) * (((-0.0035 * Me.DesignOutdoorTemperature - 0.79) * Me.DesignOutdoorTemperature) + 8.1)
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Fixed-point iteration: result is the previous guess, choosing A and B and entering the
    ''' logarithm; the method calls itself until two successive values differ by at most 0.001.
    ''' </summary>
    Public Function calculatePrefClass(ByVal result As Double, ByVal nGref As Double) As Double
        Dim comparevalue As Double = result
        Dim A As Double
        Dim B As Double

        If (result > 10) Then
            A = 1.1
            B = 2.6
        Else
            A = 4.56
            B = 10.5
        End If

        ' With no AirFlow or no positive pressure left after the three correction properties, a
        ' fixed 0.1 takes the place of that remaining pressure.
        If Me.AirFlow = 0 OrElse Me.TotalStaticPressure - (Me.Velocity + Me.HRSPressureDrop + Me.HRSefficiency) <= 0 Then
            result = 0.1 * Me.AirFlow / ((A * Math.Log(comparevalue) - B + nGref) / 100) / 1000
        Else
            result = (Me.TotalStaticPressure - (Me.Velocity + Me.HRSPressureDrop + Me.HRSefficiency)) * Me.AirFlow / ((A * Math.Log(comparevalue) - B + nGref) / 100) / 1000
        End If

        If Math.Abs(comparevalue - result) > 0.001 Then
            result = calculatePrefClass(result, nGref)
        End If

        Return result
    End Function


    ''' <summary>
    ''' AirFlow × 3.6 / 3600 equals AirFlow / 1000; with 80 % efficiency and AirFlow 1000 the
    ''' bonuses are 390 and 210, giving limits 1200 + 390 - 150 = 1440 and 1100 + 210 - 150 = 1160;
    ''' at airFlowm3 2 both branches meet.
    ''' </summary>
    Public Sub calculateSfpIntLimit()
        Dim airFlowm3 As Double = Me._AirFlow * 3.6 / 3600

        Dim additionalEfficiency2016 As Double = If(((Me.EfficiencyHRSMassFlowBalanced / 100) - 0.67) > 0, ((Me.EfficiencyHRSMassFlowBalanced / 100) - 0.67) * 3000, 0)
        Dim additionalEfficiency2018 As Double = If(((Me.EfficiencyHRSMassFlowBalanced / 100) - 0.73) > 0, ((Me.EfficiencyHRSMassFlowBalanced / 100) - 0.73) * 3000, 0)

        If airFlowm3 < 2 Then
            Me.SfpIntLimit2016 = 1200 + additionalEfficiency2016 - (300 * airFlowm3 / 2)
            Me.SfpIntLimit2018 = 1100 + additionalEfficiency2018 - (300 * airFlowm3 / 2)
        Else
            Me.SfpIntLimit2016 = 900 + additionalEfficiency2016
            Me.SfpIntLimit2018 = 800 + additionalEfficiency2018
        End If

        Trace.WriteLine(String.Format("     Eco design:  SpfIntLimit2016 = {0}; SpfIntLimit2018= {1}", Me.SfpIntLimit2016, Me.SfpIntLimit2018))

    End Sub

    '7.3.4 Subgroups QM, QT ,QC (Table 5):
    '- QM: MR3 (Mixing Ratio 3 = 98-100 %)
    '- QT: ODT (Outdoor Design Temperature > 9 °C ) and MR2 (Mixing Ratio 2 = 61 – 97 %)
    '- QC: ODT (Outdoor Design Temperature ≤ 9 °C) and MR2 (Mixing Ratio 2 = 61 – 97 %)

    Protected Function checkSubgroup() As Integer
        ' Only 1 or 2 is returned; callers treat anything above 1 as the subgroup whose Eurovent
        ' terms are 0, and the mixing ratio is not checked here.
        Dim Result As Integer

        If Me.DesignOutdoorTemperature > 9 Then
            Result = 2 'Eurovent Subgroup = QT
        Else
            Result = 1               'Eurovent Subgroup = QC
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Adds 5 to the start pressure loss plus the normed heat recovery drop and divides by eta,
    ''' returning NaN rather than dividing by zero.
    ''' </summary>
    Public Shared Function CalculateSfpIntPart(eta As Double, repAirData As Calculator.ReportAirData) As Double
        'Eco design section 3.3.2.1, Tabelle 10
        'Supply parts
        'Fan efficiency categories: either both fans are SFP1 or one of the fans in SFP3 and one fan in SFP 2 
        If Not eta.Equals(0) Then
            Return (repAirData.PressureLostAtStart + repAirData.WrgPressureDropNormed + 5) / (eta)
        Else
            Return Double.NaN
        End If
    End Function
#End Region

End Class
