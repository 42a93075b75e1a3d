Imports CYSADEX.Core.CYSADEXGlobalization

Public Class MarketAreaChangedEventArgs
    Inherits EventArgs


    ''' <summary>
    ''' The selected Marketarea from Welcome page
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MarketArea As String

    Public ReadOnly Property Country As String


    ''' <summary>
    ''' Read-only auto-properties are set through their backing fields; no value is checked.
    ''' </summary>
    Public Sub New(ByVal newMarketArea As String, ByVal newCountry As String)
        Me._MarketArea = newMarketArea
        Me._Country = newCountry
    End Sub
End Class
