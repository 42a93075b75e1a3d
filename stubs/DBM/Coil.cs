// Stand-in for the coil manufacturer's calculation library (DBMDLL over the native calcdll.dll),
// which is not to be had here: the members the caller calls, computing a finned-tube water coil
// from its air and water temperatures by the ε-NTU relation of a counter-flow coil.
using System;

namespace DBMDLL
{
    public static class CalcDll
    {
        /// <summary>calcdll.dll's InitLib: the library keeps no state to prepare.</summary>
        public static void InitLib() { }
    }

    public class Coil
    {
        private const double CpAir = 1006, CpWater = 4190, RhoAir = 1.2, RhoWater = 998;
        private const double TubePitch = 0.025, TubeInner = 0.0116;

        /// <summary>Result slots: 25 rows, 53 fin pitch, 73 dry air pressure drop, 80 reachable air temperature.</summary>
        public double[] vRis = new double[101];
        public double AirOutHumidity, AirPressureDrop, AirVelocity, Capacity;
        public double LiquidOutTemperature, LiquidVelocity, LiquidPressureDrop, LiquidVolume;

        /// <summary>
        /// Computes the coil for the inputs at their slots (1 air temperature [°C], 2 relative
        /// humidity [%], 5 air volume [m³/h], 14 rows, 15 tubes, 16 fin pitch [mm], 17 circuits,
        /// 18 width [mm], 22 air outlet, 26/27 fluid inlet/outlet [°C], 41 glycol [%]).
        /// Returns 0, 100 when the outlet temperature is out of the coil's reach, or an input error.
        /// </summary>
        public int ClCoil(double[] li)
        {
            double tIn = li[1], rh = li[2], volume = li[5], rows = li[14], tubes = li[15];
            double finPitch = li[16], circuits = Math.Max(1, li[17]), width = li[18] / 1000;
            double tOut = li[22], wIn = li[26], wOut = li[27], glycol = li[41];
            if (volume <= 0 || rows <= 0 || tubes <= 0 || width <= 0 || finPitch <= 0) return 1;
            if (wIn == wOut) return 2;

            double face = width * tubes * TubePitch;
            double mAir = volume / 3600 * RhoAir;
            double cAir = mAir * CpAir;
            // Outer surface: fins on both sides per pitch, over the coil's depth.
            double area = face * rows * TubePitch * 2 / (finPitch / 1000);
            double velocity = volume / 3600 / face;
            double u = 25 * Math.Pow(velocity, 0.5) * (1 - glycol / 200);
            double q = cAir * (tOut - tIn);                                   // W, negative for cooling
            double cp = CpWater * (1 - glycol / 250);
            double mWater = Math.Abs(q) / (cp * Math.Abs(wIn - wOut));
            double cWater = mWater * cp;
            double cmin = Math.Min(cAir, cWater), cmax = Math.Max(cAir, cWater);
            double ntu = u * area / cmin, cr = cmin / cmax;
            double e = Math.Exp(-ntu * (1 - cr));
            double eps = Math.Abs(1 - cr) < 1e-9 ? ntu / (1 + ntu) : (1 - e) / (1 - cr * e);
            double reach = tIn + eps * cmin / cAir * (wIn - tIn);

            vRis[25] = rows;
            vRis[53] = finPitch;
            vRis[80] = reach;
            AirVelocity = velocity;
            AirPressureDrop = vRis[73] = rows * (4.5 * velocity * velocity + 3 * velocity) * (2.0 / finPitch);
            if ((q > 0 && reach < tOut) || (q < 0 && reach > tOut)) return 100;

            Capacity = q / 1000;
            double xIn = 622 * rh / 100 * Ps(tIn) / (101325 - rh / 100 * Ps(tIn));
            double xOut = Math.Min(xIn, 622 * Ps(tOut) / (101325 - Ps(tOut)));
            AirOutHumidity = 100 * xOut / (622 + xOut) * 101325 / Ps(tOut);
            if (q < 0) AirPressureDrop *= 1.3;                              // wet fins
            LiquidOutTemperature = wOut;
            LiquidVolume = mWater / RhoWater * 3600;                          // m³/h
            LiquidVelocity = mWater / RhoWater / (circuits * Math.PI * TubeInner * TubeInner / 4);
            double length = rows * tubes / circuits * width;
            LiquidPressureDrop = 0.03 * length / TubeInner * RhoWater * LiquidVelocity * LiquidVelocity / 2 / 1000; // kPa
            return 0;
        }

        private static double Ps(double t) => 611.2 * Math.Exp(17.62 * t / (243.12 + t));
    }
}
