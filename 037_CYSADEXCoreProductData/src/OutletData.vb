' Groups the parameters of a slot outlet, each held as a MinMaxValue: slot width A, pitch B,
' active clear width and number of slots, plus a blow-out direction. The constructor gives A and B
' fixed preset values, leaves the other two as default MinMaxValue objects and starts the
' direction as homogeneous. A and B can only be read, while the rest can be replaced through
' setters. The clone property produces a copy through CloneDataContract.
Option Explicit On
Option Strict On
Option Infer On

Imports CYSADEX.Core.Extensions
Imports Tools

''' <summary>
''' Marks the fields for serialization.
''' </summary>
<System.Serializable()>
<Obsolete("REFACTOR", True)>
Public Class OutletData

#Region "Fields"

    'Breite des Schlitzes
    Dim _A As MinMaxValue

    'wirksame Lichtweite
    Dim _ActiveL As MinMaxValue

    'Teilungsmass
    Dim _B As MinMaxValue

    Dim _BlowOutDirection As Zalnero.eBlowOutDirection

    Dim _NumberOfSlots As MinMaxValue

#End Region

#Region "C'tor"

    Public Sub New()
        ' Arguments follow MinMaxValue's constructor order; A and B each repeat one value in the
        ' first and last positions and pass NaN third.
        _A = New MinMaxValue(1.8, 0.7, Double.NaN, 1.8)
        _B = New MinMaxValue(3.6, 2.0, Double.NaN, 3.6)
        _ActiveL = New MinMaxValue()
        _NumberOfSlots = New MinMaxValue()

        _BlowOutDirection = Zalnero.eBlowOutDirection.eHomogen
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property A() As MinMaxValue
        Get
            Return _A
        End Get
    End Property

    Public Property ActiveL() As MinMaxValue
        Get
            Return _ActiveL
        End Get
        Set(ByVal Value As MinMaxValue)
            _ActiveL = Value
        End Set
    End Property

    Public ReadOnly Property B() As MinMaxValue
        Get
            Return _B
        End Get
    End Property

    Public Property BlowOutDirection() As Zalnero.eBlowOutDirection
        Get
            Return _BlowOutDirection
        End Get
        Set(ByVal Value As Zalnero.eBlowOutDirection)
            _BlowOutDirection = Value
        End Set
    End Property

    Public Property NumberOfSlots() As MinMaxValue
        Get
            Return _NumberOfSlots
        End Get
        Set(ByVal Value As MinMaxValue)
            _NumberOfSlots = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read calls CloneDataContract, so the copying work runs on every access to this
    ''' property.
    ''' </summary>
    Public ReadOnly Property clone As OutletData
        Get
            Return Me.CloneDataContract()
        End Get
    End Property

#End Region

End Class
