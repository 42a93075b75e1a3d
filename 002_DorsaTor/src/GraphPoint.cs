/*
 * Immutable X/Y pair for chart data; the constructor clamps Y at zero, so a negative value such as
 * -3 is stored as 0.
 */
using System;

namespace DorsaTor
{

    public class GraphPoint
    {
        public double X { get; }
        public double Y { get; }

        public GraphPoint(double x, double y)
        {
            this.X = x;
            this.Y = GetPositiveValue(y);
        }

        private double GetPositiveValue(double number)
        {
            return Math.Max(number, 0.0);
        }
    }
}
