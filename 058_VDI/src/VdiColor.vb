' Immutable result of VdiColorFactory.GetColor, holding the name, shade factor, color type and the
' finished semicolon-separated color line. The Friend constructor sets all four once, so only code
' in this assembly can create one.
Imports CommonServiceLocator
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class VdiColor

    ''' <summary>
    ''' The default shading is 0.7, and the material and RAL factors below reuse this same value.
    ''' </summary>
    Public Shared ReadOnly SHADING As Double = 0.7

    Public Shared ReadOnly SHADING_MATERIAL As Double = SHADING

    Public Shared ReadOnly SHADING_RAL As Double = SHADING


    Private _Name As String

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property


    Private _ShadeFactor As Double

    Public ReadOnly Property ShadeFactor As Double
        Get
            Return _ShadeFactor
        End Get
    End Property


    Private _Type As VdiColorType

    Public ReadOnly Property Type As VdiColorType
        Get
            Return _Type
        End Get
    End Property


    Private _Line As String

    Public ReadOnly Property Line As String
        Get
            Return _Line
        End Get
    End Property


    Friend Sub New(colorName As String, colorShadeFactor As Double, colorType As VdiColorType, colorLine As String)

        _Name = colorName

        _ShadeFactor = colorShadeFactor

        _Type = colorType

        _Line = colorLine

    End Sub

End Class
