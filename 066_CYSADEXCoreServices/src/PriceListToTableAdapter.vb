' Lets a list-based price adapter stand in wherever a table-based IPriceTableAdapter is expected.
' Each row-based member casts the value in the row's first column to T and forwards the call, with
' the price where one is given, to the wrapped adapter. Advanced is passed through unchanged. Rows
' must therefore hold a T in column 0, or the CType conversion throws.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Prices
Imports Tools.Interchange.OrderCode

Public Class PriceListToTableAdapter(Of T)
    Implements IPriceTableAdapter

    ''' <summary>
    ''' Set once in the constructor and used by every member.
    ''' </summary>
    Private _Adapter As IPriceListAdapter(Of T)

    Public Sub New(adapter As IPriceListAdapter(Of T))
        _Adapter = adapter
    End Sub

    Public Function CreateOrdercode(row As DataRow) As IOrdercodeBase Implements IPriceTableAdapter.CreateOrdercode
        ' Column 0 carries the list item itself, and no other column is read.
        Return _Adapter.CreateOrdercode(CType(row(0), T))
    End Function

    Public Function GetOrdercodePresentation(row As DataRow) As String Implements IPriceTableAdapter.GetOrdercodePresentation
        Return _Adapter.GetOrdercodePresentation(CType(row(0), T))
    End Function

    Public Function GetOrdercodeParentSeries(row As DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentSeries
        Return _Adapter.GetOrdercodeParentSeries(CType(row(0), T))
    End Function

    Public Function GetOrdercodeParentOrdercode(row As DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentOrdercode
        Return _Adapter.GetOrdercodeParentOrdercode(CType(row(0), T))
    End Function

    Public Sub WritePrice(row As DataRow, price As String) Implements IPriceTableAdapter.WritePrice
        _Adapter.WritePrice(CType(row(0), T), price)
    End Sub

    Public Function ReadPrice(row As DataRow) As String Implements IPriceTableAdapter.ReadPrice
        Return _Adapter.ReadPrice(CType(row(0), T))
    End Function

    Public ReadOnly Property Advanced As Boolean Implements IPriceTableAdapter.Advanced
        Get
            Return _Adapter.Advanced
        End Get
    End Property

    Public Sub WritePriceAdvanced(row As DataRow, price As IPrice) Implements IPriceTableAdapter.WritePriceAdvanced
        _Adapter.WritePriceAdvanced(CType(row(0), T), price)
    End Sub

    Public Function ReadPriceAdvanced(row As DataRow) As IPrice Implements IPriceTableAdapter.ReadPriceAdvanced
        Return _Adapter.ReadPriceAdvanced(CType(row(0), T))
    End Function

    Public Function OmitPrice(ByVal row As DataRow) As Boolean Implements IPriceTableAdapter.OmitPrice
        Return _Adapter.OmitPrice(CType(row(0), T))
    End Function
End Class
