' Data holder for a coil's settings and its air and medium conditions, with a frost protection
' value derived from the glycol part. DataMember is on the private fields, so serialized names
' follow the field names, while FrostProtection is computed on every read and carries no
' DataMember.
Imports System.Runtime.Serialization

Public Class XCubeCoilData
    <DataMember>
    Private _calculatedWRGSelection As Boolean

    Public Property CalculatedWRGSelection As Boolean
        Get
            Return _calculatedWRGSelection
        End Get
        Set(value As Boolean)
            _calculatedWRGSelection = value
        End Set
    End Property

    <DataMember>
    Private _heaterTypeSelection As KindOfCoil

    Public Property HeaterTypeSelection As KindOfCoil
        Get
            Return _heaterTypeSelection
        End Get
        Set(value As KindOfCoil)
            _heaterTypeSelection = value
        End Set
    End Property

    <DataMember>
    Private _chillerTypeSelection As ChillerSelection

    Public Property ChillerTypeSelection As ChillerSelection
        Get
            Return _chillerTypeSelection
        End Get
        Set(value As ChillerSelection)
            _chillerTypeSelection = value
        End Set
    End Property


    ''' <summary>
    ''' Downstream values describe the air side of the coil, as opposed to the Media values of the
    ''' fluid side.
    ''' </summary>
    <DataMember>
    Private _downstreamTemperatureIn As Double

    Public Property DownstreamTemperatureIn As Double
        Get
            Return _downstreamTemperatureIn
        End Get
        Set(value As Double)
            _downstreamTemperatureIn = value
        End Set
    End Property

    <DataMember>
    Private _downstreamTemperatureOut As Double

    Public Property DownstreamTemperatureOut As Double
        Get
            Return _downstreamTemperatureOut
        End Get
        Set(value As Double)
            _downstreamTemperatureOut = value
        End Set
    End Property

    <DataMember>
    Private _downstreamRelHumidityIn As Double

    Public Property DownstreamRelHumidityIn As Double
        Get
            Return _downstreamRelHumidityIn
        End Get
        Set(value As Double)
            _downstreamRelHumidityIn = value
        End Set
    End Property

    <DataMember>
    Private _mediaTemperatureIn As Double

    Public Property MediaTemperatureIn As Double
        Get
            Return _mediaTemperatureIn
        End Get
        Set(value As Double)
            _mediaTemperatureIn = value
        End Set
    End Property

    <DataMember>
    Private _mediaTemperatureOut As Double

    Public Property MediaTemperatureOut As Double
        Get
            Return _mediaTemperatureOut
        End Get
        Set(value As Double)
            _mediaTemperatureOut = value
        End Set
    End Property

    ''' <summary>
    ''' Input to FrostProtection below; the value 0 is treated as no glycol.
    ''' </summary>
    <DataMember>
    Private _mediaGlycolpart As Double

    Public Property MediaGlycolpart As Double
        Get
            Return _mediaGlycolpart
        End Get
        Set(value As Double)
            _mediaGlycolpart = value
        End Set
    End Property

    Private _frostProtection As Double

    ''' <summary>
    ''' Evaluates -0.0119·g² − 0.2601·g + 0.8049 for glycol part g. For g = 10 this gives -1.19 −
    ''' 2.601 + 0.8049 = -2.9861, and for g = 30 it gives -10.71 − 7.803 + 0.8049 = -17.7081.
    ''' </summary>
    Public ReadOnly Property FrostProtection As Double
        Get
            ' Zero glycol returns 0 explicitly rather than the formula's constant term 0.8049.
            If MediaGlycolpart = 0 Then Return 0
            Return -0.0119 * Math.Pow(MediaGlycolpart, 2) - 0.2601 * MediaGlycolpart + 0.8049
        End Get
    End Property

End Class
