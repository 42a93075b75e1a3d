' Holds the technical values for one width and height of a product. Derived classes fill the
' protected fields through the abstract setters for volume flow, duct velocity and construction
' type, and they supply the area. Callers read the results back through the read-only properties.
' Weight is the one value set from outside, and its setter depends on the splitting already
' stored, so splitting has to be assigned before weight.
Option Strict On
Option Explicit On
Option Infer On


Imports CYSADEX.Core.Model.IOC
''' <summary>
''' Basisklasse für die produktspezifischen Technischen Daten
''' </summary>
Public MustInherit Class BaseTechnicalData(Of CT, CO, TD)
    Implements IBaseTechnicalData(Of CT)

    ''' <summary>
    ''' The getters below return these fields unchanged. The derived classes do all calculation and
    ''' assignment, so any value a derived class never sets keeps its default (0, or Nothing for the
    ''' generic and object fields).
    ''' </summary>
    Protected _Width As Integer
    Protected _Height As Integer
    Protected _Volumeflow As Double
    Protected _DuctVelocity As Double
    Protected _VolumeflowBase As Double
    Protected _DuctVelocityBase As Double
    Protected _PressureDrop As Double
    Protected _SoundPowerLevel As Double
    Protected _Weight As Double
    Protected _Splitting As SplitDirection
    Protected _MaxWidth As Integer
    Protected _MaxHeight As Integer
    Protected _ConstructionType As CT
    Protected _Coefficients As CO
    Protected _TechnicalData As TD

    Protected _SelectedSize As Drawing.Size

    Protected _Construction As IOrderCodeOption

    ''' <summary>
    ''' Protected, so instances are built only through derived classes.
    ''' </summary>
    Protected Sub New()

    End Sub

    Public ReadOnly Property Width() As Integer Implements IBaseTechnicalData(Of CT).Width
        Get
            Return _Width
        End Get
    End Property

    Public ReadOnly Property Height() As Integer Implements IBaseTechnicalData(Of CT).Height
        Get
            Return _Height
        End Get
    End Property

    Public ReadOnly Property Volumeflow() As Double Implements IBaseTechnicalData(Of CT).Volumeflow
        Get
            Return _Volumeflow
        End Get
    End Property

    Public ReadOnly Property DuctVelocity() As Double Implements IBaseTechnicalData(Of CT).DuctVelocity
        Get
            Return _DuctVelocity
        End Get
    End Property

    Public ReadOnly Property PressureDrop() As Double Implements IBaseTechnicalData(Of CT).PressureDrop
        Get
            Return _PressureDrop
        End Get
    End Property

    Public ReadOnly Property SoundPowerLevel() As Double Implements IBaseTechnicalData(Of CT).SoundPowerLevel
        Get
            Return _SoundPowerLevel
        End Get
    End Property

    Public Property Weight() As Double Implements IBaseTechnicalData(Of CT).Weight
        Get
            Return _Weight
        End Get
        Set(ByVal value As Double)
            ' Any split direction other than SplitDirection.Not doubles the stored weight: setting
            ' 12.5 on a split unit stores 25. Splitting is read at the moment of assignment, so
            ' changing it later does not rescale a weight that is already stored.
            If _Splitting <> SplitDirection.[Not] Then
                _Weight = value * 2
            Else
                _Weight = value
            End If
        End Set
    End Property

    Public ReadOnly Property Splitting() As SplitDirection Implements IBaseTechnicalData(Of CT).Splitting
        Get
            Return _Splitting
        End Get
    End Property

    ''' <summary>
    ''' Each derived class computes the area from its own dimensions.
    ''' </summary>
    Public MustOverride ReadOnly Property Area As Double Implements IBaseTechnicalData(Of CT).Area

    Public MustOverride Sub SetVolumeflow(ByVal volumeflow As Double) Implements IBaseTechnicalData(Of CT).SetVolumeflow

    Public MustOverride Sub SetDuctVelocity(ByVal ductVelocity As Double, ByVal volumeflowBase As Double) Implements IBaseTechnicalData(Of CT).SetDuctVelocity

    Public MustOverride Sub SetConstructionType(ByVal constructionType As CT) Implements IBaseTechnicalData(Of CT).SetConstructionType

    ''' <summary>
    ''' The default does nothing, and the base class never writes _Construction. A derived class has
    ''' to override this if construction affects its values.
    ''' </summary>
    Public Overridable Sub SetConstruction(ByVal construction As IOrderCodeOption) Implements IBaseTechnicalData(Of CT).SetConstruction

    End Sub

End Class
