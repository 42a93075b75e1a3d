/*
 * Converts numeric values and technical property ranges between the SI and Imperial unit systems
 * with the PhysicalMeasure library. A static constructor fills two tables that pair a unit's
 * canonical string with its counterpart in the other system, and a third table caches units parsed
 * from raw strings. Convert and ConvertTechnicalProperty first handle a few pressure, power and
 * flow unit names with fixed factors. Any other unit is parsed through CreateUnitFromString, given
 * a target by GetTargetUnit and converted with Quantity.ConvertTo. The two mapping tables are
 * written only in the static constructor and are shared by every caller.
 */
namespace CYSADEX.Business.Product
{
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.CYSADEXGlobalization;
    using PhysicalMeasure;
    using System;
    using System.Collections.Concurrent;

    public class UnitsHelper
    {
        /// <summary>
        /// Keyed by the UnitString() of an SI unit, giving the Imperial unit that GetTargetUnit
        /// picks for it.
        /// </summary>
        private static ConcurrentDictionary<string, Unit> _SItoIMPERIAL = new ConcurrentDictionary<string, Unit>();
        /// <summary>
        /// Reverse table keyed by an Imperial unit's UnitString(), consulted when the target is SI
        /// or None.
        /// </summary>
        private static ConcurrentDictionary<string, Unit> _IMPERIALtoSI = new ConcurrentDictionary<string, Unit>();
        /// <summary>
        /// Units parsed by CreateUnitFromString, keyed by the exact input string, so spellings such
        /// as "m3" and "m³" get separate entries; ConcurrentDictionary lets threads read and add
        /// without locks.
        /// </summary>
        private static ConcurrentDictionary<string, Unit> _unitsCache = new ConcurrentDictionary<string, Unit>();

        private Physics _physics;


        /// <summary>
        /// Runs once before the type is first used. Both spellings of each squared, cubed or
        /// per-volume unit are parsed, and both map to the plain-digit "_1" form of the target, so
        /// converted units come out in digit spelling. If two spellings give the same UnitString,
        /// TryAdd keeps the first pairing and ignores the second, which changes nothing here
        /// because both point to the same target.
        /// </summary>
        static UnitsHelper()
        {
            Unit SI_meter = Unit.Parse("m", null);
            Unit SI_millimeter = Unit.Parse("mm", null);
            Unit SI_square_meter_1 = Unit.Parse("m2", null);
            Unit SI_square_meter_2 = Unit.Parse("m²", null);
            Unit SI_cubic_meter_1 = Unit.Parse("m3", null);
            Unit SI_cubic_meter_2 = Unit.Parse("m³", null);
            Unit SI_cubic_meter_per_hour_1 = Unit.Parse("m3/h", null);
            Unit SI_cubic_meter_per_hour_2 = Unit.Parse("m³/h", null);
            Unit SI_liter_per_second = Unit.Parse("l/s", null);
            Unit SI_liter_per_hour = Unit.Parse("l/h", null);
            Unit SI_meter_per_second = Unit.Parse("m/s", null);
            Unit SI_square_meter_per_second = Unit.Parse("m2/s", null);
            Unit SI_meter_per_square_second = Unit.Parse("m/s2", null);
            Unit SI_kilogram_per_meter_per_second = Unit.Parse("kg*m^-1*s^-1", null);
            Unit SI_kilogram_per_cubic_meter_1 = Unit.Parse("kg/m3", null);
            Unit SI_kilogram_per_cubic_meter_2 = Unit.Parse("kg/m³", null);
            Unit SI_kilojoule_per_kilogram_per_kelvin = Unit.Parse("kJ*Kg^-1*K^-1", null);
            Unit SI_watt_per_meter_per_kelvin = Unit.Parse("W*m^-1*K^-1", null);
            Unit SI_degree_Celsius = Unit.Parse("°C", null);
            Unit SI_joule_per_kilogram_per_kelvin = Unit.Parse("J*Kg^-1*K^-1", null);
            Unit SI_pascal = Unit.Parse("KPa", null);
            Unit SI_watt = Unit.Parse("W", null);
            Unit Imperial_foot = Unit.Parse("ft", null);
            Unit Imperial_inch = Unit.Parse("in", null);
            Unit Imperial_square_foot_1 = Unit.Parse("ft2", null);
            Unit Imperial_square_foot_2 = Unit.Parse("ft²", null);
            Unit Imperial_cubic_foot_1 = Unit.Parse("ft3", null);
            Unit Imperial_cubic_foot_2 = Unit.Parse("ft³", null);
            // Cubic feet per minute is built by dividing a parsed cubic foot by a parsed minute;
            // feet per second divides by the Imperial base time unit.
            Unit Imperial_cubic_feet_per_minute_1 = Imperial_cubic_foot_1.CombineDivide(Unit.Parse("min", null));
            Unit Imperial_cubic_feet_per_minute_2 = Imperial_cubic_foot_2.CombineDivide(Unit.Parse("min", null));
            Unit Imperial_gallon_per_minute = Unit.Parse("gal/min", null);
            Unit Imperial_feet_per_second = Unit.Parse("ft", null).CombineDivide(Physics.Imperial_BaseUnits[(int)BaseUnitType.Time]);
            Unit Imperial_square_feet_per_second = Unit.Parse("ft2/s", null);
            Unit Imperial_feet_per_square_second = Unit.Parse("ft/s2", null);
            Unit Imperial_kilogram_per_meter_per_second = Unit.Parse("kg*m^-1*s^-1", null);
            Unit Imperial_pound_per_cubic_feet_1 = Unit.Parse("lb/ft3", null);
            Unit Imperial_pound_per_cubic_feet_2 = Unit.Parse("lb/ft³", null);
            Unit Imperial_BTU_per_pound_per_delta_F = Unit.Parse("kJ*Kg^-1*K^-1", null);
            Unit Imperial_BTU_per_hours_per_foot_per_delta_F = Unit.Parse("W*m^-1*K^-1", null);
            Unit Imperial_degree_F = Unit.Parse("°F", null);
            Unit Imperial_BTU_per_pound_per_delta_F_2 = Unit.Parse("J*Kg^-1*K^-1", null);

            //TryAdd SourceUnit with Source system and Target is in Imperial
            _SItoIMPERIAL.TryAdd(SI_meter.UnitString(), Imperial_foot);
            // Millimetres pair with inches and metres with feet, so small and large lengths each
            // keep their own scale in the other system.
            _SItoIMPERIAL.TryAdd(SI_millimeter.UnitString(), Imperial_inch);
            _SItoIMPERIAL.TryAdd(SI_square_meter_1.UnitString(), Imperial_square_foot_1);
            _SItoIMPERIAL.TryAdd(SI_square_meter_2.UnitString(), Imperial_square_foot_1);
            _SItoIMPERIAL.TryAdd(SI_cubic_meter_1.UnitString(), Imperial_cubic_foot_1);
            _SItoIMPERIAL.TryAdd(SI_cubic_meter_2.UnitString(), Imperial_cubic_foot_1);
            _SItoIMPERIAL.TryAdd(SI_cubic_meter_per_hour_1.UnitString(), Imperial_cubic_feet_per_minute_1);
            _SItoIMPERIAL.TryAdd(SI_cubic_meter_per_hour_2.UnitString(), Imperial_cubic_feet_per_minute_1);
            // Litres per second also map to cubic feet per minute, and the reverse table has no
            // entry back to l/s, so Imperial flow always returns as m3/h from the table; the None
            // target then swaps that to l/s.
            _SItoIMPERIAL.TryAdd(SI_liter_per_second.UnitString(), Imperial_cubic_feet_per_minute_1);
            _SItoIMPERIAL.TryAdd(SI_meter_per_second.UnitString(), Imperial_feet_per_second);
            _SItoIMPERIAL.TryAdd(SI_square_meter_per_second.UnitString(), Imperial_square_feet_per_second);
            _SItoIMPERIAL.TryAdd(SI_meter_per_square_second.UnitString(), Imperial_feet_per_square_second);
            _SItoIMPERIAL.TryAdd(SI_kilogram_per_meter_per_second.UnitString(), Imperial_kilogram_per_meter_per_second);
            _SItoIMPERIAL.TryAdd(SI_kilogram_per_cubic_meter_1.UnitString(), Imperial_pound_per_cubic_feet_1);
            _SItoIMPERIAL.TryAdd(SI_kilogram_per_cubic_meter_2.UnitString(), Imperial_pound_per_cubic_feet_1);
            _SItoIMPERIAL.TryAdd(SI_kilojoule_per_kilogram_per_kelvin.UnitString(), Imperial_BTU_per_pound_per_delta_F);
            _SItoIMPERIAL.TryAdd(SI_watt_per_meter_per_kelvin.UnitString(), Imperial_BTU_per_hours_per_foot_per_delta_F);
            _SItoIMPERIAL.TryAdd(SI_degree_Celsius.UnitString(), Imperial_degree_F);
            _SItoIMPERIAL.TryAdd(SI_liter_per_hour.UnitString(), Imperial_gallon_per_minute);
            _SItoIMPERIAL.TryAdd(SI_joule_per_kilogram_per_kelvin.UnitString(), Imperial_BTU_per_pound_per_delta_F_2);




            //TryAdd SourceUnit with Source is in Imperial and Target is SI system
            _IMPERIALtoSI.TryAdd(Imperial_foot.UnitString(), SI_meter);
            _IMPERIALtoSI.TryAdd(Imperial_inch.UnitString(), SI_millimeter);
            _IMPERIALtoSI.TryAdd(Imperial_square_foot_1.UnitString(), SI_square_meter_1);
            _IMPERIALtoSI.TryAdd(Imperial_square_foot_2.UnitString(), SI_square_meter_1);
            _IMPERIALtoSI.TryAdd(Imperial_cubic_foot_1.UnitString(), SI_cubic_meter_1);
            _IMPERIALtoSI.TryAdd(Imperial_cubic_foot_2.UnitString(), SI_cubic_meter_1);
            _IMPERIALtoSI.TryAdd(Imperial_cubic_feet_per_minute_1.UnitString(), SI_cubic_meter_per_hour_1);
            _IMPERIALtoSI.TryAdd(Imperial_cubic_feet_per_minute_2.UnitString(), SI_cubic_meter_per_hour_1);
            _IMPERIALtoSI.TryAdd(Imperial_feet_per_second.UnitString(), SI_meter_per_second);
            _IMPERIALtoSI.TryAdd(Imperial_square_feet_per_second.UnitString(), SI_square_meter_per_second);
            _IMPERIALtoSI.TryAdd(Imperial_feet_per_square_second.UnitString(), SI_meter_per_square_second);
            _IMPERIALtoSI.TryAdd(Imperial_kilogram_per_meter_per_second.UnitString(), SI_kilogram_per_meter_per_second);
            _IMPERIALtoSI.TryAdd(Imperial_pound_per_cubic_feet_1.UnitString(), SI_kilogram_per_cubic_meter_1);
            _IMPERIALtoSI.TryAdd(Imperial_pound_per_cubic_feet_2.UnitString(), SI_kilogram_per_cubic_meter_1);
            _IMPERIALtoSI.TryAdd(Imperial_BTU_per_pound_per_delta_F.UnitString(), SI_kilojoule_per_kilogram_per_kelvin);
            _IMPERIALtoSI.TryAdd(Imperial_BTU_per_hours_per_foot_per_delta_F.UnitString(), SI_watt_per_meter_per_kelvin);
            _IMPERIALtoSI.TryAdd(Imperial_degree_F.UnitString(), SI_degree_Celsius);
            _IMPERIALtoSI.TryAdd(Imperial_gallon_per_minute.UnitString(), SI_liter_per_hour);
            _IMPERIALtoSI.TryAdd(Imperial_BTU_per_pound_per_delta_F_2.UnitString(), SI_joule_per_kilogram_per_kelvin);
        }

        public UnitsHelper(Physics physics)
        {
            _physics = physics;
        }

        /// <summary>
        /// None is treated as SI; an enum value outside the three handled ones throws
        /// NotSupportedException.
        /// </summary>
        private static PhysicalMeasure.IUnitSystem GetUnitSystem(CYSADEXSystemOfUnits systemOfUnits)
        {
            switch (systemOfUnits)
            {
                case CYSADEXSystemOfUnits.None:
                    return Physics.SI_Units;
                case CYSADEXSystemOfUnits.SI:
                    return Physics.SI_Units;
                case CYSADEXSystemOfUnits.Imperial:
                    return Physics.Imperial_Units;
                default:
                    throw new NotSupportedException();
            }

        }
        
        /// <summary>
        /// Gives the same mapping as GetUnitSystem; the SI default is overwritten in every branch
        /// that does not throw.
        /// </summary>
        private static PhysicalMeasure.IUnitSystem ConvertUnitSystem(CYSADEXSystemOfUnits systemOfUnits)
        {
            PhysicalMeasure.IUnitSystem unitSystem = Physics.SI_Units;
            switch (systemOfUnits)
            {
                case CYSADEXSystemOfUnits.None:
                    unitSystem = Physics.SI_Units;
                    break;

                case CYSADEXSystemOfUnits.SI:
                    unitSystem = Physics.SI_Units;
                    break;

                case CYSADEXSystemOfUnits.Imperial:
                    unitSystem = Physics.Imperial_Units;
                    break;

                default:
                    throw new NotSupportedException();
            }
            return unitSystem;
        }

        /// <summary>
        /// Converts one value between two unit strings. Identical strings return the value before
        /// any parsing, so even names the parser would not know pass when source and target match.
        /// </summary>
        public static double Convert(double value, string sourceUnit, string targetUnit)
        {
            if (sourceUnit == targetUnit) return value;


            // The cfm alias is rewritten only on the source side so the parser receives ft3/min; a
            // target of "cfm" reaches the parser as it stands.
            if (sourceUnit == "cfm")
                sourceUnit = "ft3/min";


            // Four unit pairs use fixed factors and are never parsed, each with its exact inverse:
            // 250 Pa gives 250 × 0.0040192 = 1.0048 in wg, 1000 W gives about 3412.14 BTU/h, and
            // 1000 l/h gives 4.402 gpm. Any other pairing of these names, such as Pa to ft wg,
            // falls through to the parser.
            if (sourceUnit == "Pa" && targetUnit == "in wg")
                return value * 0.0040192;
            if (sourceUnit == "in wg" && targetUnit == "Pa")
                return value * 1 / 0.0040192;

            if (sourceUnit == "kPa" && targetUnit == "ft wg")
                return value * 0.334553;
            if (sourceUnit == "ft wg" && targetUnit == "kPa")
                return value * 1 / 0.334553;

            if (sourceUnit == "W" && targetUnit == "BTU/h")
                return value * 3.4121416351331;
            if (sourceUnit == "BTU/h" && targetUnit == "W")
                return value * 1 / 3.4121416351331;

            if (sourceUnit == "l/h" && targetUnit == "gpm")
                return value * 0.004402;
            if (sourceUnit == "gpm" && targetUnit == "l/h")
                return value * 1 / 0.004402;

            // Both strings go through CreateUnitFromString, so a blank string or "NONE" becomes
            // the dimensionless unit.
            PhysicalMeasure.Unit unitSource = CreateUnitFromString(sourceUnit);
            PhysicalMeasure.Unit unitTarget = CreateUnitFromString(targetUnit);

            // No conversion needed when units are identical
            if (unitSource.UnitString() == unitTarget.UnitString())
                return value;

            return ConvertValueByUnit(value, unitSource, unitTarget);
        }

        /// <summary>
        /// Wraps the number in a Quantity of the source unit, lets PhysicalMeasure convert it and
        /// returns only the converted number.
        /// </summary>
        private static double ConvertValueByUnit(double value, PhysicalMeasure.Unit sourceUnit, PhysicalMeasure.Unit targetUnit)
        {
            PhysicalMeasure.Quantity quantity = new Quantity(value, sourceUnit);
            return quantity.ConvertTo(targetUnit).Value;
        }

        /// <summary>
        /// Rewrites a TechnicalProperty in place so its value, limits and warning limits are
        /// expressed in the target system. The four special unit names are converted with fixed
        /// factors and return at once; any other unit falls through to the generic path below.
        /// </summary>
        internal static void ConvertTechnicalProperty(CYSADEXSystemOfUnits targetSystem, TechnicalProperty property)
        {
            string propertyUnitString = property.Unit;

            try
            {
                // SI and None share this branch; properties already in Pa, kPa, W or l/h don't
                // match here and go on to the generic path.
                if (targetSystem == CYSADEXSystemOfUnits.SI || targetSystem == CYSADEXSystemOfUnits.None)
                {
                    switch (propertyUnitString)
                    {
                        // For example, a property of 1 in wg with an SI target becomes 1 /
                        // 0.0040192 ≈ 248.8 Pa, and its four limits are scaled the same way.
                        case "in wg":
                            ConvertTechnicalPropertyByString(property, "in wg", "Pa");
                            return;
                        case "ft wg":
                            // 1 ft wg becomes 1 / 0.334553 ≈ 2.989 kPa.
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
                else if (targetSystem == CYSADEXSystemOfUnits.Imperial)
                {
                    switch (propertyUnitString)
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
                        // Imperial special units are already in the target system and are left as
                        // they are; without these cases they would fall through to the parser
                        // below.
                        case "in wg":
                        case "ft wg":
                        case "BTU/h":
                        case "gpm":
                            return;
                    }
                }
                else
                {
                    // A system value other than SI, None or Imperial ends here, and the catch
                    // below rethrows it.
                    throw new NotSupportedException("Source unit system.");
                }

                // Generic path: for example, a property in "m" with an Imperial target gets "ft"
                // from GetTargetUnit, and every value is converted through Quantity. A unit with
                // no table entry comes back unchanged, so the comparison below skips it.
                PhysicalMeasure.Unit propertyUnit = CreateUnitFromString(property.Unit);
                PhysicalMeasure.Unit targetUnit = GetTargetUnit(targetSystem, propertyUnit);

                // This test uses ToString(), while ConvertTechnicalPropertyByUnit also compares
                // UnitString() and returns early if those match.
                if (propertyUnit.ToString() != targetUnit.ToString())
                {
                    ConvertTechnicalPropertyByUnit(property, propertyUnit, targetUnit);
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Scales all five numbers with the same string pair so the limits stay consistent with the
        /// value, and sets Unit to the target name last. With the unit updated, a second call with
        /// an Imperial target finds an Imperial name and leaves the values alone.
        /// </summary>
        private static void ConvertTechnicalPropertyByString(TechnicalProperty property, string sourceUnit, string targetUnit)
        {
            if (sourceUnit == targetUnit)
            {
                return;
            }

            property.Value = Convert(property.Value, sourceUnit, targetUnit);
            property.ValueMin = Convert(property.ValueMin, sourceUnit, targetUnit);
            property.ValueMax = Convert(property.ValueMax, sourceUnit, targetUnit);
            property.ValueMinWarn = Convert(property.ValueMinWarn, sourceUnit, targetUnit);
            property.ValueMaxWarn = Convert(property.ValueMaxWarn, sourceUnit, targetUnit);
            property.Unit = targetUnit;
        }

        /// <summary>
        /// Same five-field update done through PhysicalMeasure; Unit becomes the target's canonical
        /// UnitString(), which may be spelled differently from the string the property held before.
        /// </summary>
        private static void ConvertTechnicalPropertyByUnit(TechnicalProperty property, PhysicalMeasure.Unit sourceUnit, PhysicalMeasure.Unit targetUnit)
        {
            if (sourceUnit.UnitString() == targetUnit.UnitString())
            {
                return;
            }

            property.Value = new Quantity(property.Value, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMin = new Quantity(property.ValueMin, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMax = new Quantity(property.ValueMax, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMinWarn = new Quantity(property.ValueMinWarn, sourceUnit).ConvertTo(targetUnit).Value;
            property.ValueMaxWarn = new Quantity(property.ValueMaxWarn, sourceUnit).ConvertTo(targetUnit).Value;
            property.Unit = targetUnit.UnitString();
        }

        /// <summary>
        /// A null, blank or whitespace-only string, or "NONE", gives the shared dimensionless unit
        /// without touching the cache.
        /// </summary>
        public static PhysicalMeasure.Unit CreateUnitFromString(string unit)
        {
            if (string.IsNullOrWhiteSpace(unit) || unit.Equals("NONE"))
            {
                return PhysicalMeasure.Physics.dimensionless;
            }

            // Try get from cache.
            Unit targetUnit;
            // Check-then-add is not atomic: two threads can both parse the same string, TryAdd
            // keeps the first entry, and each thread returns its own parsed Unit. If Unit.Parse
            // throws, nothing is cached.
            if (!_unitsCache.TryGetValue(unit, out targetUnit))
            {
                // Try create.
                targetUnit = Unit.Parse(unit, null);
                _unitsCache.TryAdd(unit, targetUnit);
            }
            return targetUnit;
        }


        /// <summary>
        /// Maps a unit string to the text shown to users. The fixed-factor names and a few others
        /// come back as given, both cubic-feet-per-minute spellings become "cfm", and "kg/m3" gets
        /// the superscript form. Any other string is parsed and shown by its canonical
        /// UnitString().
        /// </summary>
        public static string GetDisplayUnit(string unit)
        {
            switch (unit)
            {
                case "Pa":
                case "kPa":
                case "W":
                case "l/h":
                case "in wg":
                case "ft wg":
                case "BTU/h":
                case "gpm":
                    return unit;
                case "ft3/min":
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
                   

                default:
                    return CreateUnitFromString(unit).UnitString();
            }

        }

        /// <summary>
        /// Picks the unit a value should be expressed in for the target system. Dimensionless units
        /// and K, Hz and Pa come back unchanged for every target, so values in those units are
        /// never converted by the generic path.
        /// </summary>
        internal static PhysicalMeasure.Unit GetTargetUnit(CYSADEXSystemOfUnits targetSystemOfUnits, PhysicalMeasure.Unit sourceUnit)
        {
            if (sourceUnit.IsDimensionless) return sourceUnit;

            string sourceString = sourceUnit.UnitString();
            if (sourceString == "K" || sourceString == "Hz" || sourceString == "Pa") return sourceUnit;

            // Convert
            Unit returnUnit = null;
            switch (targetSystemOfUnits)
            {
                case CYSADEXSystemOfUnits.SI:

                    // && binds tighter than ||, so a unit counts as Imperial when its own system
                    // is Imperial or when it is a combined unit with some Imperial part; only then
                    // is the reverse table consulted.
                    if (sourceUnit.SimpleSystem == Physics.Imperial_Units || sourceUnit is CombinedUnit && (sourceUnit as CombinedUnit).SomeSimpleSystem == Physics.Imperial_Units)
                    {
                        _IMPERIALtoSI.TryGetValue(sourceUnit.UnitString(), out returnUnit);
                    }
                    else if (sourceUnit.SimpleSystem == Physics.SI_Units)
                    {
                        returnUnit = sourceUnit;
                    }
                    else
                    {
                        throw new NotSupportedException("Source unit system.");
                    }

                    // A unit with no table entry, such as one whose UnitString differs from every
                    // key, is returned as it came in, and the caller sees no conversion.
                    if (returnUnit == null)
                    {
                        returnUnit = sourceUnit;
                    }

                    // For an SI target, litres per second become cubic metres per hour, while the
                    // None branch below does the opposite. So ft3/min maps to m3/h through the
                    // table; SI keeps it and None turns it into l/s.
                    if (returnUnit.ToString() == "l/s")
                    {
                        returnUnit = PhysicalMeasure.Unit.Parse("m³/h", null);
                    }

                    break;
                case CYSADEXSystemOfUnits.None:

                    if (sourceUnit.SimpleSystem == Physics.Imperial_Units || sourceUnit is CombinedUnit && (sourceUnit as CombinedUnit).SomeSimpleSystem == Physics.Imperial_Units)
                    {
                        _IMPERIALtoSI.TryGetValue(sourceUnit.UnitString(), out returnUnit);
                    }
                    else if (sourceUnit.SimpleSystem == Physics.SI_Units)
                    {
                        returnUnit = sourceUnit;
                    }
                    else
                    {
                        throw new NotSupportedException("Source unit system.");
                    }

                    if (returnUnit == null)
                    {
                        returnUnit = sourceUnit;
                    }
                    // Both spellings are checked so that a superscript-form unit that passed
                    // through unchanged is swapped too.
                    if (returnUnit.ToString() == "m³/h" || returnUnit.ToString() == "m3/h")
                    {
                        returnUnit = PhysicalMeasure.Unit.Parse("l/s", null);
                    }
                    break;
                case CYSADEXSystemOfUnits.Imperial:

                    // For an Imperial target, SI units and combined units with some SI part use
                    // the forward table: "mm" gives "in" and "kg/m3" gives "lb/ft3".
                    if (sourceUnit.SimpleSystem == Physics.SI_Units || sourceUnit is CombinedUnit && (sourceUnit as CombinedUnit).SomeSimpleSystem == Physics.SI_Units)
                    {
                        _SItoIMPERIAL.TryGetValue(sourceUnit.UnitString(), out returnUnit);
                    }
                    else if (sourceUnit.SimpleSystem == Physics.Imperial_Units)
                    {
                        returnUnit = sourceUnit;
                    }
                    else
                    {
                        throw new NotSupportedException("Source unit system.");
                    }

                    if (returnUnit == null)
                    {
                        returnUnit = sourceUnit;
                    }

                    break;
                default:
                    throw new NotSupportedException("Target unit system.");
            }
            return returnUnit;
        }
    }
}
