/*
 * Computes a fan's operating point and performance from per-model table rows read through a data
 * path. CalculateFan loads the model's curve, nominal and ERP rows into instance fields and picks
 * AC or EC from the model's category. It then derives pressures, speed, power, current,
 * efficiencies and sound levels. Curves are polynomials built from stored coefficients, and
 * aerodynamic and power curves are scaled by the requested density relative to 1.2. AC fans read
 * speed from an RPM curve, while EC fans locate a starting point on the first aerodynamic curve
 * and scale speed and power from it with affinity ratios. The helpers rely on the lists, fan type,
 * density and connection type that CalculateFan sets first.
 */
using DorsaTor.Enum;
using DorsaTor.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DorsaTor
{
    /// <summary>
    /// One instance can serve many calls, but each CalculateFan call overwrites the loaded lists
    /// and globals, so they only ever hold the latest fan's data.
    /// </summary>
    public class CalculationFans : ICalculationFans
    {
        /// <summary>
        /// Handed to every table get, getOutlet and getInlet call.
        /// </summary>
        private string _pathData { get; set; }

        /// <summary>
        /// These instances are used only as readers, through their get, getOutlet or getInlet
        /// calls.
        /// </summary>
        private Models.Models TableModel = new Models.Models();
        private ModelSeries TableSeries = new ModelSeries();
        private ModelRange TableRange = new ModelRange();
        private ModelCategory TableCategory = new ModelCategory();
        private ModelNominalData TableNominalData = new ModelNominalData();
        private ModelAerodynamicData TableAerodynamicData = new ModelAerodynamicData();
        private ModelErpData TableErpData = new ModelErpData();
        private ModelSoundPower TableSoundPowerOutlet = new ModelSoundPower();
        /// <summary>
        /// Outlet and inlet share a type and differ only in whether getOutlet or getInlet is called
        /// on them.
        /// </summary>
        private ModelSoundPower TableSoundPowerInlet = new ModelSoundPower();

        /// <summary>
        /// Null until setListModelAerodynamicData runs inside CalculateFan, so any curve helper
        /// depends on that call having happened first.
        /// </summary>
        private List<ModelAerodynamicData> PerformanceData = null;
        private List<ModelNominalData> NominalData = null;
        private List<ModelErpData> ERPData = null;

        /// <summary>
        /// Spectrum rows from the latest call, already filtered to the operating speed band and
        /// sorted by frequency.
        /// </summary>
        private List<ModelSoundPower> SoundPowerOutlet = null;
        private List<ModelSoundPower> SoundPowerInlet = null;



        #region Globals
        /// <summary>
        /// Set in CalculateFan from the nominal phase before the current helpers read it through
        /// getElectricalConnectionCoefficient.
        /// </summary>
        ElectricalConnectionType electricalConnectionType;
        FanType fanType;
        /// <summary>
        /// Replaced by criteria.Density on every call; 1.2 is also the reference density that
        /// DensityCoefficient divides by.
        /// </summary>
        double densityCoefficient = 1.2;
        #endregion

        /// <summary>
        /// Only stores the path; no table is read until CalculateFan runs.
        /// </summary>
        public CalculationFans(string pathData)
        {
            _pathData = pathData;
        }

        /// <summary>
        /// Keeps every curve, nominal and ERP row whose Fk_Model matches the fan; an unknown id
        /// leaves empty lists instead of failing here.
        /// </summary>
        private void setListModelAerodynamicData(int IdFans)
        {
            PerformanceData = TableAerodynamicData.get(_pathData).Where(x => x.Fk_Model == IdFans).ToList();
            this.NominalData = TableNominalData.get(_pathData).Where(x => x.Fk_Model == IdFans).ToList();
            ERPData = TableErpData.get(_pathData).Where(x => x.Fk_Model == IdFans).ToList();
        }

        /// <summary>
        /// Follows model, series, range and category by their keys; a missing row at any step makes
        /// FirstOrDefault return null and the next lookup throws NullReferenceException.
        /// </summary>
        void setFanType(int IdFans)
        {
            Models.Models _model = TableModel.get(_pathData).Where(x => x.Pk == IdFans).FirstOrDefault();
            ModelSeries _serie = TableSeries.get(_pathData).Where(x => x.Pk == _model.Fk_ModelSerie).FirstOrDefault();
            ModelRange _range = TableRange.get(_pathData).Where(x => x.Pk == _serie.FK_ModelRange).FirstOrDefault();
            ModelCategory _Category = TableCategory.get(_pathData).Where(x => x.Pk == _range.FK_ModelCategories).FirstOrDefault();

            // Any category description containing AC, in any letter case, marks an AC fan; every
            // other description is treated as EC.
            if (_Category.Description.ToUpper().Contains("AC"))
                fanType = FanType.AC;
            else
                fanType = FanType.EC;
        }

        /// <summary>
        /// For AC fans a computed pressure or airflow is written back into the caller's criteria
        /// object; for EC fans AirFlow and RequestPressure are used as given.
        /// </summary>
        public ResultFan CalculateFan(CriteriaCalculation criteria)
        {
            ResultFan result = new ResultFan();

            // This order matters: the lists, fan type and density must be set before any curve is
            // evaluated, because getPolynomialPointValue reads PerformanceData and
            // densityCoefficient.
            setListModelAerodynamicData(criteria.IdFans);
            setFanType(criteria.IdFans);
            densityCoefficient = criteria.Density;

            double airflow = criteria.AirFlow;
            #region  Simulação de Curva

            // A zero pressure is read off the curve at the given airflow; otherwise a zero airflow
            // is solved from the pressure by bisection. When both are nonzero, neither branch
            // runs.
            if (fanType == FanType.AC && criteria.RequestPressure == 0)
            {
                criteria.RequestPressure = getOperatingStaticPressure(airflow);

            }
            else if (fanType == FanType.AC && criteria.AirFlow == 0)
            {
                criteria.AirFlow = getOperatingAirFlow(criteria.RequestPressure);
                airflow = criteria.AirFlow;
            }

            double staticPressure = criteria.RequestPressure;

            result.NominalData = setNominalParameters();
            result.ErpData = setErpData();

            var operatingDynamicPressure = getOperatingDynamicPressure(airflow);

            // With TotalPressure set, the request is treated as total pressure: a request of 300
            // with dynamic pressure 50 gives static 250, and the total below is 300 again.
            if (criteria.TotalPressure)
                staticPressure = staticPressure - operatingDynamicPressure;

            var operatingTotalPressure = staticPressure + operatingDynamicPressure;

            result.CalculationData = new CalculationData();

            result.CalculationData.AirFlow = airflow;
            result.CalculationData.Density = densityCoefficient;
            result.CalculationData.TotalPressure = operatingTotalPressure;
            result.CalculationData.StaticPressure = staticPressure;

            // These stay 0 when no spectrum rows cover the operating speed.
            result.CalculationData.SoundPowerInlet = 0;
            result.CalculationData.SoundPowerOutlet = 0;
            result.CalculationData.WeightedSoundPowerInlet = 0;
            result.CalculationData.WeightedSoundPowerOutlet = 0;
            result.CalculationData.SoundPressure = 0;
            result.CalculationData.WeightedSoundPressure = 0;

            // Takes the first '/'-separated nominal voltage, so "230/400" gives 230. int.Parse
            // throws FormatException if that part is not an integer, and with no nominal rows the
            // voltage is null, so Split throws.
            double inputVoltage = int.Parse(result.NominalData.NominalVoltage.Split('/').First());

            // Phase comes from the last nominal row; any value other than 1 counts as three phase.
            if (result.NominalData.Phase == 1)
                electricalConnectionType = ElectricalConnectionType.SinglePhase;
            else
                electricalConnectionType = ElectricalConnectionType.ThreePhase;

            double electricalConnectionCoefficient = 0;
            double operatingCosPhi = 0;

            // Each helper recomputes the starting point and power on its own, so these calls
            // repeat the same curve work.
            if (fanType == FanType.AC)
            {
                result.CalculationData.RotationSpeed = getOperatingRPM_AC(airflow);
                result.CalculationData.InputPower = getOperatingPower_AC(airflow, staticPressure);
                result.CalculationData.Current = getOperatingCurrent_AC(inputVoltage, airflow, staticPressure, ref electricalConnectionCoefficient, ref operatingCosPhi);
                result.CalculationData.TotalEfficiency = getOperatingTotalEfficiency_AC(airflow, staticPressure);
                result.CalculationData.StaticEfficiency = getOperatingStaticEfficiency_AC(airflow, staticPressure);
            }
            else
            {
                result.CalculationData.RotationSpeed = getOperatingRPM_EC(airflow, staticPressure);
                result.CalculationData.InputPower = getOperatingPower_EC(airflow, staticPressure);
                result.CalculationData.Current = getOperatingCurrent_EC(inputVoltage, airflow, staticPressure, ref electricalConnectionCoefficient, ref operatingCosPhi);
                result.CalculationData.TotalEfficiency = getOperatingTotalEfficiency_EC(airflow, staticPressure);
                result.CalculationData.StaticEfficiency = getOperatingStaticEfficiency_EC(airflow, staticPressure);
            }
            // The current helpers return the connection coefficient and cos phi through their ref
            // parameters.
            result.CalculationData.ElectCoef = electricalConnectionCoefficient;
            result.CalculationData.OperatingCosPhi = operatingCosPhi;
            result.CalculationData.Voltage = inputVoltage;

            // Keeps outlet rows whose speed band, inclusive at both ends, contains the computed
            // speed, ordered by frequency before being handed to SoundFans.
            SoundPowerOutlet =
                TableSoundPowerOutlet.getOutlet(_pathData)
                .Where(x => x.Fk_Model == criteria.IdFans
                            && x.MinRpm <= (double)(result.CalculationData.RotationSpeed)
                            && x.MaxRpm >= (double)(result.CalculationData.RotationSpeed))
                .OrderBy(x => x.Frequency)
                .ToList();

            if (SoundPowerOutlet.Count > 0)
            {
                double PressureSpectrum = staticPressure;
                // The first row's description picks the spectrum's second variable: airflow for
                // "Lw,f - (rpm, qV)", static pressure otherwise.
                if (SoundPowerOutlet[0].Description == "Lw,f - (rpm, qV)")
                    PressureSpectrum = airflow;

                SoundFans soundFans = new SoundFans(SoundPowerOutlet);
                result.CalculationData.SoundPowerOutlet = soundFans.getTotalDB(PressureSpectrum, result.CalculationData.RotationSpeed);

                double _WeightedSoundPowerOutlet = 0;
                result.CalculationData.WeightedSpectrumOutlet = soundFans.getCumulativeOctaveSoundPowerLevelAWeighted(PressureSpectrum, result.CalculationData.RotationSpeed, ref _WeightedSoundPowerOutlet);
                result.CalculationData.WeightedSoundPowerOutlet = _WeightedSoundPowerOutlet;
                // Sound pressure comes only from the outlet spectrum; the inlet block below sets
                // power levels only.
                result.CalculationData.SoundPressure = soundFans.getSoundPressure(PressureSpectrum, result.CalculationData.RotationSpeed, 1.00, 1);
                result.CalculationData.WeightedSoundPressure = soundFans.getSoundPressureAWeighted(PressureSpectrum, result.CalculationData.RotationSpeed, 1.00, 1);
            }


            //INLET ---------------------------------------------------------------------------


            SoundPowerInlet =
                TableSoundPowerInlet.getInlet(_pathData)
                .Where(x => x.Fk_Model == criteria.IdFans
                            && x.MinRpm <= (double)(result.CalculationData.RotationSpeed)
                            && x.MaxRpm >= (double)(result.CalculationData.RotationSpeed))
                .OrderBy(x => x.Frequency)
                .ToList();

            // Same band filter and variable choice as the outlet, applied to the inlet rows.
            if (SoundPowerInlet.Count > 0)
            {
                double PressureSpectrum = staticPressure;
                if (SoundPowerInlet[0].Description == "Lw,f - (rpm, qV)")
                    PressureSpectrum = airflow;

                SoundFans soundFans = new SoundFans(SoundPowerInlet);
                result.CalculationData.SoundPowerInlet = soundFans.getTotalDB(PressureSpectrum, result.CalculationData.RotationSpeed);

                double _WeightedSoundPowerInlet = 0;
                result.CalculationData.WeightedSpectrumInlet = soundFans.getCumulativeOctaveSoundPowerLevelAWeighted(PressureSpectrum, result.CalculationData.RotationSpeed, ref _WeightedSoundPowerInlet);
                result.CalculationData.WeightedSoundPowerInlet = _WeightedSoundPowerInlet;
            }
            #endregion


            return result;
        }



        /// <summary>
        /// Merges all nominal rows into one record. Multi-rated fields are joined with "/",
        /// single-valued fields keep the last row, and optional fields keep the last row that has a
        /// value. With no rows, every field stays null.
        /// </summary>
        private NominalData setNominalParameters()
        {
            NominalData nominalData = new NominalData();
            foreach (var d in this.NominalData)
            {
                nominalData.Phase = d.Phase;
                // A null or "N/A" value is replaced rather than extended. Rows with 230 and 400
                // give "230/400", but a first row of "N/A" followed by 400 gives "400".
                if (nominalData.NominalVoltage != null && nominalData.NominalVoltage != "N/A")
                    nominalData.NominalVoltage = nominalData.NominalVoltage + "/" + d.NominalVoltage.ToString();
                else
                    nominalData.NominalVoltage = d.NominalVoltage.ToString();

                // Phase, range, protection, insulation and weight are overwritten by each row, so
                // the last row wins.
                nominalData.NominalVoltageRange = d.NominalVoltageRange;

                if (nominalData.Frequency != null && nominalData.Frequency != "N/A")
                    nominalData.Frequency = nominalData.Frequency + "/" + d.Frequency.ToString();
                else
                    nominalData.Frequency = d.Frequency.ToString();


                if (nominalData.InputPower != null && nominalData.InputPower != "N/A")
                    nominalData.InputPower = nominalData.InputPower + "/" + d.InputPower.ToString();
                else
                    nominalData.InputPower = d.InputPower.ToString();

                if (nominalData.InputCurrent != null && nominalData.InputCurrent != "N/A")
                    nominalData.InputCurrent = nominalData.InputCurrent + "/" + d.InputCurrent.ToString();
                else
                    nominalData.InputCurrent = d.InputCurrent.ToString();

                if (nominalData.NominalSpeed != null && nominalData.NominalSpeed != "N/A")
                    nominalData.NominalSpeed = nominalData.NominalSpeed + "/" + d.NominalSpeed.ToString();
                else
                    nominalData.NominalSpeed = d.NominalSpeed.ToString();

                // Optional values overwrite only when the row has one, so an earlier value
                // survives a later empty row.
                if (!String.IsNullOrEmpty(d.MinAmbient))
                    nominalData.MinAmbient = d.MinAmbient.ToString();

                nominalData.ProtectionClass = d.ProtectionClass.ToString();
                nominalData.InsulationClass = d.InsulationClass;
                nominalData.Weight = d.Weight;

                if (d.Kvalue.HasValue)
                    nominalData.KValue = d.Kvalue;

                if (d.MaxAmbient.HasValue)
                    nominalData.MaxAmbient = d.MaxAmbient.Value;

                if (d.Capacitor.HasValue)
                    nominalData.Capacitor = d.Capacitor.ToString();

                // Connection also treats "/" and "" as empty, and a null connection on the row
                // leaves the current value unchanged.
                if (nominalData.Connection != null && nominalData.Connection != "N/A" && nominalData.Connection != "/" && nominalData.Connection != "")
                    nominalData.Connection = nominalData.Connection + "/" + d.Connection.ToString();
                else
                    if (d.Connection != null)
                    nominalData.Connection = d.Connection.ToString();
            }

            return nominalData;
        }

        /// <summary>
        /// Each field ends with the last row's value; nullable fields are taken only when present.
        /// With no ERP rows, an empty record is returned.
        /// </summary>
        private ErpData setErpData()
        {
            ErpData erpData = new ErpData();
            if (ERPData.Count > 0)
            {
                foreach (var d in ERPData)
                {
                    if (d.OverallEfficiency.HasValue)
                        erpData.OverallEfficiency = d.OverallEfficiency;

                    erpData.MeasurementCategory = d.MeasurementCategory;
                    erpData.EfficiencyCategory = d.EfficiencyCategory;

                    if (d.EfficiencyGradeN.HasValue)
                        erpData.EfficiencyGradeN = d.EfficiencyGradeN;

                    erpData.VariableSpeedDrive = d.VariableSpeedDrive;

                    if (d.PowerInput.HasValue)
                        erpData.PowerInput = d.PowerInput;

                    if (d.AirFlow.HasValue)
                        erpData.AirFlow = d.AirFlow;

                    if (d.PressureDrop.HasValue)
                        erpData.PressureDrop = d.PressureDrop;

                    if (d.RotationalSpeed.HasValue)
                        erpData.RotationalSpeed = d.RotationalSpeed;

                    erpData.SpecificRatio = d.SpecificRatio;
                }
            }

            return erpData;
        }

        #region Methods that calculate operating conditions
        /// <summary>
        /// Pressure at the given airflow on the first aerodynamic curve, scaled by density.
        /// </summary>
        double getOperatingStaticPressure(double airflow)
        {
            var c = PerformanceData.Find(x => x.Name == "AerodynamicCurve1");
            return getPolynomialPointValue(c, airflow);
        }

        /// <summary>
        /// Bisects between the curve's MinX and MaxX. For a curve 500 - 0.5x on 0..1000 at density
        /// 1.2 and a target of 250, the first midpoint 500 gives 250 and is returned at once.
        /// </summary>
        double getOperatingAirFlow(double pressure)
        {
            var c = PerformanceData.Find(x => x.Name == "AerodynamicCurve1");

            double x1 = (Double)c.MinX;
            double x2 = (Double)c.MaxX;

            bool complete = false;

            int attempts = 0;
            while (!complete && attempts++ < 1000)
            {
                var xm = (x1 + x2) / 2;
                var ym = getPolynomialPointValue(c, xm);

                // Relative tolerance of 0.1% between the target and the curve value.
                complete = Math.Abs(1 - pressure / ym) < 0.001f;

                if (complete)
                {
                    return xm;
                }
                else
                {
                    // A curve value below the target moves the upper bound down, which assumes
                    // pressure falls as airflow rises.
                    if (ym < pressure)
                        x2 = xm;
                    else
                        x1 = xm;
                }
            }
            // Returns 0 when 1000 halvings do not reach the tolerance.
            return 0;
        }

        /// <summary>
        /// Dynamic pressure comes from the second aerodynamic curve, also scaled by density.
        /// </summary>
        double getOperatingDynamicPressure(double airflow)
        {
            var c = PerformanceData.Find(x => x.Name == "AerodynamicCurve2");
            return getPolynomialPointValue(c, airflow);
        }

        /// <summary>
        /// The RPM curve name is not in DensityCoefficient's list, so speed is not density-scaled.
        /// </summary>
        double getOperatingRPM_AC(double airflow)
        {
            var c = PerformanceData.Find(x => x.Name == "RPMCurve");
            return getPolynomialPointValue(c, airflow);
        }

        /// <summary>
        /// Uses the power curve whose Rpm equals the starting point's RPM exactly; if none matches,
        /// c is null and the next line throws.
        /// </summary>
        double getOperatingPower_AC(double airflow, double staticPressure)
        {
            //1) Calcular o ponto de função
            OperatingPoint startingOperatingPoint = getStartingOperatingPoint(airflow, staticPressure);

            //2) Encontrar a curva de potência na rotação do ponto inicial
            var c = PerformanceData.Find(x => x.Rpm == startingOperatingPoint.RPM && x.Name == "PowerCurve");

            //3) Calcular a potência para o caudal de ar
            PerformanceCurve curva = new PerformanceCurve(setListCoefficient(c), (Int32)c.Rpm, (Double)c.MinX, (Double)c.MaxX, PerformanceCurveType.PowerCurve, DensityCoefficient(c.Name));
            return curva.getPolynomialPointValue(airflow);
        }

        /// <summary>
        /// The current is P / (U · cos phi) · k. For example, 400 / (400 · 0.8) = 1.25, and on
        /// three phase 1.25 / √3 ≈ 0.72.
        /// </summary>
        double getOperatingCurrent_AC(double inputVoltage, double airflow, double staticPressure, ref double electricalConnectionCoefficient, ref double operatingCosPhi)
        {
            //1) Prender a potência Elétrica Operacional
            double electricalPower = getOperatingPower_AC(airflow, staticPressure);

            //Calcular o fator de Potência operacional
            var c = PerformanceData.Find(x => x.Name == "PowerFactor");
            PerformanceCurve curva = new PerformanceCurve(setListCoefficient(c), (Int32)c.Rpm, (Double)c.MinX, (Double)c.MaxX, PerformanceCurveType.PowerFactor, DensityCoefficient(c.Name));
            // For AC fans, cos phi is taken from the first PowerFactor curve, evaluated at the
            // airflow.
            operatingCosPhi = curva.getPolynomialPointValue(airflow);

            //Definir o Coeficiente de  conexão
            electricalConnectionCoefficient = getElectricalConnectionCoefficient();

            //3) Calcule a intensidade operacional
            double operatingCurrent = (electricalPower / (inputVoltage * operatingCosPhi)) * electricalConnectionCoefficient;

            return operatingCurrent;
        }

        /// <summary>
        /// Reads electricalConnectionType, which CalculateFan sets before calling the current
        /// helpers.
        /// </summary>
        double getElectricalConnectionCoefficient()
        {
            if (electricalConnectionType == ElectricalConnectionType.ThreePhase)
                return 1 / Math.Sqrt(3);
            else
                return 1;
        }

        /// <summary>
        /// Dividing airflow by 3600 treats it as a per-hour flow. With airflow 3600, pressures 200
        /// + 50 and power 500, the air power is 250 and the result is 50 (percent).
        /// </summary>
        double getOperatingTotalEfficiency_AC(double airflow, double staticPressure)
        {
            double dynamicPressure = getOperatingDynamicPressure(airflow);

            double kW = airflow / 3600 * (staticPressure + dynamicPressure);

            double electricalPower = getOperatingPower_AC(airflow, staticPressure);

            return kW / electricalPower * 100;
        }

        /// <summary>
        /// Same as the total efficiency, but using static pressure alone.
        /// </summary>
        double getOperatingStaticEfficiency_AC(double airflow, double staticPressure)
        {
            double kW = airflow / 3600 * staticPressure;

            double electricalPower = getOperatingPower_AC(airflow, staticPressure);

            return kW / electricalPower * 100;
        }

        /// <summary>
        /// Scales the starting point's speed by the flow ratio: airflow 2000 with a start of 2500
        /// at 1400 rpm gives 1120. The result is truncated to int.
        /// </summary>
        int getOperatingRPM_EC(double airflow, double staticPressure)
        {
            //1) Calcular o Ponto de funconamento inicial
            OperatingPoint startingOperatingPoint = getStartingOperatingPoint(airflow, staticPressure);

            //2) Calcular a rotação operacional
            double perRotation = airflow / startingOperatingPoint.Airflow * startingOperatingPoint.RPM;

            return (int)perRotation;
        }

        /// <summary>
        /// Evaluates the power curve nearest in Rpm at the starting airflow, then scales it by the
        /// cube of the speed ratio.
        /// </summary>
        double getOperatingPower_EC(double airflow, double staticPressure)
        {
            //1) Calcular o ponto de função
            OperatingPoint o = getStartingOperatingPoint(airflow, staticPressure);

            //2) Encontre a Curva de Energia (Ninit) mais próxima
            List<ModelAerodynamicData> PowerCurves = PerformanceData.FindAll(x => x.Name == "PowerCurve");

            // A strict comparison keeps the earlier curve on a tie. With no power curves, index 0
            // throws ArgumentOutOfRangeException.
            var closerIndex = 0;
            for (int i = 1; i < PowerCurves.Count(); i++)
                if (Math.Abs(PowerCurves[closerIndex].Rpm.Value - o.RPM) > Math.Abs(PowerCurves[i].Rpm.Value - o.RPM)) closerIndex = i;

            var pow = PowerCurves[closerIndex];

            //3) Calcular a rotação operacional
            double op = getOperatingRPM_EC(airflow, staticPressure);

            double _pow = getPolynomialPointValue(pow, o.Airflow);
            // With a 1400 rpm curve giving 300 and an operating speed of 1120: (0.8)³ · 300 =
            // 153.6.
            return Math.Pow(op / (double)pow.Rpm, 3) * _pow;
        }

        /// <summary>
        /// Same current formula as AC, but cos phi is interpolated by operating speed across the
        /// PowerFactor curves.
        /// </summary>
        double getOperatingCurrent_EC(double inputVoltage, double airflow, double staticPressure, ref double electricalCorrectionCoefficient, ref double operatingCosPhi)
        {
            //1)Prender a potência Elétrica Operacional
            double electricalPower = getOperatingPower_EC(airflow, staticPressure);

            //2) Calcular o fator de Potência operacional
            operatingCosPhi = getCosPhi(getOperatingRPM_EC(airflow, staticPressure));

            //3) Defina o coeficiente de conexão elétrica
            electricalCorrectionCoefficient = getElectricalConnectionCoefficient();

            //4) Calcule a intensidade operacional
            double operatingCurrent = (electricalPower / (inputVoltage * operatingCosPhi)) * electricalCorrectionCoefficient;

            return operatingCurrent;
        }

        /// <summary>
        /// Same air-power ratio as the AC version, with power from the EC affinity scaling.
        /// </summary>
        double getOperatingTotalEfficiency_EC(double airflow, double staticPressure)
        {
            double dynamicPressure = getOperatingDynamicPressure(airflow);
            double kW = airflow / 3600 * (staticPressure + dynamicPressure);
            double electricalPower = getOperatingPower_EC(airflow, staticPressure);

            return kW / electricalPower * 100;
        }

        double getOperatingStaticEfficiency_EC(double airflow, double staticPressure)
        {
            double kW = airflow / 3600 * staticPressure;
            double electricalPower = getOperatingPower_EC(airflow, staticPressure);

            return kW / electricalPower * 100;
        }
        #endregion


        #region Auxiliary Functions

        /// <summary>
        /// Each PowerFactor curve is evaluated at its own Rpm, giving one (rpm, cos phi) pair per
        /// curve. The result is a straight line through two neighbouring pairs, extrapolated past
        /// either end.
        /// </summary>
        double getCosPhi(double RPM)
        {
            double x1 = 0;
            double x2 = 0;
            double y2 = 0;
            double y1 = 0;
            List<ModelAerodynamicData> lista = PerformanceData.FindAll(x => x.Name == "PowerFactor").ToList().OrderBy(curve => curve.Rpm).ToList();

            // A single curve yields a constant, its value at its own Rpm, whatever RPM is
            // requested.
            if (lista.Count() == 1)
            {
                return getPolynomialPointValue(lista.First(), (Int32)lista.First().Rpm);
            }
            else
            {

                // Below the lowest speed, the line through the two lowest curves is extended.
                if (RPM < lista.Min(x => x.Rpm))
                {
                    x2 = (double)lista.First().Rpm;
                    y1 = getPolynomialPointValue(lista.First(), x2);

                    x1 = (double)lista.ElementAt(1).Rpm;
                    y2 = getPolynomialPointValue(lista.ElementAt(1), x1);
                }
                else
                {
                    // Above the highest speed, the line through the two highest curves is
                    // extended.
                    if (RPM > lista.Max(x => x.Rpm))
                    {
                        x2 = (double)lista.ElementAt(lista.Count() - 2).Rpm;
                        y1 = getPolynomialPointValue(lista.ElementAt(lista.Count() - 2), x2);

                        x1 = (double)lista.Last().Rpm;
                        y2 = getPolynomialPointValue(lista.Last(), x1);
                    }
                    else
                    {
                        // An exact speed match returns that curve's value directly.
                        if (lista.Exists(curve => curve.Rpm == RPM))
                            return getPolynomialPointValue(lista.Find(curve => curve.Rpm == RPM), RPM);

                        x2 = (double)lista.FindLast(x => x.Rpm <= RPM).Rpm;
                        y1 = getPolynomialPointValue(lista.FindLast(x => x.Rpm <= RPM), x2);
                        x1 = (double)lista.Find(x => x.Rpm >= RPM).Rpm;
                        y2 = getPolynomialPointValue(lista.Find(x => x.Rpm >= RPM), x1);
                    }
                }

            }

            // y1 belongs to x2 and y2 to x1. For 1000 → 0.7 and 1500 → 0.9: b = 0.0004, a = 0.3,
            // and RPM 1200 gives 0.78.
            double b = (y1 - y2) / (x2 - x1);
            double a = y1 - b * x2;
            return b * RPM + a;
        }



        //Get Operatig point or virtual Point
        OperatingPoint getStartingOperatingPoint(double airflow, double staticPressure)
        {
            // q²/p is the constant of the system parabola through the requested point. A zero
            // pressure makes it infinite, or NaN when the airflow is also zero.
            var c = airflow * airflow / staticPressure;
            var curva = PerformanceData.Find(x => x.Name == "AerodynamicCurve1");

            // Converter os coeficientes da entidade ModelAerodynamicData para a lista de coeficientes de PerformanceCurve
            PerformanceCurve p = new PerformanceCurve(setListCoefficient(curva), (Int32)curva.Rpm, (Double)curva.MinX, (Double)curva.MaxX, PerformanceCurveType.AerodynamicCurve1, DensityCoefficient(curva.Name));
            // The returned point's Airflow and RPM are the base that the EC speed and power
            // scaling and the AC power-curve lookup work from.
            var operatingPoint = p.getOperatingPoint(c, 1);

            return operatingPoint;
        }

        /// <summary>
        /// Keeps coefficients in order and skips null ones, so a null in the middle shifts all
        /// later coefficients one degree lower.
        /// </summary>
        List<double> setListCoefficient(ModelAerodynamicData curva)
        {
            List<double> lista = new List<double>();
            if (curva.Coefficient1.HasValue) lista.Add((double)curva.Coefficient1.Value);
            if (curva.Coefficient2.HasValue) lista.Add((double)curva.Coefficient2.Value);
            if (curva.Coefficient3.HasValue) lista.Add((double)curva.Coefficient3.Value);
            if (curva.Coefficient4.HasValue) lista.Add((double)curva.Coefficient4.Value);
            if (curva.Coefficient5.HasValue) lista.Add((double)curva.Coefficient5.Value);
            if (curva.Coefficient6.HasValue) lista.Add((double)curva.Coefficient6.Value);
            if (curva.Coefficient7.HasValue) lista.Add((double)curva.Coefficient7.Value);
            if (curva.Coefficient8.HasValue) lista.Add((double)curva.Coefficient8.Value);
            if (curva.Coefficient9.HasValue) lista.Add((double)curva.Coefficient9.Value);
            if (curva.Coefficient10.HasValue) lista.Add((double)curva.Coefficient10.Value);

            return lista;
        }

        /// <summary>
        /// Coefficient1 carries the highest power: [2, 3, 5] at x = 2 gives 2·4 + 3·2 + 5 = 19. An
        /// empty list gives 0.
        /// </summary>
        double getPolynomialPointValue(ModelAerodynamicData curva, double x)
        {
            List<double> coeficients = setListCoefficient(curva);

            int pow = coeficients.Count - 1;
            double y = 0;

            foreach (double c in coeficients)
            {
                y += c * Math.Pow(x, pow);
                pow--;
            }

            // Scaled by the density factor chosen from the curve's name.
            return y * DensityCoefficient(curva.Name);
        }

        /// <summary>
        /// Only the two aerodynamic curves and the power curve scale with density; at density 1.08
        /// the factor is 0.9. All other curves use 1.
        /// </summary>
        double DensityCoefficient(string _TypeCurve)
        {
            if (_TypeCurve == "AerodynamicCurve1" || _TypeCurve == "AerodynamicCurve2" || _TypeCurve == "PowerCurve")
                return densityCoefficient / 1.2f;
            else
                return 1;
        }
        #endregion

    }
}
