/*
 * Holds the inputs for a fan calculation as plain mutable properties: numeric flow, pressure and
 * density values, frequency kept as text, and two independent pressure flags.
 */
using DorsaTor.Enum;
using System.Drawing.Imaging;

namespace DorsaTor
{
    public class CriteriaCalculation
    {
        public int IdFans { get; set; }
        public double AirFlow { get; set; }
        public double RequestPressure { get; set; }
        public string Frequency { get; set; }
        public double Density { get; set; }
        public bool StaticPressure { get; set; }
        public bool TotalPressure { get; set; }
    }
}
