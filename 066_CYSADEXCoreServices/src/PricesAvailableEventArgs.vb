''' <summary>
''' Event arguments carrying only a string identifier, set at construction and exposed read-only.
''' </summary>
Public Class PricesAvailableEventArgs
    Inherits EventArgs

    Private _GuidID As String

    Public Sub New(ByVal id As String)
        _GuidID = id
    End Sub

    Public ReadOnly Property GuidID As String
        Get
            Return _GuidID
        End Get
    End Property

End Class
