' Defines the delegate and event arguments that hand a market-area string to handlers when it
' changes.
#Region " Enumerations "

#End Region

#Region " Delegades "

Public Delegate Sub MarketAreaChangedEventHandler(ByVal sender As Object, ByVal args As MarketAreaChangedEventArgs)

#End Region

#Region " Classes "

' == MarketAreaChangedEventArgs ===========================================
Public Class MarketAreaChangedEventArgs

    Inherits EventArgs

    Private ReadOnly _marketArea As String

    Public Sub New(ByVal marketArea As String)
        _marketArea = marketArea
    End Sub

    ''' <summary>
    ''' Returns the stored String typed as Object, so handlers cast it back before using it as a
    ''' string.
    ''' </summary>
    Public ReadOnly Property MarketArea As Object
        Get
            Return _marketArea
        End Get
    End Property

End Class

#End Region
