// Stand-in for the rotary heat exchanger routine ROTOR_CALCULATION_EX of the manufacturer's
// native ROT_TRX.dll (not to be had here): the same input and output slots, computed by the
// ε-NTU relation of a counter-flow regenerator (sorption rotor: moisture as heat).
using System;

namespace RekPlus
{
    public static class RotTrx
    {
        // Matrix depth [m], surface per volume [m²/m³], heat transfer coefficient [W/(m² K)].
        private const double Depth = 0.2, Density = 3000, Alpha = 45;

        /// <summary>
        /// in: 0 pressure [mbar], 1/4 supply/extract volume [m³/h], 2/5 temperature [°C],
        /// 3/6 relative humidity [%], 7 bearing, 8 foil, 9 shaft, 10 wheel diameter [mm].
        /// out: 0 status, 12.. supply side, 28.. extract side, as the caller reads them.
        /// </summary>
        public static void ROTOR_CALCULATION_EX(double[] input, double[] output, ref string key)
        {
            Array.Clear(output, 0, output.Length);
            double p = input[0] * 100, vs = input[1], ts = input[2], rhs = input[3];
            double ve = input[4], te = input[5], rhe = input[6], d = input[10] / 1000;
            if (p <= 0) { output[0] = 1; return; }
            if (vs <= 0 || ve <= 0) { output[0] = 2; return; }
            if (rhs < 0 || rhs > 100 || rhe < 0 || rhe > 100) { output[0] = 4; return; }
            if (d <= 0) { output[0] = 6; return; }
            if (vs / ve > 1.5 || ve / vs > 1.5) { output[0] = 7; return; }

            double face = Math.PI * d * d / 4 / 2 * 0.9;                   // per stream, hub taken off
            double rho = p / (287.05 * (273.15 + ts));
            double cs = vs / 3600 * rho * Air.Cp, ce = ve / 3600 * rho * Air.Cp;
            double cmin = Math.Min(cs, ce), cmax = Math.Max(cs, ce);
            double ua = face * Depth * Density * Alpha / 2;
            double eps = Air.CounterFlow(ua / cmin, cmin / cmax);
            double q = eps * cmin * (te - ts);

            double xs = Air.AbsoluteHumidity(ts, rhs, p), xe = Air.AbsoluteHumidity(te, rhe, p);
            double epsX = 0.8 * eps;                                       // moisture transfer of the sorption coating
            double mx = epsX * Math.Min(cs, ce) / Air.Cp * (xe - xs);       // [g/s]
            double tsOut = ts + q / cs, teOut = te - q / ce;
            double xsOut = xs + mx / (cs / Air.Cp), xeOut = xe - mx / (ce / Air.Cp);
            double vFaceS = vs / 3600 / face, vFaceE = ve / 3600 / face;
            double dpS = 55 * vFaceS + 6 * vFaceS * vFaceS, dpE = 55 * vFaceE + 6 * vFaceE * vFaceE;

            Side(output, 12, vs, ts, xs, tsOut, xsOut, te - ts, xe - xs, cs, vFaceS, dpS, rho, p);
            Side(output, 28, ve, te, xe, teOut, xeOut, te - ts, xe - xs, ce, vFaceE, dpE, rho, p);
            key = "RRT" + ((int)(d * 1000)).ToString("0000") + "-" + (input[8] > 0 ? "S" : "N");
            if (vFaceS > 4.5 || vFaceE > 4.5) output[0] = 8;
            else if (dpS * Air.Density / rho > 350) output[0] = 12;
            else if (Air.DewPoint(xeOut, p) > teOut + 0.1 && teOut < 0) output[0] = 50;
        }

        private static void Side(double[] o, int i, double v, double tin, double xin, double tout, double xout,
                                 double dt, double dx, double c, double vFace, double dp, double rho, double p)
        {
            o[i] = v; o[i + 1] = xin; o[i + 2] = v * (273.15 + tout) / (273.15 + tin);
            o[i + 3] = tout; o[i + 4] = Air.RelativeHumidity(tout, xout, p); o[i + 5] = xout;
            o[i + 6] = dt == 0 ? 0 : 100 * Math.Abs(tout - tin) / Math.Abs(dt);           // temperature efficiency [%]
            o[i + 7] = dx == 0 ? 0 : 100 * Math.Abs(xout - xin) / Math.Abs(dx);           // humidity efficiency [%]
            double sensible = c * (tout - tin) / 1000, latent = c / Air.Cp * (xout - xin) / 1000 * 2500;
            o[i + 8] = sensible; o[i + 9] = latent; o[i + 10] = sensible + latent;
            o[i + 11] = xout - xin; o[i + 12] = 0; o[i + 13] = vFace;
            o[i + 14] = dp; o[i + 15] = dp * Air.Density / rho;
        }
    }
}
