/*
 * Carries airflow, static pressure and speed as one value, as returned by PerformanceCurve's
 * operating-point searches with the curve's RPM; the constructor stores all three as given.
 */
namespace DorsaTor
{
    class OperatingPoint
    {
        public double Airflow { get; set; }

        public double StaticPressure { get; set; }

        public double RPM { get; set; }

        public OperatingPoint(double airflow, double staticPressure, double rpm)
        {
            this.Airflow = airflow;
            this.StaticPressure = staticPressure;
            this.RPM = rpm;
        }

        private bool isValid(double airflow, double staticPressure, double rpm)
        {
            if (airflow < 0 || staticPressure < 0 || rpm < 0)
                return false;

            return true;
        }
    }
}
