using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Xml;
using CYSADEX.Data.Product.Models;
using MessagePack;

namespace CYSADEX.Data.MakeProductDefinitions
{
    /// <summary>
    /// MakeProductDefinitions &lt;ProductDefinition.tsv&gt;: writes the definitions of the generic
    /// silencers (MS-2014 splitter silencer with casing, CF-2014 circular silencer) into the rows
    /// file, in both columns DataService reads: the MessagePack bytes and the DataContract XML, each
    /// as base64. Rows of other definitions stay as they are.
    /// </summary>
    internal static class Program
    {
        // The ids the silencer wizard, the calculation API and the drawings read (PropertiesPool).
        private static readonly Guid VolumeFlow = Guid.Parse("ba195867-7ccc-4932-0002-000000000001");
        private static readonly Guid Velocity = Guid.Parse("6081b04a-c475-4035-9622-bc56ec2b2995");
        private static readonly Guid Lwa = Guid.Parse("0c05e2a1-2e57-488d-a31a-1f5cbc379617");
        private static readonly Guid PressureDrop = Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf");
        private static readonly Guid Splitters = Guid.Parse("ba989c2f-fc79-4208-b717-4f0f09c16fb0");
        private static readonly Guid Width = Guid.Parse("511b9a74-3b43-4ba5-a930-ee4238ec4008");
        private static readonly Guid SlotWidth = Guid.Parse("2f073aab-a851-46e2-aa04-d7901892e9e9");
        private static readonly Guid Weight = Guid.Parse("c30b14be-66bd-44b0-9083-939c97bff89c");
        private static readonly Guid[] InsertionLoss =
        {
            Guid.Parse("5547a260-4897-4d9e-a7ba-b0423cc83794"), Guid.Parse("c38a8ff2-f70c-4ac3-8673-3ac0989c34cd"),
            Guid.Parse("918f903e-42f5-4ce1-9d29-40fb318c1f8f"), Guid.Parse("d72ea69d-2fb8-46f9-a272-9a9a71ac270d"),
            Guid.Parse("e87cba51-cfcd-444a-b96e-e2561a1fbb92"), Guid.Parse("0dc4a88d-93d6-46fa-8427-2c431815da7f"),
            Guid.Parse("fc33656e-45f1-4487-aed6-cb334a04c4c8"), Guid.Parse("10f0065a-f29a-4961-95e5-f09a4f7becf6"),
        };
        private static readonly string[] Octaves = { "63", "125", "250", "500", "1k", "2k", "4k", "8k" };
        private static readonly DateTime Changed = new DateTime(2024, 1, 1);

        private static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("MakeProductDefinitions <ProductDefinition.tsv>");
                return 1;
            }
            var definitions = new[] { SplitterSilencer(), CircularSilencer() };
            var ids = definitions.Select(d => d.Id.ToString()).ToList();
            var lines = File.ReadAllLines(args[0]).Where(l => !ids.Contains(l.Split('\t')[0])).ToList();
            lines.AddRange(definitions.Select(d => string.Join("\t", d.Id, ToMessagePack(d), ToXml(d), "2.0.0.0")));
            File.WriteAllLines(args[0], lines);
            return 0;
        }

        /// <summary>
        /// MS-2014, order code "MS-F/1200x600x1500/4x200/P": width, height and length (02/01-03),
        /// splitters (02/06) and their thickness (02/05). Pressure drop as the silencer library
        /// computes it for MSA from the SIL_AeroDynamicData coefficients, insertion loss fitted to
        /// the measured MSA values (slot width 100 mm, length 1000 mm), capped at 50 dB.
        /// </summary>
        private static ProductDefinitionData SplitterSilencer()
        {
            var d = new Definition(1, "MS-2014", "Splitter silencer with casing (generic product)", "D5D54E20-A1BE-4B1B-A982-09668FC75299");
            d.Input(VolumeFlow, "q", "Volume flow rate", "m³/h", 0, 3600, 50, 150000);
            d.Output(Width, "B", "Width", "mm", 0, "GetSignatureAsInt('02', '01')");
            d.Output(d.Next(), "H", "Height", "mm", 0, "GetSignatureAsInt('02', '02')");
            d.Output(d.Next(), "L", "Length", "mm", 0, "GetSignatureAsInt('02', '03')");
            d.Output(d.Next(), "T", "Splitter thickness", "mm", 0, "GetSignatureAsInt('02', '05')");
            d.Output(Splitters, "n", "Number of splitters", "", 0, "GetSignatureAsInt('02', '06')");
            d.Output(SlotWidth, "s", "Slot width", "mm", 0, "([B] - [n] * [T]) / [n]", "B:mm", "n:", "T:mm");
            d.Output(Velocity, "v", "Slot velocity", "m/s", 2, "[q] / 3600.0 / ([n] * [s] / 1000.0 * [H] / 1000.0)", "q:m³/h", "n:", "s:mm", "H:mm");
            d.Output(PressureDrop, "dp", "Pressure drop", "Pa", 1,
                "1.2 / 2.0 * Pow([q] / 3600.0 / ([B] / 1000.0 * [H] / 1000.0), 2)" +
                " * (if([T] >= 200, 0.9, 1.1) * Pow([s] / ([T] + [s]), if([T] >= 200, -2.0, -1.8))" +
                " + if([T] >= 200, 0.02, 0.025) * Pow([s] / ([T] + [s]), if([T] >= 200, -2.5, -2.2)) * [L] * ([s] + [H]) / (2.0 * [s] * [H]))",
                "q:m³/h", "B:mm", "H:mm", "L:mm", "T:mm", "s:mm");
            d.Output(Weight, "m", "Weight", "kg", 1, "7.85 * 2.0 * ([B] + [H]) * [L] / 1000000.0 + 100.0 * [n] * [T] * [H] * [L] / 1000000000.0", "B:mm", "H:mm", "L:mm", "n:", "T:mm");
            d.Acoustics("56.6 * Log10([v]) - 0.5 * Log10(1.3 * Max([dp], 1.0)) + 10.0 * Log10([B] / 1000.0 * [H] / 1000.0) - 12.7",
                new[] { "v:m/s", "dp:Pa", "B:mm", "H:mm" },
                f => $"Min(50.0, if([T] >= 200, {F(Thick[f])}, {F(Thin[f])}) * [L] / 1000.0 * Pow(100.0 / [s], 0.7))",
                "T:mm", "L:mm", "s:mm");
            return d.Data;
        }

        private static readonly double[] Thin = { 3.0, 6.0, 13.0, 25.0, 33.0, 30.0, 22.0, 16.0 };
        private static readonly double[] Thick = { 6.0, 11.0, 20.0, 30.0, 35.0, 30.0, 22.0, 16.0 };

        /// <summary>
        /// CF-2014, order code "CF-A/200x1000": nominal diameter (02/01) and length (02/03), 50 mm
        /// insulation. Pressure drop and sound power as the silencer library computes them for its
        /// circular series, insertion loss fitted to the measured circular values (diameter 200
        /// mm, length 1000 mm, 50 mm insulation).
        /// </summary>
        private static ProductDefinitionData CircularSilencer()
        {
            var d = new Definition(2, "CF-2014", "Circular silencer (generic product)", "90BCC0ED-B80C-49E6-B17F-6F3DF92F9112");
            d.Input(VolumeFlow, "q", "Volume flow rate", "m³/h", 0, 720, 20, 20000);
            d.Output(SlotWidth, "d", "Nominal diameter", "mm", 0, "GetSignatureAsInt('02', '01')");
            d.Output(d.Next(), "L", "Length", "mm", 0, "GetSignatureAsInt('02', '03')");
            d.Output(Width, "D", "Outer diameter", "mm", 0, "[d] + 100.0", "d:mm");
            d.Output(Velocity, "v", "Air velocity", "m/s", 2, "[q] / 3600.0 / (3.14159265 * Pow([d] / 1000.0, 2) / 4.0)", "q:m³/h", "d:mm");
            d.Output(PressureDrop, "dp", "Pressure drop", "Pa", 1, "0.9 * Pow([v], 2) * [L] / 1000.0", "v:m/s", "L:mm");
            d.Output(Weight, "m", "Weight", "kg", 1, "3.14159265 * [D] * [L] / 1000000.0 * 6.3 + 3.14159265 * 50.0 * ([d] + 50.0) * [L] / 1000000000.0 * 100.0", "D:mm", "d:mm", "L:mm");
            d.Acoustics("7.0 + 50.0 * Log10([v]) + 10.0 * Log10(Pow([d] / 1000.0, 2) * 0.785)",
                new[] { "v:m/s", "d:mm" },
                f => $"Min(50.0, {F(Circular[f])} * [L] / 1000.0 * Pow(200.0 / [d], 0.7))",
                "L:mm", "d:mm");
            return d.Data;
        }

        private static readonly double[] Circular = { 3.0, 6.0, 12.0, 22.0, 30.0, 28.0, 20.0, 14.0 };

        private static string F(double value) => value.ToString("0.0", System.Globalization.CultureInfo.InvariantCulture);

        private static string ToMessagePack(ProductDefinitionData definition) =>
            Convert.ToBase64String(MessagePackSerializer.Serialize(definition));

        private static string ToXml(ProductDefinitionData definition)
        {
            var text = new StringWriter();
            using (var writer = XmlWriter.Create(text))
                new DataContractSerializer(typeof(ProductDefinitionData)).WriteObject(writer, definition);
            return Convert.ToBase64String(Encoding.UTF8.GetBytes(text.ToString()));
        }

        /// <summary>
        /// One definition with its two property sets (dimensions and air, acoustics) and one
        /// strategy under the id the wizard's configuration names, in which each output property
        /// takes its formula.
        /// </summary>
        private sealed class Definition
        {
            private readonly int _product;
            private int _count;
            private readonly TechnicalPropertySetDefinitionData _air, _acoustics;
            private readonly StrategyDefinitionData _strategy;
            private readonly StrategyTechnicalPropertySetDefinitionData _strategyAir, _strategyAcoustics;

            internal ProductDefinitionData Data { get; }

            internal Definition(int product, string name, string description, string strategyId)
            {
                _product = product;
                _air = Set<TechnicalPropertySetDefinitionData>("Silencer");
                _air.TechnicalProperties = new List<TechnicalPropertyDefinitionData>();
                _air.Type = 1;
                _acoustics = Set<TechnicalPropertySetDefinitionData>("Acoustics");
                _acoustics.TechnicalProperties = new List<TechnicalPropertyDefinitionData>();
                _acoustics.Type = 3;
                _strategy = Set<StrategyDefinitionData>("Default", Guid.Parse(strategyId));
                _strategy.StrategyDataLoaders = new List<StrategyDataLoaderDefinitionData>();
                _strategy.StrategyFormulas = new List<StrategyFormulaDefinitionData>();
                _strategyAir = StrategySet(_air, 0);
                _strategyAcoustics = StrategySet(_acoustics, 1);
                _strategy.StrategyTechnicalPropertySets = new List<StrategyTechnicalPropertySetDefinitionData> { _strategyAir, _strategyAcoustics };
                Data = Set<ProductDefinitionData>(name, Guid.Parse($"00000016-{product:D4}-4000-8000-000000000001"));
                Data.Description = description;
                Data.TechnicalPropertySets = new List<TechnicalPropertySetDefinitionData> { _air, _acoustics };
                Data.Formulas = new List<FormulaDefinitionData>();
                Data.Loaders = new List<DataLoaderDefinitionData>();
                Data.Strategies = new List<StrategyDefinitionData> { _strategy };
                Data.StrategyId = _strategy.Id;
            }

            internal Guid Next() => Guid.Parse($"00000016-{_product:D4}-4000-8000-{++_count + 100:D12}");

            private T Set<T>(string name, Guid? id = null) where T : DefinitionDataBase, new() =>
                new T { Id = id ?? Next(), Name = name, LastChangeDateTime = Changed };

            private StrategyTechnicalPropertySetDefinitionData StrategySet(TechnicalPropertySetDefinitionData set, int sort)
            {
                var strategySet = Set<StrategyTechnicalPropertySetDefinitionData>(null);
                strategySet.TechnicalPropertySetId = set.Id;
                strategySet.Sort = sort;
                strategySet.StrategyTechnicalProperties = new List<StrategyTechnicalPropertyDefinitionData>();
                return strategySet;
            }

            private TechnicalPropertyDefinitionData Add(TechnicalPropertySetDefinitionData set, Guid id, string symbol, string name, string unit, int precision, int mode)
            {
                var property = new TechnicalPropertyDefinitionData
                {
                    Id = id, Name = name, Symbol = symbol, Unit = unit, Precision = precision, Mode = mode, Relevance = 1,
                    ValueMinInclusive = true, ValueMaxInclusive = true, LastChangeDateTime = Changed,
                };
                set.TechnicalProperties.Add(property);
                var strategySet = set == _air ? _strategyAir : _strategyAcoustics;
                var strategyProperty = Set<StrategyTechnicalPropertyDefinitionData>(null);
                strategyProperty.TechnicalPropertyId = id;
                strategyProperty.Mode = mode;
                strategyProperty.Relevance = 1;
                strategyProperty.Sort = strategySet.StrategyTechnicalProperties.Count;
                strategyProperty.StrategyId = _strategy.Id;
                strategySet.StrategyTechnicalProperties.Add(strategyProperty);
                return property;
            }

            /// <summary>
            /// The volume flow: an internal property, whose formula gives the default only while
            /// no value is set (the wizard and the calculation API set it).
            /// </summary>
            internal void Input(Guid id, string symbol, string name, string unit, int precision, double value, double min, double max)
            {
                var property = Add(_air, id, symbol, name, unit, precision, 1);
                property.ValueMin = min;
                property.ValueMax = max;
                Formula(property, F(value));
            }

            /// <summary>Parameters as "symbol:unit", the unit the formula takes the value in.</summary>
            internal void Output(Guid id, string symbol, string name, string unit, int precision, string expression, params string[] parameters) =>
                Formula(Add(_air, id, symbol, name, unit, precision, 3), expression, parameters);

            /// <summary>
            /// The sound power level and the insertion loss per octave. An insertion loss shows as
            /// it is: its lower threshold is 0, where a level in dB shows below 15 as "&lt; 15".
            /// </summary>
            internal void Acoustics(string lwa, string[] lwaParameters, Func<int, string> insertionLoss, params string[] parameters)
            {
                Formula(Add(_acoustics, Lwa, "LWA", "Sound power level", "dB(A)", 0, 3), lwa, lwaParameters);
                for (var f = 0; f < 8; f++)
                {
                    var property = Add(_acoustics, InsertionLoss[f], "IL" + Octaves[f], "Insertion loss " + Octaves[f] + "Hz", "dB", 1, 3);
                    Formula(property, insertionLoss(f), parameters);
                    Formula(property, "0.0", ThresholdLower);
                }
            }

            private const int ThresholdLower = 9;

            private void Formula(TechnicalPropertyDefinitionData target, string expression, params string[] parameters) =>
                Formula(target, expression, 0, parameters);

            private void Formula(TechnicalPropertyDefinitionData target, string expression, int targetValue, params string[] parameters)
            {
                var all = Data.TechnicalPropertySets.SelectMany(s => s.TechnicalProperties).ToList();
                var formula = Set<FormulaDefinitionData>(target.Name);
                formula.Expression = expression;
                formula.Unit = target.Unit;
                formula.Parameters = parameters.Select(p => p.Split(':')).Select(p =>
                {
                    var parameter = Set<FormulaParameterDefinitionData>(null);
                    parameter.TechnicalPropertyId = all.Single(tp => tp.Symbol == p[0]).Id;
                    parameter.Unit = p[1];
                    return parameter;
                }).ToList();
                Data.Formulas.Add(formula);
                var strategyFormula = Set<StrategyFormulaDefinitionData>(null);
                strategyFormula.FormulaId = formula.Id;
                strategyFormula.TechnicalPropertyId = target.Id;
                strategyFormula.Target = targetValue;
                _strategy.StrategyFormulas.Add(strategyFormula);
            }
        }
    }
}
