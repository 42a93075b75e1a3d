' Defines the delegate and event arguments that tell handlers whether replacement is now enabled,
' fixed at construction.
#Region "Types"

Public Delegate Sub ReplacementEnabledEventHandler(ByVal sender As Object, ByVal args As ReplacementEnabledEventArgs)

Public Class ReplacementEnabledEventArgs

    Inherits EventArgs

    Private ReadOnly _enabled As Boolean

    Public Sub New(ByVal enabled As Boolean)
        _enabled = enabled
    End Sub

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
    End Property

End Class
#End Region
