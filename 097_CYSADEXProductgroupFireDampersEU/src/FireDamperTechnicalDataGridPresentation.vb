' Adapts one size's technical-data calculator for display as a grid cell. Each formatted value and
' warning list comes from passing the wrapped calculator and a PresentationType to the validator,
' which decides how the figure is shown or flagged. Dimensions, lip-seal colouring and
' selectability are read straight from the calculator. The class caches nothing, so each read
' reflects the calculator's state at that moment, including changes the controller pushes to
' volume flow, velocity or cover grille.
Imports System.Drawing

''' <summary>
''' Presentation Class for technical data of a fire damper with a specific dimension.
''' </summary>
Public Class FireDamperTechnicalDataGridPresentation
    Implements IFireDamperTechnicalDataGridPresentation

#Region "Internals"
    Private _TechnicalData As IFireDamperTechnicalData
    Private _Validator As IFireDamperPresentationValidator

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Private, so instances can only be created with a validator and a calculator.
    ''' </summary>
    Private Sub New()
        'Prevent instantiating without data
        _TechnicalData = Nothing
        _Validator = Nothing
    End Sub

    ''' <summary>
    ''' Neither argument is checked. A Nothing validator or calculator makes the getters throw
    ''' NullReferenceException when they are read, not here.
    ''' </summary>
    Public Sub New(ByVal validator As IFireDamperPresentationValidator, ByVal technicalData As IFireDamperTechnicalData)
        _TechnicalData = Nothing
        _Validator = Nothing
        _Validator = validator
        _TechnicalData = technicalData
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each …WarningMessages property asks the validator for messages about one value kind,
    ''' matching the value property with the same PresentationType further down.
    ''' </summary>
    Public Overridable ReadOnly Property VolumeflowWarningMessages As IEnumerable(Of String) Implements IFireDamperTechnicalDataGridPresentation.VolumeflowWarningMessages
        Get
            Return _Validator.GetWarningsMessages(_TechnicalData, PresentationType.VolumeFlow)
        End Get
    End Property

    Public Overridable ReadOnly Property UpstreamVelocityWarningMessages As IEnumerable(Of String) Implements IFireDamperTechnicalDataGridPresentation.UpstreamVelocityWarningMessages
        Get
            Return _Validator.GetWarningsMessages(_TechnicalData, PresentationType.UpstreamVelocity)
        End Get
    End Property

    Public Overridable ReadOnly Property PressureDropWarningMessages As IEnumerable(Of String) Implements IFireDamperTechnicalDataGridPresentation.PressureDropWarningMessages
        Get
            Return _Validator.GetWarningsMessages(_TechnicalData, PresentationType.PressureDrop)
        End Get
    End Property

    Public Overridable ReadOnly Property SoundPowerLevelWarningMessages As IEnumerable(Of String) Implements IFireDamperTechnicalDataGridPresentation.SoundPowerLevelWarningMessages
        Get
            Return _Validator.GetWarningsMessages(_TechnicalData, PresentationType.SoundPowerLevel)
        End Get
    End Property

    Public Overridable ReadOnly Property WeightWarningMessages As IEnumerable(Of String) Implements IFireDamperTechnicalDataGridPresentation.WeightWarningMessages
        Get
            Return _Validator.GetWarningsMessages(_TechnicalData, PresentationType.Weight)
        End Get
    End Property

    Public Overridable ReadOnly Property EffectiveFreeProfileWarningMessages As IEnumerable(Of String) Implements IFireDamperTechnicalDataGridPresentation.EffectiveFreeProfileWarningMessages
        Get
            Return _Validator.GetWarningsMessages(_TechnicalData, PresentationType.EffectiveFreeProfile)
        End Get
    End Property

    ''' <summary>
    ''' Diameter, Height and Width are passed through unchanged as nullable integers, so the cell
    ''' shows whatever the calculator holds for each dimension, including Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property Diameter As Integer? Implements IFireDamperTechnicalDataGridPresentation.Diameter
        Get
            Return _TechnicalData.Diameter
        End Get
    End Property

    Public Overridable ReadOnly Property Height As Integer? Implements IFireDamperTechnicalDataGridPresentation.Height
        Get
            Return _TechnicalData.Height
        End Get
    End Property

    Public Overridable ReadOnly Property Width As Integer? Implements IFireDamperTechnicalDataGridPresentation.Width
        Get
            Return _TechnicalData.Width
        End Get
    End Property

    ''' <summary>
    ''' Displayed values go through GetValidatedValue, while the …Result properties below use
    ''' GetUnvalidatedValue for the same PresentationType, giving two renderings of one figure.
    ''' </summary>
    Public Overridable ReadOnly Property EffectiveFreeProfile As String Implements IFireDamperTechnicalDataGridPresentation.EffectiveFreeProfile
        Get
            Return _Validator.GetValidatedValue(_TechnicalData, PresentationType.EffectiveFreeProfile)
        End Get
    End Property

    Public Overridable ReadOnly Property PressureDrop As String Implements IFireDamperTechnicalDataGridPresentation.PressureDrop
        Get
            Return _Validator.GetValidatedValue(_TechnicalData, PresentationType.PressureDrop)
        End Get
    End Property

    Public Overridable ReadOnly Property SoundPowerLevel As String Implements IFireDamperTechnicalDataGridPresentation.SoundPowerLevel
        Get
            Return _Validator.GetValidatedValue(_TechnicalData, PresentationType.SoundPowerLevel)
        End Get
    End Property

    Public Overridable ReadOnly Property UpstreamVelocity As String Implements IFireDamperTechnicalDataGridPresentation.UpstreamVelocity
        Get
            Return _Validator.GetValidatedValue(_TechnicalData, PresentationType.UpstreamVelocity)
        End Get
    End Property

    Public Overridable ReadOnly Property Volumeflow As String Implements IFireDamperTechnicalDataGridPresentation.Volumeflow
        Get
            Return _Validator.GetValidatedValue(_TechnicalData, PresentationType.VolumeFlow)
        End Get
    End Property

    Public Overridable ReadOnly Property Weight As String Implements IFireDamperTechnicalDataGridPresentation.Weight
        Get
            Return _Validator.GetValidatedValue(_TechnicalData, PresentationType.Weight)
        End Get
    End Property

    ''' <summary>
    ''' Always an empty string, independent of the wrapped data.
    ''' </summary>
    Public Overridable ReadOnly Property EmptyColumnHeader As String Implements IFireDamperTechnicalDataGridPresentation.EmptyColumnHeader
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property PressureDropResult As String Implements IFireDamperTechnicalDataGridPresentation.PressureDropResult
        Get
            Return _Validator.GetUnvalidatedValue(_TechnicalData, PresentationType.PressureDrop)
        End Get
    End Property

    Public Overridable ReadOnly Property SoundPowerLevelResult As String Implements IFireDamperTechnicalDataGridPresentation.SoundPowerLevelResult
        Get
            Return _Validator.GetUnvalidatedValue(_TechnicalData, PresentationType.SoundPowerLevel)
        End Get
    End Property

    Public Overridable ReadOnly Property UpstreamVelocityResult As String Implements IFireDamperTechnicalDataGridPresentation.UpstreamVelocityResult
        Get
            Return _Validator.GetUnvalidatedValue(_TechnicalData, PresentationType.UpstreamVelocity)
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeflowResult As String Implements IFireDamperTechnicalDataGridPresentation.VolumeflowResult
        Get
            Return _Validator.GetUnvalidatedValue(_TechnicalData, PresentationType.VolumeFlow)
        End Get
    End Property

    Public Overridable ReadOnly Property WeightResult As String Implements IFireDamperTechnicalDataGridPresentation.WeightResult
        Get
            Return _Validator.GetUnvalidatedValue(_TechnicalData, PresentationType.Weight)
        End Get
    End Property

    ''' <summary>
    ''' Outside a lip-seal region this returns Nothing, which for the Color structure is the default
    ''' value Color.Empty. Inside one it returns a fixed opaque colour with alpha 255 and RGB 215,
    ''' 228, 242.
    ''' </summary>
    Public Overridable ReadOnly Property LipSealRegionColor As Color Implements IFireDamperTechnicalDataGridPresentation.LipSealRegionColor
        Get
            If Not _TechnicalData.IsLipSealRegion Then
                Return Nothing
            Else
                Return Color.FromArgb(&HFF, 215, 228, 242)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Placeholder cells whose context is NotAvailable or Empty can't be selected; every other
    ''' context can. Or evaluates both comparisons rather than short-circuiting.
    ''' </summary>
    Public Overridable ReadOnly Property IsSelectable As Boolean Implements IFireDamperTechnicalDataGridPresentation.IsSelectable
        Get
            Return Not (_TechnicalData.Context = TechnicalContext.NotAvailable Or _TechnicalData.Context = TechnicalContext.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Exposes the wrapped calculator by reference; AddSpecialSizeInternal compares it with IsNot
    ''' to tell whether a row already holds a column's cell.
    ''' </summary>
    Public Overridable ReadOnly Property TechnicalData As IFireDamperTechnicalData Implements IFireDamperTechnicalDataGridPresentation.TechnicalData
        Get
            Return _TechnicalData
        End Get
    End Property

#End Region

End Class
