// Stand-in for the PhysicalMeasure library (units and quantities): the unit systems, the known
// units and prefixes, and the parser that reads unit strings such as "m³/h" or "kg*m^-1*s^-1".
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace PhysicalMeasure
{
    public class Physics
    {
        public static readonly IUnitSystem SI_Units = new UnitSystem("SI");
        public static readonly IUnitSystem Imperial_Units = new UnitSystem("Imperial");

        private static readonly Dictionary<string, NamedUnit> _units = new Dictionary<string, NamedUnit>();

        private static readonly Dictionary<string, double> _prefixes = new Dictionary<string, double>
        {
            { "da", 1e1 }, { "h", 1e2 }, { "k", 1e3 }, { "K", 1e3 }, { "M", 1e6 }, { "G", 1e9 }, { "T", 1e12 },
            { "d", 1e-1 }, { "c", 1e-2 }, { "m", 1e-3 }, { "µ", 1e-6 }, { "u", 1e-6 }, { "n", 1e-9 }, { "p", 1e-12 }
        };

        private static sbyte[] Dim(int length = 0, int mass = 0, int time = 0, int current = 0, int temperature = 0, int amount = 0, int luminous = 0)
            => new[] { (sbyte)length, (sbyte)mass, (sbyte)time, (sbyte)current, (sbyte)temperature, (sbyte)amount, (sbyte)luminous };

        private static NamedUnit Add(string symbol, IUnitSystem system, sbyte[] exponents, double factor, double offset = 0)
        {
            var unit = new NamedUnit(symbol, system, exponents, factor, offset);
            _units[symbol] = unit;
            return unit;
        }

        public static readonly Unit dimensionless = new CombinedUnit(Enumerable.Empty<PrefixedUnitExponent>());

        public static readonly Unit[] SI_BaseUnits;
        public static readonly Unit[] Imperial_BaseUnits;

        public static readonly UnitLookup UnitSystems = new UnitLookup();

        static Physics()
        {
            var si = SI_Units;
            var m = Add("m", si, Dim(length: 1), 1);
            var g = Add("g", si, Dim(mass: 1), 1e-3);
            var s = Add("s", si, Dim(time: 1), 1);
            var a = Add("A", si, Dim(current: 1), 1);
            var k = Add("K", si, Dim(temperature: 1), 1);
            var mol = Add("mol", si, Dim(amount: 1), 1);
            var cd = Add("cd", si, Dim(luminous: 1), 1);
            Add("min", si, Dim(time: 1), 60);
            Add("h", si, Dim(time: 1), 3600);
            Add("d", si, Dim(time: 1), 86400);
            Add("Hz", si, Dim(time: -1), 1);
            Add("N", si, Dim(length: 1, mass: 1, time: -2), 1);
            Add("Nm", si, Dim(length: 2, mass: 1, time: -2), 1);
            Add("Pa", si, Dim(length: -1, mass: 1, time: -2), 1);
            Add("bar", si, Dim(length: -1, mass: 1, time: -2), 1e5);
            Add("J", si, Dim(length: 2, mass: 1, time: -2), 1);
            Add("Wh", si, Dim(length: 2, mass: 1, time: -2), 3600);
            Add("W", si, Dim(length: 2, mass: 1, time: -3), 1);
            Add("V", si, Dim(length: 2, mass: 1, time: -3, current: -1), 1);
            Add("l", si, Dim(length: 3), 1e-3);
            Add("L", si, Dim(length: 3), 1e-3);
            Add("°C", si, Dim(temperature: 1), 1, 273.15);
            Add("%", si, Dim(), 0.01);
            Add("dB", si, Dim(), 1);
            Add("dB(A)", si, Dim(), 1);

            var imp = Imperial_Units;
            var ft = Add("ft", imp, Dim(length: 1), 0.3048);
            Add("in", imp, Dim(length: 1), 0.0254);
            Add("yd", imp, Dim(length: 1), 0.9144);
            Add("mi", imp, Dim(length: 1), 1609.344);
            var lb = Add("lb", imp, Dim(mass: 1), 0.45359237);
            Add("gal", imp, Dim(length: 3), 3.785411784e-3);
            Add("BTU", imp, Dim(length: 2, mass: 1, time: -2), 1055.05585262);
            Add("psi", imp, Dim(length: -1, mass: 1, time: -2), 6894.757293168);
            var rankine = Add("°R", imp, Dim(temperature: 1), 5.0 / 9.0);
            Add("°F", imp, Dim(temperature: 1), 5.0 / 9.0, 459.67 * 5.0 / 9.0);

            SI_BaseUnits = new NamedUnit[] { m, g, s, a, k, mol, cd }
                .Select(u => (Unit)new PrefixedUnit(new PrefixedUnitExponent(u == g ? "k" : "", u, 1))).ToArray();
            Imperial_BaseUnits = new NamedUnit[] { ft, lb, s, a, rankine, mol, cd }
                .Select(u => (Unit)new PrefixedUnit(new PrefixedUnitExponent("", u, 1))).ToArray();
        }

        internal static double PrefixFactor(string prefix)
            => string.IsNullOrEmpty(prefix) ? 1 : _prefixes[prefix];

        /// <summary>The named unit and prefix a symbol stands for: a known symbol first, else a prefix before one.</summary>
        internal static bool TryResolve(string symbol, out string prefix, out NamedUnit unit)
        {
            prefix = "";
            if (_units.TryGetValue(symbol, out unit)) return true;
            foreach (var p in _prefixes.Keys.OrderByDescending(p => p.Length))
            {
                if (symbol.Length > p.Length && symbol.StartsWith(p, StringComparison.Ordinal)
                    && _units.TryGetValue(symbol.Substring(p.Length), out unit) && unit.Offset == 0)
                {
                    prefix = p == "K" ? "k" : p == "u" ? "µ" : p;
                    return true;
                }
            }
            unit = null;
            return false;
        }

        private const string SuperscriptDigits = "⁰¹²³⁴⁵⁶⁷⁸⁹";

        internal static string Superscript(int value)
            => new string(value.ToString(CultureInfo.InvariantCulture).Select(c => SuperscriptDigits[c - '0']).ToArray());

        internal static int SuperscriptValue(char c) => SuperscriptDigits.IndexOf(c);
    }

    /// <summary>
    /// Reads a unit string: symbols joined by '*', '·' or '/', each followed by an optional power
    /// ("m3", "m³", "s^-1", "m⁻¹"). A '/' divides by the one symbol after it.
    /// </summary>
    internal static class UnitParser
    {
        public static Unit Parse(string text)
        {
            if (text == null) throw new ArgumentNullException(nameof(text));
            var input = text.Trim();
            if (input.Length == 0) return Physics.dimensionless;

            var terms = new List<PrefixedUnitExponent>();
            int pos = 0;
            bool divide = false;
            while (pos < input.Length)
            {
                int start = pos;
                while (pos < input.Length && IsSymbolChar(input[pos])) pos++;
                var symbol = input.Substring(start, pos - start).Trim();
                if (symbol.Length == 0 || !Physics.TryResolve(symbol, out var prefix, out var unit))
                    throw new FormatException($"Unknown unit '{symbol}' in '{text}'.");

                int exponent = ReadExponent(input, ref pos, text);
                terms.Add(new PrefixedUnitExponent(prefix, unit, (sbyte)(divide ? -exponent : exponent)));

                if (pos >= input.Length) break;
                char op = input[pos++];
                if (op == '/') divide = true;
                else if (op == '*' || op == '·' || op == ' ') divide = false;
                else throw new FormatException($"Unexpected '{op}' in '{text}'.");
            }
            return Unit.Combine(terms);
        }

        private static bool IsSymbolChar(char c)
            => !(char.IsDigit(c) || c == '^' || c == '*' || c == '·' || c == '/' || c == '-' || c == ' ' || c == '⁻'
                 || Physics.SuperscriptValue(c) >= 0);

        private static int ReadExponent(string input, ref int pos, string text)
        {
            if (pos >= input.Length) return 1;
            if (input[pos] == '^') pos++;
            int sign = 1;
            if (pos < input.Length && (input[pos] == '-' || input[pos] == '⁻')) { sign = -1; pos++; }
            int value = 0, digits = 0;
            while (pos < input.Length)
            {
                int digit = char.IsDigit(input[pos]) ? input[pos] - '0' : Physics.SuperscriptValue(input[pos]);
                if (digit < 0) break;
                value = value * 10 + digit;
                digits++;
                pos++;
            }
            if (digits == 0)
            {
                if (sign < 0) throw new FormatException($"Missing power in '{text}'.");
                return 1;
            }
            return sign * value;
        }
    }
}
