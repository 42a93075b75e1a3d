/*
 * Describes one Windows Forms chart series, its styling and axis choice plus a point list that
 * starts empty, so points can be added without a null check.
 */
using System.Collections.Generic;

namespace DorsaTor
{
    class LinesGraph
    {
        public string Name { get; set;}
        public System.Drawing.Color Color { get; set; }
        public System.Windows.Forms.DataVisualization.Charting.ChartDashStyle DashStyle { get; set; }
        public bool AxisSecondary { get; set; } = false;
        public List<xy> Points { get; set; } = new List<xy>();
    }

    class xy
    {
        public double x { get; set; }
        public double y { get; set; }
        /// <summary>
        /// Extra y value kept beside y; it reads zero unless assigned.
        /// </summary>
        public double y_Orig { get; set; } = 0;
    }
}
