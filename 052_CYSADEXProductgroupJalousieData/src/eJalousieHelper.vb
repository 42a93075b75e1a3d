''' <summary>
''' Non-instantiable helper that maps a series name to eJalousieSeries by turning hyphens into
''' underscores and uppercasing; names that do not parse give Unknown.
''' </summary>
Public Class eJalousieHelper

    Private Sub New()

    End Sub

    Public Shared Function GetEnumBySeries(serie As String) As eJalousieSeries
        Dim currentSeries As eJalousieSeries = eJalousieSeries.Unknown

        If Not [Enum].TryParse(Of eJalousieSeries)(serie.Replace("-", "_").ToUpperInvariant(), currentSeries) Then
            currentSeries = eJalousieSeries.Unknown
        End If

        Return currentSeries
    End Function

End Class
