// Stand-in for the heat-recovery manufacturers' calculation libraries (RekPlus plate
// recuperator and the native rotor routine of ROT_TRX.dll), which are not to be had here.
// Moist-air state relations shared by both exchangers (Magnus saturation pressure, 1013 mbar
// unless given).
using System;

namespace RekPlus
{
    internal static class Air
    {
        internal const double Cp = 1006.0;      // J/(kg K), dry air
        internal const double Density = 1.2;    // kg/m³ at standard state

        internal static double SaturationPressure(double t) =>
            611.2 * Math.Exp(17.62 * t / (243.12 + t));

        /// <summary>Absolute humidity in g/kg from temperature [°C] and relative humidity [%].</summary>
        internal static double AbsoluteHumidity(double t, double rh, double p = 101325.0)
        {
            double pv = rh / 100.0 * SaturationPressure(t);
            return 622.0 * pv / (p - pv);
        }

        /// <summary>Relative humidity in % from temperature [°C] and absolute humidity [g/kg].</summary>
        internal static double RelativeHumidity(double t, double x, double p = 101325.0)
        {
            double pv = x * p / (622.0 + x);
            return 100.0 * pv / SaturationPressure(t);
        }

        /// <summary>Dew point [°C] of air holding x g/kg.</summary>
        internal static double DewPoint(double x, double p = 101325.0)
        {
            double pv = x * p / (622.0 + x);
            double g = Math.Log(pv / 611.2);
            return 243.12 * g / (17.62 - g);
        }

        /// <summary>Effectiveness of a counter-flow exchanger (ε-NTU).</summary>
        internal static double CounterFlow(double ntu, double cr)
        {
            if (Math.Abs(1 - cr) < 1e-9) return ntu / (1 + ntu);
            double e = Math.Exp(-ntu * (1 - cr));
            return (1 - e) / (1 - cr * e);
        }
    }
}
