/*
 * Tests fan search and fan calculation over data files written to a fresh temporary folder. The
 * constructor writes each table as JSON encrypted by the library's own StringCipher, which it
 * reaches by reflection. SearchFans and CalculationFans are then given the folder path. Dispose
 * deletes the folder after each test. Expected values are worked out by hand from the curve
 * coefficients in the class summary.
 */
using System;
using System.IO;
using System.Linq;
using DorsaTor;
using Xunit;

namespace CYSADEX.Tests.DorsaTor
{
    /// <summary>
    /// Fan 1 (AC, 1400 rpm): static pressure 400 - 0.0001·q², so 300 Pa at 1000 m³/h; dynamic
    /// 0.000005·q²; rpm 1400 - 0.1·q; power 0.05·q + 150 W; cos φ 0.0001·q + 0.8. Fan 2 (EC):
    /// 350 - 0.0002·q², so 150 Pa at 1000 m³/h. Sound bands 400/500/630 Hz: 0.04·rpm + 0.013·q dB.
    /// </summary>
    public class DorsaTorTests : IDisposable
    {
        /// <summary>
        /// A unique folder for each test instance; it ends with a separator because Write appends
        /// file names to it directly.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "dorsator-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;

        public DorsaTorTests()
        {
            Directory.CreateDirectory(dir);
            // The passphrase used for every file except the two sound files.
            const string key = "DATA_FILE_PASSPHRASE";
            Write("ui.ModelCategories.txt", key, "[{Pk:1,Description:'AC Axial'},{Pk:2,Description:'EC Radial'}]");
            Write("ui.ModelRange.txt", key, "[{Pk:1,FK_ModelCategories:1},{Pk:2,FK_ModelCategories:2}]");
            Write("ui.ModelSeries.txt", key, "[{Pk:1,Name:'AX',FK_ModelRange:1},{Pk:2,Name:'RE',FK_ModelRange:2}]");
            Write("ui.Models.txt", key, "[{Pk:1,ModelType:'AX-350',Fk_ModelSerie:1,Frequency:'50',OperatingVoltage:'230'},"
                + "{Pk:2,ModelType:'RE-250',Fk_ModelSerie:2,Frequency:'50',OperatingVoltage:'230'}]");
            // Curves read as Coefficient1·q² + Coefficient2·q + Coefficient3, or Coefficient1·q +
            // Coefficient2 for linear ones. MinX and MaxX bound the airflow, and fan 2 stops at
            // 1300 m³/h.
            Write("ui.ModelAerodynamicData.txt", key, "["
                + "{Fk_Model:1,Name:'AerodynamicCurve1',Rpm:1400,Coefficient1:-0.0001,Coefficient2:0,Coefficient3:400,MinX:0,MaxX:2000,MinY:0,MaxY:400},"
                + "{Fk_Model:1,Name:'AerodynamicCurve2',Rpm:1400,Coefficient1:0.000005,Coefficient2:0,Coefficient3:0,MinX:0,MaxX:2000},"
                + "{Fk_Model:1,Name:'RPMCurve',Rpm:1400,Coefficient1:-0.1,Coefficient2:1400,MinX:0,MaxX:2000},"
                + "{Fk_Model:1,Name:'PowerCurve',Rpm:1400,Coefficient1:0.05,Coefficient2:150,MinX:0,MaxX:2000},"
                + "{Fk_Model:1,Name:'PowerFactor',Rpm:1400,Coefficient1:0.0001,Coefficient2:0.8,MinX:0,MaxX:2000},"
                + "{Fk_Model:2,Name:'AerodynamicCurve1',Rpm:2800,Coefficient1:-0.0002,Coefficient2:0,Coefficient3:350,MinX:0,MaxX:1300,MinY:0,MaxY:350}]");
            Write("ui.ModelNominalData.txt", key, "[{Fk_Model:1,Phase:1,Connection:'',NominalVoltage:230,Frequency:50,InputPower:215,"
                + "InputCurrent:'0.98',NominalSpeed:1350,MinAmbient:'-25',MaxAmbient:60,ProtectionClass:'IP54',InsulationClass:155,Weight:6.5}]");
            Write("ui.ModelErpData.txt", key, "[{Fk_Model:1,OverallEfficiency:38.5,MeasurementCategory:'A',EfficiencyCategory:'static',"
                + "EfficiencyGradeN:40,VariableSpeedDrive:'No',PowerInput:0.215,AirFlow:1050,PressureDrop:290,RotationalSpeed:1295}]");
            // The sound files are read with the passphrase that ModelSoundPower names.
            string sound = "[" + string.Join(",", new[] { 400, 500, 630 }.Select(f => "{Fk_Model:1,Description:'Lw,f - (rpm, qV)',Frequency:" + f
                + ",Coefficient1:0.04,ExponentRpm1:1,ExponentqV1:0,Coefficient2:0.013,ExponentRpm2:0,ExponentqV2:1,MinRpm:1000,MaxRpm:1500,Offset:0}")) + "]";
            Write("ui.ModelSoundPower.txt", "CIPHER_KEY_PLACEHOLDER", sound);
            Write("ui.ModelSoundPowerInlet.txt", "CIPHER_KEY_PLACEHOLDER", sound);
        }

        private void Write(string file, string passPhrase, string json)
        {
            // The type is looked up by name in the assembly of SearchFans, and Encrypt is invoked
            // as a static method with the JSON and the passphrase.
            var encrypt = typeof(SearchFans).Assembly.GetType("DorsaTor.StringCipher").GetMethod("Encrypt");
            File.WriteAllText(dir + file, (string)encrypt.Invoke(null, new object[] { json, passPhrase }));
        }

        /// <summary>
        /// The recursive delete removes the folder and every file Write created.
        /// </summary>
        public void Dispose() => Directory.Delete(dir, true);

        [Fact]
        public void Search_keeps_fan_within_tolerance_and_drops_fan_below_it()
        {
            // Fan 1 gives 300 Pa at 1000 m³/h, limit 330 with 10 %; fan 2 gives 150 Pa, limit 165.
            var found = new SearchFans(dir).SearchFansByFilter(new CriteriaSearch { AirFlow = 1000, StaticPressure = 320, Tolerance = 10 });

            Assert.Equal(new[] { "AX-350" }, found.Select(x => x.Name));
            // The result's Id is the model's Pk, which is 1 for AX-350.
            Assert.Equal(1, found[0].Id);
        }

        [Fact]
        public void Search_filters_by_fan_type_and_curve_airflow_range()
        {
            // The type filter matches the category description, so "EC Radial" leaves only model
            // 2.
            Assert.Equal(new[] { 2 }, new SearchFans(dir).SearchFansByFilter(new CriteriaSearch { TypeFans = "EC Radial" }).Select(x => x.Id));
            // Fan 2's curve ends at 1300 m³/h.
            Assert.Equal(new[] { 1 }, new SearchFans(dir).SearchFansByFilter(new CriteriaSearch { TypeFans = "ALL", AirFlow = 1500 }).Select(x => x.Id));
        }

        [Fact]
        public void Calculation_reads_operating_point_from_curves()
        {
            // At 1000 m³/h: static 400 − 100 = 300, dynamic 0.000005·10⁶ = 5, rpm 1400 − 100 =
            // 1300, power 50 + 150 = 200 W, cos φ 0.1 + 0.8 = 0.9.
            var r = new CalculationFans(dir).CalculateFan(new CriteriaCalculation { IdFans = 1, AirFlow = 1000, Density = 1.2, StaticPressure = true });
            var d = r.CalculationData;

            Assert.Equal(300, d.StaticPressure, 3);
            Assert.Equal(305, d.TotalPressure, 3);
            Assert.Equal(1300, d.RotationSpeed, 3);
            Assert.Equal(200, d.InputPower, 3);
            // Current is power over voltage times cos φ: 200 / (230 · 0.9) ≈ 0.966 A.
            Assert.Equal(200 / (230 * 0.9), d.Current, 4);
            // Static efficiency is 0.2778 m³/s · 300 Pa / 200 W · 100 ≈ 41.67 %.
            Assert.Equal(1000 / 3600.0 * 300 / 200 * 100, d.StaticEfficiency, 3);
            // Three bands of 0.04·1300 + 0.013·1000 = 65 dB, at 1 m with Q 1.
            Assert.Equal(65 + 10 * Math.Log10(3) - 11, d.SoundPressure, 3);
            // The A-weighted total takes 4.8, 3.2 and 1.9 dB off the 400, 500 and 630 Hz bands.
            Assert.Equal(10 * Math.Log10(Math.Pow(10, 6.02) + Math.Pow(10, 6.18) + Math.Pow(10, 6.31)), d.SoundPowerOutlet, 3);
            // Nominal voltage comes back as the string "230", while the overall efficiency is a
            // decimal.
            Assert.Equal("230", r.NominalData.NominalVoltage);
            Assert.Equal(38.5m, r.ErpData.OverallEfficiency);
        }

        [Fact]
        public void Calculation_gives_the_A_weighted_octave_spectrum_and_its_total()
        {
            var d = new CalculationFans(dir).CalculateFan(new CriteriaCalculation { IdFans = 1, AirFlow = 1000, Density = 1.2, StaticPressure = true }).CalculationData;

            // The 65 dB bands at 400, 500 and 630 Hz lose about 4.8, 3.2 and 1.9 dB, as in the A-weighted total.
            Assert.Equal(500, d.WeightedSpectrumOutlet[0].X);
            // The 400, 500 and 630 Hz bands make up the 500 Hz octave, and no other band carries
            // sound, so that octave agrees with the weighted total within 0.05 dB.
            Assert.InRange(d.WeightedSpectrumOutlet[0].Y, d.SoundPowerOutlet - 0.05, d.SoundPowerOutlet + 0.05);
            // The inlet file holds the same bands, so its weighted value agrees with its total in
            // the same way.
            Assert.InRange(d.WeightedSoundPowerInlet, d.SoundPowerInlet - 0.05, d.SoundPowerInlet + 0.05);
        }

        [Fact]
        public void Calculation_turns_total_pressure_into_static_and_finds_airflow_for_pressure()
        {
            // With total pressure requested, the dynamic 5 Pa at 1000 m³/h is taken off 305, which
            // leaves 300 Pa static.
            var total = new CalculationFans(dir).CalculateFan(new CriteriaCalculation { IdFans = 1, AirFlow = 1000, RequestPressure = 305, Density = 1.2, TotalPressure = true });
            Assert.Equal(300, total.CalculationData.StaticPressure, 3);
            Assert.Equal(305, total.CalculationData.TotalPressure, 3);

            // 336 Pa lies on the curve at 800 m³/h; the search stops within 0.1 % of the pressure.
            var noFlow = new CalculationFans(dir).CalculateFan(new CriteriaCalculation { IdFans = 1, RequestPressure = 336, Density = 1.2, StaticPressure = true });
            // With no airflow given, it is found from the pressure: 400 − 0.0001·q² = 336 gives q²
            // = 640000 and q = 800. The range allows for the search tolerance.
            Assert.InRange(noFlow.CalculationData.AirFlow, 797, 803);
        }
    }
}
