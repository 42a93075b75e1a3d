/*
 * Converts numeric values and technical properties between metric and imperial units. Unit strings
 * are parsed with PhysicalMeasure and cached, and the static constructor builds two lookup tables:
 * one from SI unit strings to imperial units and one back. Convert first handles a few display
 * pairs (water-gauge pressure, BTU/h, gpm) with fixed factors, and otherwise lets PhysicalMeasure
 * convert the parsed units. ConvertTechnicalProperty sends a property either to those fixed pairs
 * or, through GetTargetUnit and the tables, to the unit for the requested system. It rewrites the
 * value, the limits, the warning limits and the unit string together.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.CYSADEXGlobalization;
using PhysicalMeasure;
using System;
using System.Collections.Concurrent;

namespace CYSADEX.Business.Product
{
    public class UnitsHelper
    {
        /// <summary>
        /// The tables are keyed by the normalized UnitString of the parsed unit, so GetTargetUnit
        /// looks them up with sourceUnit.UnitString(), not with the raw input text.
        /// </summary>
        private static ConcurrentDictionary<string, Unit> _SItoIMPERIAL;
        private static ConcurrentDictionary<string, Unit> _IMPERIALtoSI;
        /// <summary>
        /// Holds parsed units keyed by the exact input string. The concurrent dictionary lets
        /// parallel callers read and fill it without locks.
        /// </summary>
        private static ConcurrentDictionary<string, Unit> _unitsCache;

        private Physics _physics;

        /// <summary>
        /// Runs once before the class is first used, so both tables are complete before any
        /// conversion reads them.
        /// </summary>
        static UnitsHelper()
        {
            _SItoIMPERIAL = new ConcurrentDictionary<string, Unit>();
            _IMPERIALtoSI = new ConcurrentDictionary<string, Unit>();
            _unitsCache = new ConcurrentDictionary<string, Unit>();

            var SIm = Unit.Parse("m");
            var SImm = Unit.Parse("mm");
            var SIm2 = Unit.Parse("m2");
            // ASCII and superscript spellings are both parsed so that either form finds an entry.
            // If two spellings normalize to the same UnitString, the second TryAdd keeps the first
            // mapping and is ignored.
            var SIm22 = Unit.Parse("m²");
            var SIm3 = Unit.Parse("m3");
            var SIm33 = Unit.Parse("m³");
            var SIm3_h = Unit.Parse("m3/h");
            var SIm32_h = Unit.Parse("m³/h");
            var SIl_s =  Unit.Parse("l/s");
            var SIl_h = Unit.Parse("l/h");
            var SIm_s = Unit.Parse("m/s");
            var SIm2_s = Unit.Parse("m2/s");
            var SIm_s2 = Unit.Parse("m/s2");
            var SIKg_ms = Unit.Parse("kg*m^-1*s^-1");
            var SIKg_m3 = Unit.Parse("kg/m3");
            var SIKg_m32 = Unit.Parse("kg/m³");
            var SIkJ_KgK = Unit.Parse("kJ*Kg^-1*K^-1");
            var SIW_mK = Unit.Parse("W*m^-1*K^-1");
            var SIkPa = Unit.Parse("KPa");
            var SIW = Unit.Parse("W");
            var SIC = Unit.Parse("°C");
            var SIJ_KgK = Unit.Parse("J*Kg^-1*K^-1");

            var IMPft = Unit.Parse("ft");
            var IMPin = Unit.Parse("in");
            var IMPft2 = Unit.Parse("ft2");
            var IMPft22 = Unit.Parse("ft²");
            var IMPft3 = Unit.Parse("ft3");
            var IMPft32 = Unit.Parse("ft³");
            // These are built with CombineDivide rather than parsed, so their table keys are
            // whatever UnitString the combined unit produces.
            var IMPft3_min  = IMPft3.CombineDivide(Unit.Parse("min"));
            var IMPft32_min = IMPft32.CombineDivide(Unit.Parse("min"));
            var IMPgalmin = Unit.Parse("gal/min");
            var IMPinh_OH = Unit.Parse("ft").CombineDivide(Physics.Imperial_BaseUnits[2]);
            var IMPft2_s = Unit.Parse("ft2/s");
            var IMPft_s2 = Unit.Parse("ft/s2");
            var IMPlbft_s = Unit.Parse("kg*m^-1*s^-1");
            var IMPlb_ft3 = Unit.Parse("lb/ft3");
            var IMPlb_ft32 = Unit.Parse("lb/ft³");
            var IMPBTU_LbF = Unit.Parse("kJ*Kg^-1*K^-1");
            var IMPBTU_hft_F = Unit.Parse("W*m^-1*K^-1");
            var IMPF = Unit.Parse("°F");
            var IMPBTU_lbF = Unit.Parse("J*Kg^-1*K^-1");

            // Several SI spellings share one imperial target: m3/h, m³/h and l/s all map to
            // ft3/min. The reverse table can therefore lead back only to m3/h.
            _SItoIMPERIAL.TryAdd(SIm.UnitString(), IMPft);

            _SItoIMPERIAL.TryAdd(SImm.UnitString(), IMPin);
            _SItoIMPERIAL.TryAdd(SIm2.UnitString(), IMPft2);
            _SItoIMPERIAL.TryAdd(SIm22.UnitString(), IMPft2);
            _SItoIMPERIAL.TryAdd(SIm3.UnitString(), IMPft3);
            _SItoIMPERIAL.TryAdd(SIm33.UnitString(), IMPft3);
            _SItoIMPERIAL.TryAdd(SIm3_h.UnitString(), IMPft3_min);
            _SItoIMPERIAL.TryAdd(SIm32_h.UnitString(), IMPft3_min);
            _SItoIMPERIAL.TryAdd(SIl_s.UnitString(), IMPft3_min);

            _SItoIMPERIAL.TryAdd(SIm_s.UnitString(),IMPinh_OH);
            _SItoIMPERIAL.TryAdd(SIm2_s.UnitString(), IMPft2_s);
            _SItoIMPERIAL.TryAdd(SIm_s2.UnitString(), IMPft_s2);
            _SItoIMPERIAL.TryAdd(SIKg_ms.UnitString(), IMPlbft_s);
            _SItoIMPERIAL.TryAdd(SIKg_m3.UnitString(), IMPlb_ft3);
            _SItoIMPERIAL.TryAdd(SIKg_m32.UnitString(), IMPlb_ft3);
            _SItoIMPERIAL.TryAdd(SIkJ_KgK.UnitString(), IMPBTU_LbF);
            _SItoIMPERIAL.TryAdd(SIW_mK.UnitString(), IMPBTU_hft_F);
            _SItoIMPERIAL.TryAdd(SIC.UnitString(), IMPF);
            _SItoIMPERIAL.TryAdd(SIl_h.UnitString(), IMPgalmin);
            _SItoIMPERIAL.TryAdd(SIJ_KgK.UnitString(), IMPBTU_lbF);

            // Each imperial key points to a single SI unit, so a flow converted to imperial and
            // back ends in m3/h even if it started in l/s.
            _IMPERIALtoSI.TryAdd(IMPft.UnitString(), SIm);

            _IMPERIALtoSI.TryAdd(IMPin.UnitString(), SImm);
            _IMPERIALtoSI.TryAdd(IMPft2.UnitString(), SIm2);
            _IMPERIALtoSI.TryAdd(IMPft22.UnitString(), SIm2);
            _IMPERIALtoSI.TryAdd(IMPft3.UnitString(), SIm3);
            _IMPERIALtoSI.TryAdd(IMPft32.UnitString(), SIm3);
            _IMPERIALtoSI.TryAdd(IMPft3_min.UnitString(), SIm3_h);
            _IMPERIALtoSI.TryAdd(IMPft32_min.UnitString(), SIm3_h);
            _IMPERIALtoSI.TryAdd(IMPinh_OH.UnitString(), SIm_s);

            _IMPERIALtoSI.TryAdd(IMPft2_s.UnitString(), SIm2_s);
            _IMPERIALtoSI.TryAdd(IMPft_s2.UnitString(), SIm_s2);
            _IMPERIALtoSI.TryAdd(IMPlbft_s.UnitString(), SIKg_ms);
            _IMPERIALtoSI.TryAdd(IMPlb_ft3.UnitString(), SIKg_m3);
            _IMPERIALtoSI.TryAdd(IMPlb_ft32.UnitString(), SIKg_m3);
            _IMPERIALtoSI.TryAdd(IMPBTU_LbF.UnitString(), SIkJ_KgK);
            _IMPERIALtoSI.TryAdd(IMPBTU_hft_F.UnitString(), SIW_mK);
            _IMPERIALtoSI.TryAdd(IMPF.UnitString(), SIC);
            _IMPERIALtoSI.TryAdd(IMPgalmin.UnitString(), SIl_h);
            _IMPERIALtoSI.TryAdd(IMPBTU_lbF.UnitString(), SIJ_KgK);
        }

        public UnitsHelper(Physics physics)
        {
            _physics = physics;
        }

        /// <summary>
        /// Default is handled the same way as Metric, and any other enum value throws
        /// NotSupportedException.
        /// </summary>
        static IUnitSystem GetUnitSystem(CYSADEXSystemOfUnits systemOfUnits)
        {
            switch (systemOfUnits)
            {
                case CYSADEXSystemOfUnits.Metric:
                    return Physics.SI_Units;
                case CYSADEXSystemOfUnits.Default:
                    return Physics.SI_Units;
                case CYSADEXSystemOfUnits.English:
                    return Physics.Imperial_Units;
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Gives the same mapping as GetUnitSystem. The SI start value is overwritten in every
        /// handled case, and an unknown value throws before anything is returned.
        /// </summary>
        static IUnitSystem ConvertUnitSystem(CYSADEXSystemOfUnits systemOfUnits)
        {
            IUnitSystem targetUnitSystem = Physics.SI_Units;

            switch (systemOfUnits)
            {
                case CYSADEXSystemOfUnits.Metric:
                    targetUnitSystem = Physics.SI_Units;
                    break;
                case CYSADEXSystemOfUnits.Default:
                    targetUnitSystem = Physics.SI_Units;
                    break;
                case CYSADEXSystemOfUnits.English:
                    targetUnitSystem = Physics.Imperial_Units;
                    break;
                default:
                    throw new NotSupportedException();
            }

            return targetUnitSystem;
        }
        /// <summary>
        /// Identical strings return the value untouched. Both sides treat "cfm" as ft3/min.
        /// </summary>
        public static double Convert(double value, string sourceUnit, string targetUnit)
        {
            if (sourceUnit == targetUnit)
                return value;

            // The cfm alias is replaced only after the equality test. So "cfm" to "ft3/min" goes
            // on to the parser, which finds both sides equal and returns the value unchanged.
            sourceUnit = sourceUnit == "cfm" ? "ft3/min" : sourceUnit;
            targetUnit = targetUnit == "cfm" ? "ft3/min" : targetUnit;

            // Fixed factors cover these display pairs, and each reverse case divides by the same
            // factor. For example, 250 Pa gives 250 × 0.0040192 = 1.0048 in wg, and dividing
            // 1.0048 in wg gives back 250 Pa. The matches are exact and case-sensitive strings.
            if (sourceUnit == "Pa" && targetUnit == "in wg")
                return value * 0.0040192;
            if(sourceUnit == "in wg" && targetUnit == "Pa")
                return value * 1.0 / 0.0040192;
            if (sourceUnit == "kPa" && targetUnit == "ft wg")
                return value * 0.334553;
            if (sourceUnit == "ft wg" && targetUnit == "kPa")
                return value * 1.0 / 0.334553;
            // For example, 100 W becomes 100 × 3.4121416351331 ≈ 341.21 BTU/h.
            if (sourceUnit == "W" && targetUnit == "BTU/h")
                return value * 3.4121416351331;
            if (sourceUnit == "BTU/h" && targetUnit == "W")
                return value * 1.0 / 3.4121416351331;
            // For example, 1000 l/h becomes 4.402 gpm. A pair not listed here, such as Pa to ft
            // wg, falls through to the parser.
            if (sourceUnit == "l/h" && targetUnit == "gpm")
                return value * 0.004402;
            if (sourceUnit == "gpm" && targetUnit == "l/h")
                return value * 1.0 / 0.004402;

            // Both strings go through the cache. If they parse to the same UnitString, the value
            // comes back unchanged without a Quantity being built.
            var sunit = CreateUnitFromString(sourceUnit);

            var tunit = CreateUnitFromString(targetUnit);

            if (sunit.UnitString() == tunit.UnitString()) return value;

            return ConvertValueByUnit(value, sunit, tunit);
        }

        /// <summary>
        /// Wraps the value in a PhysicalMeasure Quantity, converts it and reads back the number.
        /// ConvertTechnicalPropertyByUnit repeats the same step inline for each field.
        /// </summary>
        private static double ConvertValueByUnit(double value, Unit sourceUnit, Unit targetUnit)
        {
            return new Quantity(value, sourceUnit).ConvertTo(targetUnit).Value;
        }

        /// <summary>
        /// For Metric and Default targets, the four imperial display units go back to their fixed
        /// SI partners. For English, the four SI partners go to imperial, and values already in an
        /// imperial display unit are left untouched. Any other unit falls through to GetTargetUnit
        /// and the lookup tables.
        /// </summary>
        internal static void ConvertTechnicalProperty(CYSADEXSystemOfUnits targetSystem, TechnicalProperty property)
        {
            var sourceUnitString = property.Unit;

            try
            {
                // For a metric target, a property already in Pa, kPa, W or l/h matches no case
                // here and continues to the generic path below.
                if (targetSystem == CYSADEXSystemOfUnits.Default || targetSystem == CYSADEXSystemOfUnits.Metric)
                {
                    switch (sourceUnitString)
                    {
                        case "in wg":
                            ConvertTechnicalPropertyByString(property, "in wg", "Pa");
                            return;
                        case "ft wg":
                            ConvertTechnicalPropertyByString(property, "ft wg", "kPa");
                            return;
                        case "BTU/h":
                            ConvertTechnicalPropertyByString(property, "BTU/h", "W");
                            return;
                        case "gpm":
                            ConvertTechnicalPropertyByString(property, "gpm", "l/h");
                            return;
                    }
                }
                else if (targetSystem == CYSADEXSystemOfUnits.English)
                {
                    switch (sourceUnitString)
                    {
                        case "Pa":
                            ConvertTechnicalPropertyByString(property, "Pa", "in wg");
                            return;
                        case "kPa":
                            ConvertTechnicalPropertyByString(property, "kPa", "ft wg");
                            return;
                        case "W":
                            ConvertTechnicalPropertyByString(property, "W", "BTU/h");
                            return;
                        case "l/h":
                            ConvertTechnicalPropertyByString(property, "l/h", "gpm");
                            return;
                        // These return early so the generic path never passes imperial display
                        // strings to CreateUnitFromString.
                        case "in wg":
                        case "ft wg":
                        case "BTU/h":
                        case "gpm":
                            return;
                    }
                }
                else
                {
                    // Only Default, Metric and English are handled here; any other target system
                    // throws before the property is changed.
                    throw new NotSupportedException("Source unit system.");
                }

                // A blank or NONE unit becomes dimensionless, which GetTargetUnit returns as is
                // when IsDimensionless holds, so the property is left unchanged.
                var senergy = CreateUnitFromString(property.Unit);

                var tenergy = GetTargetUnit(targetSystem, senergy);

                // The property is rewritten only when the target unit differs from the source unit
                // by its ToString form.
                if (senergy.ToString()!=tenergy.ToString())
                {
                    ConvertTechnicalPropertyByUnit(property, senergy, tenergy);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Converts the value, both limits and both warning limits with the same pair, so all five
        /// stay in one unit. The unit string changes only after all five conversions.
        /// </summary>
        private static void ConvertTechnicalPropertyByString(TechnicalProperty property, string sourceUnit, string targetUnit)
        {
            if (sourceUnit == targetUnit) return;

            property.Value = Convert(property.Value, sourceUnit, targetUnit);
            property.ValueMin = Convert(property.ValueMin, sourceUnit, targetUnit);
            property.ValueMax = Convert(property.ValueMax, sourceUnit, targetUnit);
            property.ValueMinWarn = Convert(property.ValueMinWarn, sourceUnit, targetUnit);
            property.ValueMaxWarn = Convert(property.ValueMaxWarn, sourceUnit, targetUnit);

            property.Unit = targetUnit;
        }

        /// <summary>
        /// Does the same five-field rewrite as the string version, but through Quantity. The stored
        /// unit becomes the target's UnitString, which may be spelled differently from the input
        /// text.
        /// </summary>
        private static void ConvertTechnicalPropertyByUnit(TechnicalProperty property, Unit sourceUnit, Unit targetUnit)
        {
            if (sourceUnit.UnitString() == targetUnit.UnitString()) return;

            property.Value = new Quantity(property.Value,sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMin = new Quantity(property.ValueMin, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMax = new Quantity(property.ValueMax, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMinWarn = new Quantity(property.ValueMinWarn, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMaxWarn = new Quantity(property.ValueMaxWarn, sourceUnit).ConvertTo(targetUnit).Value;

            property.Unit = targetUnit.UnitString();
        }

        /// <summary>
        /// Null, whitespace and the literal NONE map to dimensionless. Other strings are parsed
        /// once and cached under their exact text, so "m3" and "m³" take separate entries. If two
        /// threads parse the same string at once, TryAdd keeps the first entry and each thread
        /// returns its own parse.
        /// </summary>
        public static Unit CreateUnitFromString(string unit)
        {
            if(string.IsNullOrWhiteSpace(unit) || unit.Equals("NONE")) return Physics.dimensionless;

            Unit pmUnit;

            if (!_unitsCache.TryGetValue(unit, out pmUnit))
            {                
                pmUnit = Unit.Parse(unit);
                _unitsCache.TryAdd(unit, pmUnit);
            }            

            return pmUnit;
        }

        /// <summary>
        /// The listed strings are returned as written, both ft3/min spellings become cfm, and kg/m3
        /// becomes kg/m³. Any other string is parsed and shown in its normalized UnitString form.
        /// </summary>
        public static string GetDisplayUnit(string unit)
        {
            switch (unit)
            {
                case "Pa":
                    return unit;
                case "kPa":
                    return unit;
                case "l/h":
                    return unit;
                case "gpm":
                    return unit;
                case "W":
                    return unit;
                case "in wg":
                    return unit;
                case "ft wg":
                    return unit;
                case "BTU/h":
                    return unit;
                case "ft3/min":
                    return "cfm";
                case "ft³/min":
                    return "cfm";
                case "kg":
                    return "kg";
                case "kg/m³":
                    return "kg/m³";
                case "kg/m3":
                    return "kg/m³";
                case "Nm":
                    return "Nm";
                case "hPa":
                    return "hPa";
                default:
                    return CreateUnitFromString(unit).UnitString();
            }
        }
        /// <summary>
        /// Dimensionless units and the strings K, Hz and Pa are returned as they are for every
        /// target system. Otherwise the source's system picks the table. An imperial source, or a
        /// combined unit with an imperial part, is looked up in the imperial-to-SI table for
        /// Default and Metric. An SI source is looked up in the SI-to-imperial table for English.
        /// </summary>
        internal static Unit GetTargetUnit(CYSADEXSystemOfUnits targetSystemOfUnits, Unit sourceUnit)
        {
            if (sourceUnit.IsDimensionless)
                return sourceUnit;

            string sourceUnitString = sourceUnit.UnitString();
            if (sourceUnitString == "K" || sourceUnitString == "Hz" || sourceUnitString == "Pa")
                return sourceUnit;

            Unit targetUnit = null;

            switch (targetSystemOfUnits)
            {
                case CYSADEXSystemOfUnits.Default:
                    if (sourceUnit.SimpleSystem == Physics.Imperial_Units ||
                        (sourceUnit is CombinedUnit && (sourceUnit as CombinedUnit).SomeSimpleSystem == Physics.Imperial_Units))
                    {
                        _IMPERIALtoSI.TryGetValue(sourceUnit.UnitString(), out targetUnit);
                    }
                    else if (sourceUnit.SimpleSystem == Physics.SI_Units)
                    {
                        targetUnit = sourceUnit;
                    }
                    else
                    {
                        // A unit that is neither imperial nor SI throws here, even for a Default
                        // target.
                        throw new NotSupportedException("Source unit system.");
                    }

                    if (targetUnit == null)
                        targetUnit = sourceUnit;

                    // Default and Metric differ only for flow. Default rewrites l/s to m³/h, so an
                    // SI l/s source ends as m³/h, while Metric turns an m³/h or m3/h result into
                    // l/s.
                    if (targetUnit.ToString() == "l/s")
                        targetUnit = Unit.Parse("m³/h");
                    break;
                case CYSADEXSystemOfUnits.Metric:
                    if (sourceUnit.SimpleSystem == Physics.Imperial_Units ||
                        (sourceUnit is CombinedUnit && (sourceUnit as CombinedUnit).SomeSimpleSystem == Physics.Imperial_Units))
                    {
                        _IMPERIALtoSI.TryGetValue(sourceUnit.UnitString(), out targetUnit);
                    }
                    else if (sourceUnit.SimpleSystem == Physics.SI_Units)
                    {
                        targetUnit = sourceUnit;
                    }
                    else
                    {
                        throw new NotSupportedException("Source unit system.");
                    }
                    
                    if (targetUnit == null)
                        targetUnit = sourceUnit;
                    
                    if (targetUnit.ToString() == "m³/h" || targetUnit.ToString() == "m3/h")
                        targetUnit = Unit.Parse("l/s");
                    break;
                case CYSADEXSystemOfUnits.English:
                    if (sourceUnit.SimpleSystem == Physics.SI_Units ||
                        (sourceUnit is CombinedUnit && (sourceUnit as CombinedUnit).SomeSimpleSystem == Physics.SI_Units))
                    {
                        _SItoIMPERIAL.TryGetValue(sourceUnit.UnitString(), out targetUnit);
                    }
                    else if (sourceUnit.SimpleSystem == Physics.Imperial_Units)
                    {
                        targetUnit = sourceUnit;
                    }
                    else
                    {
                        throw new NotSupportedException("Source unit system.");
                    }
                    
                    // A unit missing from the table keeps its source unit, so an SI unit with no
                    // entry, such as kg, stays unchanged for English.
                    if (targetUnit == null)
                        targetUnit = sourceUnit;
                    
                    break;
                default:
                    throw new NotSupportedException("Target unit system.");
            }
            return targetUnit;
        }
    }
}
