' Holds one named setting of a result together with its curve data, and maps each AcousticType to
' the frequency text returned by GetAttributeName.
Imports System.Collections.Generic

Public Class ServiceResultSetting
    Public Property Id As System.Guid
    Public Property Name As String
    Public Property Unit As String
    Public Property Value As Nullable(Of Integer)
    Public Property PressureDiffCurveY As List(Of Double)
    ''' <summary>
    ''' The sound level and attenuation curves each hold one list of Y values per AcousticType key,
    ''' while the pressure difference curve is a single list.
    ''' </summary>
    Public Property SoundLevelCurveY As Dictionary(Of AcousticType, List(Of Double))
    Public Property AttenuationCurveY As Dictionary(Of AcousticType, List(Of Double))

End Class

Public NotInheritable Class AcousticTypeHelper
    Private Sub New()
    End Sub

    ''' <summary>
    ''' LWA maps to an empty string, and each band maps to its frequency in hertz as text; for
    ''' example, F0250Hz gives "250". Any other value, such as an integer cast to AcousticType with
    ''' no listed member, throws InvalidOperationException.
    ''' </summary>
    Public Shared Function GetAttributeName(type As CYSADEX.Application.Service.v1.AcousticType) As String
        Select Case type
            Case CYSADEX.Application.Service.v1.AcousticType.LWA
                Return String.Empty
            Case CYSADEX.Application.Service.v1.AcousticType.F0063Hz
                Return "63"
            Case CYSADEX.Application.Service.v1.AcousticType.F0125Hz
                Return "125"
            Case CYSADEX.Application.Service.v1.AcousticType.F0250Hz
                Return "250"
            Case CYSADEX.Application.Service.v1.AcousticType.F0500Hz
                Return "500"
            Case CYSADEX.Application.Service.v1.AcousticType.F1000Hz
                Return "1000"
            Case CYSADEX.Application.Service.v1.AcousticType.F2000Hz
                Return "2000"
            Case CYSADEX.Application.Service.v1.AcousticType.F4000Hz
                Return "4000"
            Case CYSADEX.Application.Service.v1.AcousticType.F8000Hz
                Return "8000"
            Case Else
                Throw New InvalidOperationException()
        End Select
    End Function

End Class
