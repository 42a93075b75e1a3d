''' <summary>
''' A grid cell beside the requested size when a new row or column is inserted: it keeps its
''' technical data but shows no values and cannot be selected.
''' </summary>
Public Class EmptyFireDamperTechnicalDataGridPresentation
    Inherits FireDamperTechnicalDataGridPresentation

    Public Sub New(ByVal validator As IFireDamperPresentationValidator, ByVal technicalData As IFireDamperTechnicalData)
        MyBase.New(validator, technicalData)
    End Sub

    Public Overrides ReadOnly Property EffectiveFreeProfile As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property PressureDrop As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property SoundPowerLevel As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property UpstreamVelocity As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Volumeflow As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Weight As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property IsSelectable As Boolean
        Get
            Return False
        End Get
    End Property

End Class
