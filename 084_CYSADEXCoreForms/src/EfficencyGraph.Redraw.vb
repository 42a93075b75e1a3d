Imports DevExpress.XtraCharts

Partial Public Class EfficencyGraph

    ''' <summary>
    ''' Fills the four designer series with one bar per aggregate, from its minimum to the maximum
    ''' of each velocity class, and moves the "CurrentValue" line to the current value.
    ''' </summary>
    Private Sub Redraw()
        If _DataSource Is Nothing Then Return
        Dim series = Me.ChartControl1.Series
        Dim texts = {_DataSource.V1Text, _DataSource.V2Text, _DataSource.V3Text, _DataSource.V4Text}
        For i As Integer = 0 To 3
            series(i).Name = texts(i)
            series(i).Points.Clear()
        Next
        For Each aggregate As AggregateEfficency In _DataSource
            series(0).Points.Add(New SeriesPoint(aggregate.AggregateName, aggregate.Minimum, aggregate.V1Maximum))
            series(1).Points.Add(New SeriesPoint(aggregate.AggregateName, aggregate.Minimum, aggregate.V2Maximum))
            series(2).Points.Add(New SeriesPoint(aggregate.AggregateName, aggregate.Minimum, aggregate.V3Maximum))
            series(3).Points.Add(New SeriesPoint(aggregate.AggregateName, aggregate.Minimum, aggregate.V4Maximum))
        Next

        Dim diagram = CType(Me.ChartControl1.Diagram, GanttDiagram)
        diagram.AxisY.ConstantLines.Item(0).AxisValue = _DataSource.Current
        If Not String.IsNullOrEmpty(_DataSource.AxisLabel) Then
            diagram.AxisY.Title.Text = String.Format("{0} in {1}", _DataSource.AxisLabel, _DataSource.AxisUnit)
        End If
        FormatAxis(diagram.AxisX)
        FormatAxis(diagram.AxisY)
        DrawLegend()
    End Sub

End Class
