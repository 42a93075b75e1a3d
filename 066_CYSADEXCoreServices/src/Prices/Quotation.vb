Imports Tools.Interchange.OrderCode

Namespace Prices
    ''' <summary>
    ''' A quote to send to the price server: its number, its lines and the text below them.
    ''' </summary>
    Public Class Quotation
        Public Property QuoteNumber As String
        Public Property QuoteFootText As New List(Of String)
        Public Property QuoteLines As New List(Of QuotationLine)
    End Class

    ''' <summary>
    ''' One position of a quote. State is Nothing until the server has answered for the line.
    ''' </summary>
    Public Class QuotationLine
        Public Property PositionId As Guid
        Public Property IsAlternativ As Boolean
        Public Property PositionTitle As String
        Public Property PositionTitleUnchanged As String
        Public Property OrderCode As IOrdercodeBase
        Public Property OrdercodePresentation As String
        Public Property UnitPrice As Double
        Public Property Quantity As Integer
        Public Property PriceGroup As String
        Public Property State As Boolean?
    End Class
End Namespace
