Imports CYSADEX.Core.CYSADEXGlobalization

''' <summary>
''' Both values are stored unchecked and may be Nothing.
''' </summary>
Public Class MarketAreaChangedMessage : Implements IMessage

    ''' <summary>
    ''' The selected Marketarea from Welcome Page
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MarketArea As String

    Public ReadOnly Property Country As String

    ''' <summary>
    ''' Read-only auto-properties are set through their backing fields.
    ''' </summary>
    Public Sub New(ByVal newMarketArea As String, ByVal newCountry As String)
        Me._MarketArea = newMarketArea
        Me._Country = newCountry
    End Sub

End Class
