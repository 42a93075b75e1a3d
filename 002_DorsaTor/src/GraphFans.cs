/*
 * Draws fan charts into bitmaps with the Windows Forms chart control. getChartImage lays out an
 * area through initializeChart and sizes the axes from the constructor's lines. It adds those
 * lines as series, marks the stored airflow and pressure with a labelled point and dashed guides
 * to both axes, then adds the legend and renders. getOctavePowerSpectrumGraph builds a column
 * chart of sound power per band plus a total column. Each call makes and disposes its own chart;
 * only the three constructor fields persist between calls.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms.DataVisualization.Charting;
using System.Linq;
using System;

namespace DorsaTor
{

    class GraphFans
    {
        const int DEFAULT_WIDTH = 900;
        const int DEFAULT_HEIGHT = 600;
        private List<LinesGraph> _lines;
        Color[] PRIMARY_COLORS = new[] { Color.FromArgb(0, 40, 120), Color.FromArgb(37, 87, 137), Color.FromArgb(138, 161, 193) };
        Color SECONDARY_COLOR = Color.FromArgb(181, 190, 0);
        Color RESISTANCE_CURVE_COLOR = Color.FromArgb(138, 161, 193);
        Size DEFAULT_SIZE = new Size(900, 600);
        double _airflow = 0;
        double _staticPressure = 0;

        public GraphFans(List<LinesGraph> lines, double airflow, double staticPressure)
        {
            _airflow = airflow;
            _staticPressure = staticPressure;
            _lines = lines;
        }

        /// <summary>
        /// NameArea is both the title and the area key, matching what initializeChart registers.
        /// _lines needs at least one line and every line at least one point, or the Max calls
        /// throw. The chart is disposed on return; the returned bitmap belongs to the caller.
        /// </summary>
        public Bitmap getChartImage(string NameArea, string TitleX, string TitleY, string TitleY2, int imageWidth = DEFAULT_WIDTH, int imageHeight = DEFAULT_HEIGHT)
        {
            using (var c = initializeChart(NameArea, TitleX, TitleY, TitleY2, new Size(imageWidth, imageHeight)))
            {
                double minimumValueX = 0;
                double maximumValueX = _lines.Max(curve => curve.Points.Max(point => point.x));
                double maximumValueY = _lines.Max(curve => curve.Points.Max(point => point.y));
                // Adds 10% headroom before choosing the grid step: a peak of 500 becomes 550, and
                // getYAxisInterval picks 80. Only the Y interval is set; the Y range itself stays
                // automatic.
                maximumValueY = maximumValueY +  (maximumValueY * 0.1);
                
                c.ChartAreas[NameArea].AxisY.Interval = getYAxisInterval(maximumValueY);
                c.ChartAreas[NameArea].AxisX.Minimum = minimumValueX;
                c.ChartAreas[NameArea].AxisX.Maximum = maximumValueX;
                c.ChartAreas[NameArea].AxisX.Interval = getXAxisInterval(maximumValueX - minimumValueX);

                foreach (var line in _lines)
                {
                    // Each line name must differ from the other lines and from the fixed series
                    // names below, because every series is looked up by its name.
                    addSeriesToChart(c, line.Name, line.Points, line.Color,line.DashStyle, line.AxisSecondary);
                }

                addPointToChart(c, _airflow, _staticPressure, "OP");
                // The horizontal guide runs left to the X minimum of 0, and the vertical one runs
                // down to y = 0.
                addHorizontalLineToChart(c, _airflow, _staticPressure, minimumValueX, "OperatingPointHorizontalLine");
                addVerticalLineToChart(c, _airflow, _staticPressure, minimumValueX, "OperatingPointVerticalLine");
                addLegendToChart(c);

                return GenerateBitmapFromChart(c);
            }
        }

        /// <summary>
        /// chartTitle doubles as the area name that later lookups use. The secondary Y axis is
        /// enabled only for a non-empty TitleY2, and addSeriesToChart then sets its range.
        /// </summary>
        private Chart initializeChart(string chartTitle, string TitleX, string TitleY, string TitleY2, Size imageSize)
        {
            ChartArea chartArea = new ChartArea();
            Chart performanceChart = new Chart();
            chartArea.Name = chartTitle;
            performanceChart.Titles.Add(chartTitle);
            performanceChart.Titles[0].Font = new Font("Arial", 11);
            chartArea.AxisX.TitleFont = new Font("Arial", 11);
            chartArea.AxisX.Title = TitleX;
            chartArea.AxisY.Title = TitleY;
            // X labels keep at most one decimal and Y labels at most two: 12.347 shows as 12.3 on
            // X and 12.35 on Y.
            chartArea.AxisX.LabelStyle.Format = "##.#";
            chartArea.AxisY.LabelStyle.Format = "0.##";
            if (!string.IsNullOrEmpty(TitleY2))
            {
                chartArea.AxisY2.Enabled = AxisEnabled.True;
                chartArea.AxisY2.Title = TitleY2;
                chartArea.AxisY2.LabelStyle.Format = "0.##";
            }
            chartArea.AxisX.MajorGrid.LineColor = Color.Gainsboro;
            chartArea.AxisY.MajorGrid.LineColor = Color.Gainsboro;
            performanceChart.ChartAreas.Add(chartArea);
            performanceChart.Size = imageSize;
            performanceChart.Series.Clear();
            return performanceChart;
        }

        /// <summary>
        /// A secondary-axis series resets Y2 to run from 0 to 110% of its own peak, so a peak of 40
        /// gives 0 to 44. With several such series, the last one added decides the range.
        /// </summary>
        private void addSeriesToChart(Chart performanceChart,string seriesName,List<xy> seriesPoints, Color seriesColor, ChartDashStyle Dash, bool AxisSecondary)
        {
            performanceChart.Series.Add(seriesName);
            performanceChart.Series[seriesName].BorderDashStyle = Dash;

            if (AxisSecondary)
            {
                performanceChart.Series[seriesName].YAxisType = AxisType.Secondary;
                performanceChart.ChartAreas[0].AxisY2.Minimum = 0;

                var maximumValueYSecondary = seriesPoints.Max(x => x.y);
                maximumValueYSecondary = maximumValueYSecondary + (maximumValueYSecondary * 0.1);
                performanceChart.ChartAreas[0].AxisY2.Maximum = maximumValueYSecondary;
                
            }

            foreach (var point in seriesPoints)
                performanceChart.Series[seriesName].Points.AddXY(point.x, point.y);

            performanceChart.Series[seriesName].BorderWidth = 3;
            performanceChart.Series[seriesName].ChartType = SeriesChartType.Line;
            performanceChart.Series[seriesName].Color = seriesColor;
            performanceChart.Series[seriesName].LegendText = seriesName;
            performanceChart.Series[seriesName].IsVisibleInLegend = true;
        }

        /// <summary>
        /// Black marker labelled like "OP(x, y)" through FormatValue, so a pressure of 0.456 reads
        /// 0.46; it is kept out of the legend.
        /// </summary>
        private void addPointToChart(Chart _chart, double xCoordinate, double yCoordinate, string pointName)
        {
            _chart.Series.Add(pointName);
            _chart.Series[pointName].Points.AddXY(xCoordinate, yCoordinate);
            _chart.Series[pointName].ChartType = SeriesChartType.Point;
            _chart.Series[pointName].Color = Color.Black;
            _chart.Series[pointName].LegendText = pointName;
            _chart.Series[pointName].Points[0].Label = pointName + "(" + FormatValue(xCoordinate) + ", " + FormatValue(yCoordinate) + ")";
            _chart.Series[pointName].IsValueShownAsLabel = true;
            _chart.Series[pointName].IsVisibleInLegend = false;
        }

        /// <summary>
        /// Dashed two-point series from the operating point left to (minAxisX, y), hidden from the
        /// legend.
        /// </summary>
        private void addHorizontalLineToChart(Chart _chart, double xCoordinate, double yCoordinate, double minAxisX, string lineName)
        {
            _chart.Series.Add(lineName);
            _chart.Series[lineName].Points.AddXY(xCoordinate, yCoordinate);
            _chart.Series[lineName].Points.AddXY(minAxisX, yCoordinate);
            _chart.Series[lineName].ChartType = SeriesChartType.Line;
            _chart.Series[lineName].BorderDashStyle = ChartDashStyle.Dash;
            _chart.Series[lineName].Color = Color.Black;
            _chart.Series[lineName].IsVisibleInLegend = false;
        }

        /// <summary>
        /// Dashed two-point series from the operating point straight down to (x, 0), hidden from
        /// the legend.
        /// </summary>
        private void addVerticalLineToChart(Chart _chart, double xCoordinate, double yCoordinate, double minAxisX, string lineName)
        {
            _chart.Series.Add(lineName);
            _chart.Series[lineName].Points.AddXY(xCoordinate, yCoordinate);
            _chart.Series[lineName].Points.AddXY(xCoordinate, 0);
            _chart.Series[lineName].ChartType = SeriesChartType.Line;
            _chart.Series[lineName].BorderDashStyle = ChartDashStyle.Dash;
            _chart.Series[lineName].Color = Color.Black;
            _chart.Series[lineName].IsVisibleInLegend = false;
        }

        private void addLegendToChart(Chart _chart)
        {
            _chart.Legends.Add("Legend");
            _chart.Legends["Legend"].Title = "Legend";
            _chart.Legends["Legend"].MaximumAutoSize = 15;
            _chart.Legends["Legend"].Docking = Docking.Top;
            _chart.Legends["Legend"].Alignment = StringAlignment.Center;
        }

        /// <summary>
        /// Tries the candidates from smallest up and returns the first that gives 5 to 10 grid
        /// steps, so the finest fitting grid wins. For example, 550 fails at 40 (13.75 steps) and
        /// takes 80 (6.875 steps). When no candidate fits, as for a maximum of 0, it returns 100.
        /// </summary>
        private double getYAxisInterval(double maximumValue)
        {
            List<double> intervalOptions = new List<double> { 6.25e-3, 12.5e-3, 25e-3, 0.05, 0.1, 0.2, 0.3, 0.4, 0.5, 1, 2, 5, 10, 20, 40, 80, 160, 320, 500, 1000, 2000, 3000, 4000, 5000, 10000, 12000, 15000 };
            foreach (var intervalOption in intervalOptions)
                if (maximumValue / intervalOption >= 5 && maximumValue / intervalOption <= 10)
                    return intervalOption;
            return 100;
        }

        /// <summary>
        /// Above 20000 the X step is 1500, above 10000 it is 1000, and otherwise 500, so a range of
        /// 15000 gets a label every 1000.
        /// </summary>
        private double getXAxisInterval(double range)
        {
            if (range > 20000)
                return 1500;
            else if (range > 10000)
                return 1000;
            else
                return 500;
        }

        /// <summary>
        /// Values of 1 or more use the "." pattern; smaller ones, negatives included, keep up to
        /// two decimals.
        /// </summary>
        private string FormatValue(double numericValue)
        {
            if (numericValue >= 1)
                return numericValue.ToString(".");
            else
                return numericValue.ToString("0.##");
        }

        /// <summary>
        /// The bitmap takes the chart's pixel size, and the caller must dispose it.
        /// </summary>
        private Bitmap GenerateBitmapFromChart(Chart _chart)
        {
           Bitmap _bitmap = new Bitmap(_chart.Width, _chart.Height);
            _chart.DrawToBitmap(_bitmap, new System.Drawing.Rectangle(0, 0, _chart.Width, _chart.Height));
            return _bitmap;
        }

        /// <summary>
        /// All points but the last are bands, plotted as columns at x = 1, 2, ... and labelled with
        /// their X; the last point is the total, plotted next and labelled "Total". Y is rounded to
        /// whole decibels with decimal.Round, which rounds halves to even, so 72.5 plots as 72 and
        /// 73.5 as 74. An empty list throws at Last().
        /// </summary>
        public Bitmap getOctavePowerSpectrumGraph(List<GraphPoint> points, string TitleDiagram)
        {
            string chartTitle = TitleDiagram;
            string TitleX = "Frequency [Hz]";
            string TitleY = "Sound power [dB]";

            string seriesName = "Sound power";
            ChartArea chartArea = new ChartArea();
            Chart performanceChart = new Chart();
            try
            {
            chartArea.Name = chartTitle;
            chartArea.AxisX.Title = TitleX;
            chartArea.AxisY.Title = TitleY;
            performanceChart.Titles.Add(chartTitle);
            performanceChart.Titles[0].Font = new Font("Arial", 12);
            performanceChart.ChartAreas.Add(chartArea);
            performanceChart.Size = new Size(700, 500);
            performanceChart.Series.Clear();

            performanceChart.ChartAreas[chartTitle].AxisX.Minimum = 0;
            // n points fill slots 1 to n, so an axis of 0 to n+1 leaves a free slot at each end: 9
            // points give an axis from 0 to 10.
            performanceChart.ChartAreas[chartTitle].AxisX.Maximum = points.Count() + 1;
            performanceChart.ChartAreas[chartTitle].AxisY.Minimum = 0;

            // The band series must exist before the total is appended to it by name, and styling
            // runs on the finished series.
            addOctaveSeries(performanceChart, points, seriesName);
            addCumulativeSoundPoint(performanceChart, points, seriesName, "Total");
            performanceChart.Series[seriesName].LegendText = seriesName;
            performanceChart = setCommonChartProperties(performanceChart, seriesName);

            return GenerateBitmapFromChart(performanceChart);
            }
            finally
            {
                performanceChart.Dispose();
            }
        }

        /// <summary>
        /// Makes bold, value-labelled columns in the first primary colour, puts an X label on every
        /// unit turned 90 degrees, and hides the vertical grid lines.
        /// </summary>
        private Chart setCommonChartProperties(Chart performanceChart, string seriesName)
        {
            performanceChart.Series[seriesName].IsVisibleInLegend = true;
            performanceChart.Series[seriesName].ChartType = SeriesChartType.Column;
            performanceChart.Series[seriesName].IsValueShownAsLabel = true;
            performanceChart.Series[seriesName].SmartLabelStyle.Enabled = false;
            performanceChart.Series[seriesName].LabelAngle = 0;
            performanceChart.Series[seriesName].Color = PRIMARY_COLORS[0];
            performanceChart.Series[seriesName].Font = new Font(performanceChart.Series[seriesName].Font.Name, 7.5f, FontStyle.Bold);
            performanceChart.ChartAreas[0].AxisX.LabelStyle.Interval = 1;
            performanceChart.ChartAreas[0].AxisX.LabelStyle.Angle = 90;
            performanceChart.ChartAreas[0].AxisX.LabelAutoFitMaxFontSize = 5;
            performanceChart.ChartAreas[0].AxisX.MajorGrid.LineWidth = 0;
            return performanceChart;
        }

        private Chart addOctaveSeries(Chart performanceChart, List<GraphPoint> points, string seriesName)
        {
            performanceChart.Series.Add(seriesName);
            // Stops before the last point, which is the total; i also indexes the point just added
            // because the series starts empty.
            for (int i = 0; i < points.Count() - 1; i++)
            {
                var point = points[i];
                performanceChart.Series[seriesName].Points.AddXY(i + 1, decimal.Round((decimal)point.Y));
                performanceChart.Series[seriesName].Points[i].AxisLabel = points[i].X.ToString();
                performanceChart.Series[seriesName].LegendText = seriesName;
                performanceChart.Series[seriesName].IsVisibleInLegend = true;
                performanceChart.Series[seriesName].ChartType = SeriesChartType.Column;
            }

            return performanceChart;
        }

        private Chart addCumulativeSoundPoint(Chart performanceChart, List<GraphPoint> points, string seriesName, string label)
        {
            // The total goes one slot after the last band, at x = points.Count.
            var point = points.Last();
            performanceChart.Series[seriesName].Points.AddXY(points.Count(), decimal.Round((decimal)point.Y));
            performanceChart.Series[seriesName].Points.Last().AxisLabel = label;
            return performanceChart;
        }


    }
}
