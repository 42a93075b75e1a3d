// Stand-in for the RekPlus plate recuperator library (not to be had here): the members the
// caller sets and reads, computed by the ε-NTU relation of a counterflow plate package.
using System;
using System.Collections.Generic;

namespace RekPlus
{
    public class Message
    {
        public int id;
        public string content;
    }

    public class Recuperator
    {
        public int type;
        public double packageWidth;
        public double altitude;
        public double stdAirVolume_supplyIn, temperature_supplyIn, relHumidity_supplyIn;
        public double stdAirVolume_exhaustIn, temperature_exhaustIn, relHumidity_exhaustIn;

        public List<Message> errors = new List<Message>();
        public double airVolume_supplyIn, airVolume_supplyOut, absHumidity_supplyIn, absHumidity_supplyOut;
        public double temperature_supplyOut, relHumidity_supplyOut;
        public double exchangeEfficiencyDry_supply, exchangeEfficiencyWet_supply, heatRecoveryWet_supply;
        public double condensation_supplyOut_gkg, faceAirVelocity_supplyOut, pressureDrop_supplyOut, st_pressureDrop_supplyOut;
        public double airVolume_exhaustIn, airVolume_exhaustOut, absHumidity_exhaustIn, absHumidity_exhaustOut;
        public double temperature_exhaustOut, relHumidity_exhaustOut;
        public double exchangeEfficiencyDry_exhaust, exchangeEfficiencyWet_exhaust, heatRecoveryWet_exhaust;
        public double condensation_exhaustOut_gkg, faceAirVelocity_exhaustOut, pressureDrop_exhaustOut, st_pressureDrop_exhaustOut;
        public double weight;
    }

    public class RekCalculator
    {
        // Plate spacing [m], heat transfer coefficient of one side [W/(m² K)], aluminium plate [kg/m²],
        // length of the plates along the counterflow over the package width.
        private const double Spacing = 0.003, Alpha = 28.0, PlateMass = 0.4, Length = 2.0;

        /// <summary>
        /// Computes the outlet states of both streams of a plate package of the given width [mm]
        /// (type 7: diagonal package, 8: standard) and writes them, and any input errors, back
        /// into the recuperator.
        /// </summary>
        public void process(Recuperator r)
        {
            r.errors.Clear();
            if (r.stdAirVolume_supplyIn <= 0 || r.stdAirVolume_exhaustIn <= 0)
                r.errors.Add(new Message { id = 3, content = "air volume must be greater than zero" });
            if (r.packageWidth <= 0)
                r.errors.Add(new Message { id = 8, content = "package width must be greater than zero" });
            if (r.errors.Count > 0) return;

            double w = r.packageWidth / 1000.0;
            double face = w * w / (r.type == 7 ? Math.Sqrt(2) : 1.0) / 2.0;      // per stream [m²]
            int plates = (int)(w / Spacing);
            double area = plates * w * w * Length;                               // [m²]
            double ua = area / (2 / Alpha);                                      // [W/K]
            double cs = r.stdAirVolume_supplyIn / 3600 * Air.Density * Air.Cp;
            double ce = r.stdAirVolume_exhaustIn / 3600 * Air.Density * Air.Cp;
            double cmin = Math.Min(cs, ce), cmax = Math.Max(cs, ce);
            double eps = Air.CounterFlow(ua / cmin, cmin / cmax);
            double q = eps * cmin * (r.temperature_exhaustIn - r.temperature_supplyIn);   // [W], heat to supply air

            r.airVolume_supplyIn = r.airVolume_supplyOut = r.stdAirVolume_supplyIn;
            r.airVolume_exhaustIn = r.airVolume_exhaustOut = r.stdAirVolume_exhaustIn;
            r.temperature_supplyOut = r.temperature_supplyIn + q / cs;
            r.temperature_exhaustOut = r.temperature_exhaustIn - q / ce;
            r.absHumidity_supplyIn = r.absHumidity_supplyOut = Air.AbsoluteHumidity(r.temperature_supplyIn, r.relHumidity_supplyIn);
            r.absHumidity_exhaustIn = Air.AbsoluteHumidity(r.temperature_exhaustIn, r.relHumidity_exhaustIn);
            // Exhaust air cooled below its dew point leaves saturated; the water condenses.
            double xSat = Air.AbsoluteHumidity(r.temperature_exhaustOut, 100);
            r.absHumidity_exhaustOut = Math.Min(r.absHumidity_exhaustIn, xSat);
            r.condensation_exhaustOut_gkg = r.absHumidity_exhaustIn - r.absHumidity_exhaustOut;
            r.condensation_supplyOut_gkg = 0;
            r.relHumidity_supplyOut = Air.RelativeHumidity(r.temperature_supplyOut, r.absHumidity_supplyOut);
            r.relHumidity_exhaustOut = Air.RelativeHumidity(r.temperature_exhaustOut, r.absHumidity_exhaustOut);

            double dt = r.temperature_exhaustIn - r.temperature_supplyIn;
            r.exchangeEfficiencyDry_supply = dt == 0 ? 0 : 100 * (r.temperature_supplyOut - r.temperature_supplyIn) / dt;     // [%]
            r.exchangeEfficiencyDry_exhaust = dt == 0 ? 0 : 100 * (r.temperature_exhaustIn - r.temperature_exhaustOut) / dt;
            // Latent heat of the condensate (2500 kJ/kg) goes to the supply air as well.
            double latent = r.condensation_exhaustOut_gkg / 1000 * ce / Air.Cp * 2500e3;
            r.heatRecoveryWet_supply = r.heatRecoveryWet_exhaust = (Math.Abs(q) + latent) / 1000;
            r.exchangeEfficiencyWet_supply = r.exchangeEfficiencyDry_supply * (1 + (q == 0 ? 0 : latent / Math.Abs(q)));
            r.exchangeEfficiencyWet_exhaust = r.exchangeEfficiencyDry_exhaust;

            // Laminar channels: the pressure drop rises linearly with the face velocity.
            r.faceAirVelocity_supplyOut = r.stdAirVolume_supplyIn / 3600 / face;
            r.faceAirVelocity_exhaustOut = r.stdAirVolume_exhaustIn / 3600 / face;
            r.st_pressureDrop_supplyOut = 45 * r.faceAirVelocity_supplyOut;
            r.st_pressureDrop_exhaustOut = 45 * r.faceAirVelocity_exhaustOut;
            r.pressureDrop_supplyOut = r.st_pressureDrop_supplyOut * Density(r.altitude) / Air.Density;
            r.pressureDrop_exhaustOut = r.st_pressureDrop_exhaustOut * Density(r.altitude) / Air.Density;
            r.weight = area * PlateMass + 4 * w * 2.5;

            if (r.faceAirVelocity_supplyOut > 4.5 || r.faceAirVelocity_exhaustOut > 4.5)
                r.errors.Add(new Message { id = 4, content = "face velocity above 4.50 m/s" });
            if (r.relHumidity_supplyOut > 100)
                r.errors.Add(new Message { id = 5, content = "relative humidity above 100 %" });
        }

        private static double Density(double altitude) => Air.Density * Math.Pow(1 - 2.25577e-5 * altitude, 5.25588);
    }
}
