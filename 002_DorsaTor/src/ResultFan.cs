/*
 * Bundles a fan result into three parts: computed operating values as doubles, nominal data mostly
 * held as text, and ErP figures as nullable values. Nothing is computed here, and each part stays
 * null until assigned.
 */
using DorsaTor.Models;
using System.Collections.Generic;

namespace DorsaTor
{
    public class ResultFan
    {
        public CalculationData CalculationData { get; set; }
        public NominalData NominalData { get; set; }
        public ErpData ErpData { get; set; }
    }
    public class CalculationData
    {
        //Calculation Data
        public double AirFlow { get; set; }
        public double StaticPressure { get; set; }
        public double Density { get; set; }
        public double TotalPressure { get; set; }
        public double RotationSpeed { get; set; }
        public double InputPower { get; set; }
        public double Current { get; set; }
        /// <summary>
        /// Internal members are visible only inside this assembly, so outside callers see current
        /// and efficiencies but not the coefficient, voltage or operating cos phi.
        /// </summary>
        internal double ElectCoef { get; set; }
        internal double Voltage { get; set; }
        public double TotalEfficiency { get; set; }
        public double StaticEfficiency { get; set; }
        internal double OperatingCosPhi { get; set; }
        public double SoundPowerOutlet { get; set; }
        public double SoundPowerInlet { get; set; }
        public double WeightedSoundPowerOutlet { get; set; }
        public double WeightedSoundPowerInlet { get; set; }
        public double SoundPressure { get; set; }
        public double WeightedSoundPressure { get; set; }
        /// <summary>
        /// With no initializer, both spectra stay null until filled, so check them before
        /// iterating.
        /// </summary>
        public List<GraphPoint> WeightedSpectrumInlet { get; set; }
        public List<GraphPoint> WeightedSpectrumOutlet { get; set; }
    }
    public class NominalData
    {
        public int Phase { get; set; }
        public string NominalVoltage { get; set; }
        public string NominalVoltageRange { get; set; }
        public string Frequency { get; set; }
        public string InputPower { get; set; }
        public string InputCurrent { get; set; }
        public string NominalSpeed { get; set; }
        public string MinAmbient { get; set; }
        /// <summary>
        /// These two defaults apply to every new instance unless overwritten; the other members
        /// start at null or zero.
        /// </summary>
        public string ProtectionClass { get; set; } = "IP55";
        public int InsulationClass { get; set; } = 155;
        public decimal Weight { get; set; }
        /// <summary>
        /// Nullable, so a missing value stays distinct from zero.
        /// </summary>
        public int? KValue { get; set; }
        public int MaxAmbient { get; set; }
        public string Connection { get; set; }
        public string Capacitor { get; set; }
        public int ImpelerDiameter { get; set; }
    }
    /// <summary>
    /// Every member is nullable or a string, so fields without a figure stay null rather than zero;
    /// air flow, pressure and speed are whole numbers here, while CalculationData keeps doubles.
    /// </summary>
    public class ErpData
    {
        public decimal? OverallEfficiency { get; set; }
        public string MeasurementCategory { get; set; }
        public string EfficiencyCategory { get; set; }
        public decimal? EfficiencyGradeN { get; set; }
        public string VariableSpeedDrive { get; set; }
        public decimal? PowerInput { get; set; }
        public int? AirFlow { get; set; }
        public int? PressureDrop { get; set; }
        public int? RotationalSpeed { get; set; }
        public decimal? SpecificRatio { get; set; }
    }
}
