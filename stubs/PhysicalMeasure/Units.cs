// Stand-in for the PhysicalMeasure library (units and quantities): the members the program calls,
// with real unit parsing, arithmetic and conversion through each unit's factor to SI base units.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace PhysicalMeasure
{
    /// <summary>The seven base dimensions, in the order of a unit's exponent array.</summary>
    public enum BaseUnitType
    {
        Length = 0,
        Mass = 1,
        Time = 2,
        ElectricCurrent = 3,
        ThermodynamicTemperature = 4,
        AmountOfSubstance = 5,
        LuminousIntensity = 6
    }

    public interface IUnitSystem
    {
        string Name { get; }
    }

    public class UnitSystem : IUnitSystem
    {
        public UnitSystem(string name) { Name = name; }
        public string Name { get; }
        public override string ToString() => Name;
    }

    /// <summary>A named unit: its symbol, system, dimension exponents and factor (and offset) to SI base units.</summary>
    public class NamedUnit
    {
        public NamedUnit(string symbol, IUnitSystem system, sbyte[] exponents, double factor, double offset = 0)
        {
            Symbol = symbol; System = system; Exponents = exponents; Factor = factor; Offset = offset;
        }
        public string Symbol { get; }
        public IUnitSystem System { get; }
        public sbyte[] Exponents { get; }
        public double Factor { get; }
        public double Offset { get; }
        public override string ToString() => Symbol;
    }

    public interface IPrefixedUnitExponent
    {
        NamedUnit Unit { get; }
        string Prefix { get; }
        sbyte Exponent { get; }
        /// <summary>The dimension exponents of this term (the unit's raised to the term's power).</summary>
        sbyte[] Exponents { get; }
    }

    public interface IPrefixedUnitExponentList : IEnumerable<IPrefixedUnitExponent>
    {
    }

    public class PrefixedUnitExponent : IPrefixedUnitExponent
    {
        public PrefixedUnitExponent(string prefix, NamedUnit unit, sbyte exponent)
        {
            Prefix = prefix ?? ""; Unit = unit; Exponent = exponent;
        }
        public NamedUnit Unit { get; }
        public string Prefix { get; }
        public sbyte Exponent { get; }
        public sbyte[] Exponents => Unit.Exponents.Select(e => (sbyte)(e * Exponent)).ToArray();
        internal double Factor => Math.Pow(Physics.PrefixFactor(Prefix) * Unit.Factor, Exponent);

        public override string ToString()
        {
            var power = Math.Abs((int)Exponent);
            return Prefix + Unit.Symbol + (power == 1 ? "" : Physics.Superscript(power));
        }
    }

    public class PrefixedUnitExponentList : List<IPrefixedUnitExponent>, IPrefixedUnitExponentList
    {
        public PrefixedUnitExponentList(IEnumerable<IPrefixedUnitExponent> items) : base(items) { }
    }

    /// <summary>A unit: a product of prefixed named units raised to whole powers.</summary>
    public abstract class Unit
    {
        internal abstract IReadOnlyList<PrefixedUnitExponent> Terms { get; }

        public sbyte[] Exponents
        {
            get
            {
                var result = new sbyte[7];
                foreach (var term in Terms)
                    for (int i = 0; i < 7; i++) result[i] += term.Exponents[i];
                return result;
            }
        }

        /// <summary>Factor from this unit to the coherent SI unit of its dimension.</summary>
        public double FactorToSI => Terms.Aggregate(1.0, (f, t) => f * t.Factor);

        public bool IsDimensionless => Exponents.All(e => e == 0);

        /// <summary>The one system all terms belong to, or null when they are mixed.</summary>
        public virtual IUnitSystem SimpleSystem
        {
            get
            {
                var systems = Terms.Select(t => t.Unit.System).Where(s => s != null).Distinct().ToList();
                return systems.Count == 1 ? systems[0] : (Terms.Count == 0 ? Physics.SI_Units : null);
            }
        }

        public static Unit Parse(string unitString) => Parse(unitString, null);

        public static Unit Parse(string unitString, IFormatProvider formatProvider)
        {
            return UnitParser.Parse(unitString);
        }

        public Unit CombineMultiply(Unit other) => Combine(Terms.Concat(other.Terms));

        public Unit CombineDivide(Unit other)
            => Combine(Terms.Concat(other.Terms.Select(t => new PrefixedUnitExponent(t.Prefix, t.Unit, (sbyte)-t.Exponent))));

        public static Unit operator *(Unit a, Unit b) => a.CombineMultiply(b);
        public static Unit operator /(Unit a, Unit b) => a.CombineDivide(b);

        internal static Unit Combine(IEnumerable<PrefixedUnitExponent> terms)
        {
            // Terms of the same prefixed unit are merged; a term raised to zero drops out.
            var merged = new List<PrefixedUnitExponent>();
            foreach (var term in terms)
            {
                var index = merged.FindIndex(m => m.Unit == term.Unit && m.Prefix == term.Prefix);
                if (index < 0) merged.Add(term);
                else merged[index] = new PrefixedUnitExponent(term.Prefix, term.Unit, (sbyte)(merged[index].Exponent + term.Exponent));
            }
            merged.RemoveAll(m => m.Exponent == 0);
            if (merged.Count == 1 && merged[0].Exponent == 1) return new PrefixedUnit(merged[0]);
            return new CombinedUnit(merged);
        }

        public string UnitString()
        {
            var numerators = Terms.Where(t => t.Exponent > 0).Select(t => t.ToString()).ToList();
            var denominators = Terms.Where(t => t.Exponent < 0).Select(t => t.ToString()).ToList();
            var text = numerators.Count == 0 ? (denominators.Count == 0 ? "" : "1") : string.Join("·", numerators);
            if (denominators.Count == 1) text += "/" + denominators[0];
            else if (denominators.Count > 1) text += "/(" + string.Join("·", denominators) + ")";
            return text;
        }

        public string ReducedUnitString() => UnitString();

        public override string ToString() => UnitString();
    }

    /// <summary>One named unit with an optional prefix, such as km or ft.</summary>
    public class PrefixedUnit : Unit
    {
        private readonly PrefixedUnitExponent _term;
        public PrefixedUnit(PrefixedUnitExponent term) { _term = term; }
        internal override IReadOnlyList<PrefixedUnitExponent> Terms => new[] { _term };
        public string Symbol => _term.ToString();
        internal double Offset => _term.Unit.Offset;
    }

    public class CombinedUnit : Unit
    {
        private readonly List<PrefixedUnitExponent> _terms;
        public CombinedUnit(IEnumerable<PrefixedUnitExponent> terms) { _terms = terms.ToList(); }
        internal override IReadOnlyList<PrefixedUnitExponent> Terms => _terms;

        public IPrefixedUnitExponentList Numerators
            => new PrefixedUnitExponentList(_terms.Where(t => t.Exponent > 0));

        public IPrefixedUnitExponentList Denominators
            => new PrefixedUnitExponentList(_terms.Where(t => t.Exponent < 0)
                .Select(t => new PrefixedUnitExponent(t.Prefix, t.Unit, (sbyte)-t.Exponent)));

        /// <summary>The system of the first term that belongs to one.</summary>
        public IUnitSystem SomeSimpleSystem => _terms.Select(t => t.Unit.System).FirstOrDefault(s => s != null);
    }

    /// <summary>A value with its unit.</summary>
    public class Quantity
    {
        public Quantity(double value, Unit unit)
        {
            Value = value;
            Unit = unit ?? Physics.dimensionless;
        }

        public double Value { get; }
        public Unit Unit { get; }

        /// <summary>
        /// The value in another unit of the same dimension. A lone temperature unit converts as a
        /// temperature (with its zero point); inside a combined unit it counts as a difference.
        /// </summary>
        public Quantity ConvertTo(Unit targetUnit)
        {
            if (!Unit.Exponents.SequenceEqual(targetUnit.Exponents))
                throw new ArgumentException($"Cannot convert {Unit} to {targetUnit}: the dimensions differ.");
            double sourceOffset = (Unit as PrefixedUnit)?.Offset ?? 0;
            double targetOffset = (targetUnit as PrefixedUnit)?.Offset ?? 0;
            double si = Value * Unit.FactorToSI + sourceOffset;
            return new Quantity((si - targetOffset) / targetUnit.FactorToSI, targetUnit);
        }

        public override string ToString() => Value.ToString(CultureInfo.InvariantCulture) + " " + Unit;
    }

    /// <summary>Looks units up by symbol.</summary>
    public class UnitLookup
    {
        public Unit UnitFromSymbol(string symbol) => UnitParser.Parse(symbol);
    }
}
