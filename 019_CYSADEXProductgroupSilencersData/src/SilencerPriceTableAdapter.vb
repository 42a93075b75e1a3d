' Two IPriceTableAdapter implementations map a price DataRow by column position: column 0 holds
' the order code text and column 19 holds the price as a string. Advanced returns False while the
' advanced price methods throw NotSupportedException, so only the string ReadPrice/WritePrice pair
' is usable. Parent series and parent order code are empty for every row, and no row is omitted.
' SilencerPriceTableAdapter also turns column 0 into a SilencersOrderCode.
Option Strict On
Option Explicit On

Imports CYSADEX.Core.Services
Imports Tools.Interchange.OrderCode
Imports System.Data
Imports CYSADEX.Core
Imports CYSADEX.Business.Product

''' <summary>
''' Das ist eine generische Klasse, welche an die Daten anzupassen ist.
''' </summary>
Public Class SilencerPriceTableAdapterGeneric
    Implements IPriceTableAdapter

#Region "Datatable Preise"

    ''' <summary>
    ''' Liefert die Bestellbezeichnung mit oder ohne Trennzeichen - je nachdem wie sie in der Datatable gespeichert ist.
    ''' </summary>
    Public Function GetOrdercodePresentation(row As System.Data.DataRow) As String Implements IPriceTableAdapter.GetOrdercodePresentation

        ' The cell is read by index rather than by column name, so the order code must stay in the
        ' first column of the table.
        Dim val = row(0) ' "Titel"

        ' A DBNull cell becomes Nothing instead of an empty string; any other value is converted
        ' with CStr, e.g. a numeric 110 becomes "110".
        Return If(IsDBNull(val), Nothing, CStr(val))

    End Function


    Public ReadOnly Property Advanced As Boolean Implements IPriceTableAdapter.Advanced
        Get
            Return False
        End Get
    End Property

    Public Function GetOrdercodeParentSeries(row As System.Data.DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentSeries
        Return String.Empty
    End Function

    Public Function GetOrdercodeParentOrdercode(row As System.Data.DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentOrdercode
        Return String.Empty
    End Function

    Public Sub WritePrice(row As System.Data.DataRow, price As String) Implements IPriceTableAdapter.WritePrice
        ' The row needs at least 20 columns; with fewer, the DataRow indexer throws
        ' IndexOutOfRangeException.
        row(19) = price 'price
    End Sub

    Public Function ReadPrice(row As System.Data.DataRow) As String Implements IPriceTableAdapter.ReadPrice
        ' CStr throws InvalidCastException if the price cell is DBNull, so a price must be present
        ' before it is read.
        Return CStr(row(19)) 'price
    End Function

    Public Sub WritePriceAdvanced(row As DataRow, price As CYSADEX.Core.IPrice) Implements IPriceTableAdapter.WritePriceAdvanced
        Throw New NotSupportedException
    End Sub

    Public Function ReadPriceAdvanced(row As DataRow) As CYSADEX.Core.IPrice Implements IPriceTableAdapter.ReadPriceAdvanced
        Throw New NotSupportedException
    End Function

    Public Function OmitPrice(data As System.Data.DataRow) As Boolean Implements IPriceTableAdapter.OmitPrice
        ' Always returning False means no row's price is ever skipped.
        Return False
    End Function

    Public Function CreateOrdercode(row As System.Data.DataRow) As Tools.Interchange.OrderCode.IOrdercodeBase Implements IPriceTableAdapter.CreateOrdercode
        Throw New NotImplementedException
    End Function

#End Region
End Class

Public Class SilencerPriceTableAdapter
    Implements IPriceTableAdapter

    Public Function CreateOrdercode(row As System.Data.DataRow) As Tools.Interchange.OrderCode.IOrdercodeBase Implements IPriceTableAdapter.CreateOrdercode
        ' Reuses GetOrdercodePresentation so the null handling is the same: a DBNull order code
        ' cell yields Nothing instead of a SilencersOrderCode.
        Dim ordercode As String = GetOrdercodePresentation(row)

        If (ordercode Is Nothing) Then
            Return Nothing
        Else
            Return New SilencersOrderCode(ordercode)
        End If

    End Function

    Public Function GetOrdercodePresentation(row As System.Data.DataRow) As String Implements IPriceTableAdapter.GetOrdercodePresentation

        Dim val = row(0) ' "Titel"

        Return If(IsDBNull(val), Nothing, CStr(val))
    End Function


    Public Function GetOrdercodeParentSeries(row As System.Data.DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentSeries
        Return String.Empty
    End Function

    Public Function GetOrdercodeParentOrdercode(row As System.Data.DataRow) As String Implements IPriceTableAdapter.GetOrdercodeParentOrdercode
        Return String.Empty
    End Function

    Public Sub WritePrice(row As System.Data.DataRow, price As String) Implements IPriceTableAdapter.WritePrice
        row(19) = price 'price
    End Sub

    Public Function ReadPrice(row As System.Data.DataRow) As String Implements IPriceTableAdapter.ReadPrice
        ' Reads the same column 19 that WritePrice fills, so the value comes back as the string
        ' that was written.
        Return CStr(row(19)) 'price
    End Function

    Public ReadOnly Property Advanced As Boolean Implements IPriceTableAdapter.Advanced
        Get
            Return False
        End Get
    End Property

    Public Sub WritePriceAdvanced(row As System.Data.DataRow, price As IPrice) Implements IPriceTableAdapter.WritePriceAdvanced
        Throw New NotSupportedException
    End Sub

    Public Function ReadPriceAdvanced(row As System.Data.DataRow) As IPrice Implements IPriceTableAdapter.ReadPriceAdvanced
        Throw New NotSupportedException
    End Function

    Public Function OmitPrice(data As System.Data.DataRow) As Boolean Implements IPriceTableAdapter.OmitPrice
        Return False
    End Function

End Class
