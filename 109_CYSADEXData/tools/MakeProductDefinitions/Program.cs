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
    /// silencers (MS-2014 splitter silencer with casing, CF-2014 circular silencer) and of the
    /// generic air diffusers and chilled beams that the room wizards' configurations name and of the
    /// lab controllers that the lab-control room wizard adds and of the VAV terminal unit the
    /// product-wizard search calculates into the
    /// rows file, in both columns DataService reads: the MessagePack bytes and the DataContract XML, each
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
            var definitions = new[] { SplitterSilencer(), CircularSilencer() }
                .Concat(RoomWizardSeries.Select((serie, i) => AirDiffuser(3 + i, serie)))
                .Concat(ChilledBeamSeries.Select((serie, i) => ChilledBeam(40 + i, serie)))
                .Concat(LabControllerSeries.Select((serie, i) => LabController(63 + i, serie)))
                .Concat(new[] { VariableAirVolumeUnit(), VariableVolumeFlowController() }).ToArray();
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

        // The ids the air-diffuser room wizard reads (PropertiesPool).
        private static readonly Guid DistanceA = Guid.Parse("ba195867-7ccc-4932-0002-000000000002");
        private static readonly Guid DistanceH1 = Guid.Parse("ba195867-7ccc-4932-0002-000000000003");
        private static readonly Guid DistanceX = Guid.Parse("ba195867-7ccc-4932-0002-000000000004");
        private static readonly Guid DistanceB = Guid.Parse("d20a29d9-5ac9-4643-87f6-428fb9fbe7b8");
        private static readonly Guid DeltaT = Guid.Parse("ba195867-7ccc-4932-0002-000000000007");
        private static readonly Guid LwA0Degree = Guid.Parse("ba195867-7ccc-4932-2002-000000015938");
        private static readonly Guid LwNC0Degree = Guid.Parse("ba195867-7ccc-4932-2002-000000015939");
        private static readonly Guid DeltaPt0Degree = Guid.Parse("2d99b5ea-09b1-4a6c-9086-50426ffee6cf");
        private static readonly Guid VH1 = Guid.Parse("ba195867-7ccc-4932-9999-000000000001");
        private static readonly Guid DeltaTh1 = Guid.Parse("ba195867-7ccc-4932-9999-000000000002");
        private static readonly Guid VL = Guid.Parse("ba195867-7ccc-4932-9999-000000000003");
        private static readonly Guid DeltaTL = Guid.Parse("ba195867-7ccc-4932-9999-000000000004");
        private static readonly Guid ActiveLength = Guid.Parse("4dad14c7-f8db-4ed3-aa91-9afa1e8f19a0");
        private static readonly Guid NumberOfSlots = Guid.Parse("4fbebdac-4b53-4bc9-85ab-637d3b2c86a8");

        /// <summary>
        /// The series the room wizard's configurations name (105's ProductConfigurationsHelper):
        /// the part and option of the size the wizard lays out, the share of the face that is free
        /// area (of a slot diffuser: the free width of a slot in m), and the single-row and
        /// multi-row strategies.
        /// </summary>
        private static readonly (string Serie, string Part, string Option, double FreeArea, string Single, string Multi)[] RoomWizardSeries =
        {
            ("AIRNAMIC-2014", "02", "01", 0.12, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("FD-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("RFD-2014", "02", "02", 0.1, "e4018b97-d7ff-4656-89af-0cafee2cb53d", "21c3d4dc-c5b5-4138-b9c9-18f4aed8bbe1"),
            ("TDF-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("TDV-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("VDW-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("XARTO-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("TID-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("WD-2014", "02", "01", 0.1, "ba195867-7ccc-4932-b232-000000000001", "1853afa9-ca3d-45f3-ab3b-1359be9de30d"),
            ("Orion-LS-2014", "02", "01", 0.1, "b00263a5-ea82-4a17-b857-e5a88579d827", "890f2c8f-7d17-4575-ba49-e20d57764fef"),
            ("Orion-LL-2014", "03", "05", 0.1, "769c70d6-a6cc-4b4e-89f4-2b6ab0d2d509", "0bc5f961-5215-4762-9862-7e4bd095dfd7"),
            ("Orion-OL-2014", "03", "05", 0.1, "769c70d6-a6cc-4b4e-89f4-2b6ab0d2d509", "0bc5f961-5215-4762-9862-7e4bd095dfd7"),
            ("Orion-OS-2014", "02", "01", 0.1, "b00263a5-ea82-4a17-b857-e5a88579d827", "890f2c8f-7d17-4575-ba49-e20d57764fef"),
            ("ADLR-2014", "02", "02", 0.1, "af515597-1c2b-4348-9149-f2248f986fa2", null),
            ("ADLQ-2014", "02", "01", 0.13, "af515597-1c2b-4348-9149-f2248f986fa2", null),
            ("DLQ-2014", "02", "01", 0.1, "af515597-1c2b-4348-9149-f2248f986fa2", null),
            ("DLQL-2014", "02", "01", 0.1, "af515597-1c2b-4348-9149-f2248f986fa2", null),
            ("DLQ-AK-2014", "02", "01", 0.1, "af515597-1c2b-4348-9149-f2248f986fa2", null),
            ("Orion-PTVL-2014", "03", "05", 0.1, "fcf3ff27-0d53-4152-bab9-733435f0fe3e", null),
            ("DD-2014", "02", "01", 0.1, "26337657-fbe3-4597-83c2-9dba4a3b53e2", null),
            ("ADT-2014", "02", "01", 0.1, "5408390d-8e27-42e8-b33e-184edfe5eb3f", null),
            ("Tellus-LOEV-2014", "02", "01", 0.1, "fcf3ff27-0d53-4152-bab9-733435f0fe3e", null),
            ("Tellus-LV-2014", "02", "01", 0.1, "a2cf6a6f-1e19-4f49-92c5-b1508e692dc9", null),
            ("PL18-2014", "02", "02", 0.1, "622682B7-5253-4917-96B9-4F30C48F5606", null),
            ("PL35-2014", "02", "02", 0.1, "622682B7-5253-4917-96B9-4F30C48F5606", null),
            ("PL50-2014", "02", "02", 0.1, "622682B7-5253-4917-96B9-4F30C48F5606", null),
            ("VSD15-2014", "02", "01", 0.02, "A99279F2-E8C5-469C-98A7-F5605ACE92C4", "C2A046A9-8C91-4645-8593-97F26DD3B218"),
            ("VSD35-2014", "02", "01", 0.03, "A99279F2-E8C5-469C-98A7-F5605ACE92C4", "C2A046A9-8C91-4645-8593-97F26DD3B218"),
            ("VSD50-2014", "02", "01", 0.04, "A99279F2-E8C5-469C-98A7-F5605ACE92C4", "C2A046A9-8C91-4645-8593-97F26DD3B218"),
        };

        /// <summary>
        /// An air diffuser, order code such as "DLQ/600": the size option gives the free area.
        /// Volume flow per diffuser, the distances A (between diffusers), H1 (ceiling to the
        /// occupied zone) and X (to the wall) and the supply temperature difference are the
        /// wizard's inputs; B follows A. The jet along the ceiling decays with its path to the
        /// occupied zone: half the spacing plus H1 between two diffusers, the wall distance plus
        /// H1 at the wall. A slot diffuser (VSD..., order code such as "VSD35-2/1050": slots 01/01,
        /// length 02/01) blows through its slots along the active length, 50 mm less than its
        /// length; the wizard reads both and takes the volume flow per metre of active length (20 to
        /// 400 m³/h). Its flat jet clings to the ceiling and slows sooner.
        /// </summary>
        private static ProductDefinitionData AirDiffuser(int product, (string Serie, string Part, string Option, double FreeArea, string Single, string Multi) serie)
        {
            var d = new Definition(product, serie.Serie, "Air diffuser (generic product)", serie.Single);
            var slot = serie.Serie.StartsWith("VSD");
            var jet = slot ? "0.8" : "1.2";
            d.Input(VolumeFlow, "q", "Volume flow rate", "m³/h", 0, slot ? 100 : 300, slot ? 20 : 30, slot ? 400 : 1200);
            d.Input(DistanceA, "A", "Distance A", "m", 2, 3, 0.6, 12);
            d.Input(DistanceH1, "H1", "Distance H1", "m", 2, 1.2, 0.5, 6);
            d.Input(DistanceX, "X", "Distance X", "m", 2, 1, 0.3, 6);
            d.Input(DeltaT, "dT", "Temperature difference", "K", 1, -6, -12, 10);
            d.Output(DistanceB, "B", "Distance B", "m", 2, "[A]", "A:m");
            if (slot)
            {
                d.Output(NumberOfSlots, "n", "Number of slots", "", 0, serie.Serie == "VSD15-2014" ? "1" : "GetSignatureAsInt('01', '01')");
                d.Output(d.Next(), "L", "Length", "mm", 0, $"GetSignatureAsInt('{serie.Part}', '{serie.Option}')");
                d.Output(ActiveLength, "La", "Active length", "mm", 0, "[L] - 50.0", "L:mm");
                d.Output(d.Next(), "Ae", "Free area", "m²", 4, $"[n] * {serie.FreeArea.ToString(System.Globalization.CultureInfo.InvariantCulture)} * [La] / 1000.0", "n:", "La:mm");
            }
            else
            {
                d.Output(d.Next(), "D", "Nominal size", "mm", 0, $"GetSignatureAsInt('{serie.Part}', '{serie.Option}')");
                d.Output(d.Next(), "Ae", "Free area", "m²", 4, $"{serie.FreeArea.ToString(System.Globalization.CultureInfo.InvariantCulture)} * Pow([D] / 1000.0, 2)", "D:mm");
            }
            d.Output(d.Next(), "v0", "Discharge velocity", "m/s", 2, "[q] / 3600.0 / [Ae]", "q:m³/h", "Ae:m²");
            d.Output(DeltaPt0Degree, "dpt", "Total pressure drop", "Pa", 0, "1.5 * Pow([v0], 2)", "v0:m/s");
            d.Output(LwA0Degree, "LWA", "Sound power level", "dB(A)", 0, "10.0 + 50.0 * Log10([v0]) + 10.0 * Log10([Ae] * 100.0)", "v0:m/s", "Ae:m²");
            d.Output(LwNC0Degree, "NC", "Noise criterion", "", 0, "[LWA] - 5.0", "LWA:dB(A)");
            d.Output(VH1, "vH1", "Velocity at H1", "m/s", 2, $"{jet} * [v0] * Sqrt([Ae]) / ([A] / 2.0 + [H1])", "v0:m/s", "Ae:m²", "A:m", "H1:m");
            d.Output(VL, "vL", "Velocity at L", "m/s", 2, $"{jet} * [v0] * Sqrt([Ae]) / ([X] + [H1])", "v0:m/s", "Ae:m²", "X:m", "H1:m");
            d.Output(DeltaTh1, "dtH1", "Temperature difference at H1", "K", 1, "0.9 * [dT] * Sqrt([Ae]) / ([A] / 2.0 + [H1])", "dT:K", "Ae:m²", "A:m", "H1:m");
            d.Output(DeltaTL, "dtL", "Temperature difference at L", "K", 1, "0.9 * [dT] * Sqrt([Ae]) / ([X] + [H1])", "dT:K", "Ae:m²", "X:m", "H1:m");
            if (serie.Multi != null)
            {
                d.Strategy(serie.Multi);
            }
            return d.Data;
        }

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
        /// The chilled beams the air-water room wizard's configurations name (029's
        /// AirWaterSystemConfigurationHelper) and their strategies for cooling and heating and for
        /// cooling only. The nozzle size is option 01/02, the grid length the wizard lays out 02/01.
        /// </summary>
        private static readonly (string Serie, string CoolAndHeat, string Cool)[] ChilledBeamSeries =
        {
            ("DID614-2014", "CCEF8A2A-E7AA-40AE-A42F-59F349FAC591", "9B65475B-3779-45BD-B31C-28D76B3A6B2D"),
            ("DID-R-2014", "9EB45161-DF2A-45F7-94B6-02DB542D46AE", "C3EC5379-F470-489A-8283-103591B985B5"),
            ("DID312-2014", "9EB45161-DF2A-45F7-94B6-02DB542D46AE", "C3EC5379-F470-489A-8283-103591B985B5"),
            ("DID642", "CCEF8A2A-E7AA-40AE-A42F-59F349FAC591", "9B65475B-3779-45BD-B31C-28D76B3A6B2D"),
        };

        // The ids of the air-water room wizard's properties (PropertiesPool).
        private static Guid Pool(string id) => Guid.Parse(id);

        /// <summary>
        /// An active chilled beam, order code such as "DID614-2-..-1200-...": the primary air
        /// (volume flow per beam) leaves its nozzles (size 1 to 3) and induces room air through the
        /// water coil along its active length (grid length less 100 mm). The wizard sets the air
        /// and water temperatures, the installation height and the distances A (between beams)
        /// and X (to the wall); the coil's output grows with the temperature difference to the
        /// room and the induction; the water warms by 3 K in cooling and cools by 10 K in
        /// heating. The jet's velocity and temperature difference in the occupied zone (H1
        /// between two beams, L at the wall) fall with the path from the nozzle.
        /// </summary>
        private static ProductDefinitionData ChilledBeam(int product, (string Serie, string CoolAndHeat, string Cool) serie)
        {
            var d = new Definition(product, serie.Serie, "Active chilled beam (generic product)", serie.CoolAndHeat);
            d.Input(Pool("4719ed75-bd93-4285-9e53-d33e39b239e8"), "q", "Primary air volume flow", "m³/h", 0, 100, 20, 250);
            d.Input(Pool("365b3561-f7f9-41ed-a706-87a7f6daf42e"), "tAc", "Primary air temperature cooling", "°C", 1, 16, 12, 22);
            d.Input(Pool("fe292416-d526-469e-bda0-0858aef83e1b"), "tRc", "Room temperature cooling", "°C", 1, 26, 20, 30);
            d.Input(Pool("a17af108-f9b4-4023-9045-53025c1e685a"), "phi", "Relative humidity cooling", "", 0, 50, 20, 80);
            d.Input(Pool("af51d4e3-ede3-4fe3-9741-d9b9492bb114"), "tWc", "Water flow temperature cooling", "°C", 1, 16, 10, 20);
            d.Input(Pool("0bd8d788-0e27-4ff3-a3df-30f158f32424"), "tAh", "Primary air temperature heating", "°C", 1, 20, 14, 30);
            d.Input(Pool("256bbd8f-d59f-4fd5-acc7-192e0213bbd7"), "tRh", "Room temperature heating", "°C", 1, 20, 16, 26);
            d.Input(Pool("0d329587-257e-41cb-be35-fedd77c51d26"), "tWh", "Water flow temperature heating", "°C", 1, 50, 30, 70);
            d.Input(Pool("b45fc9f3-f000-4e40-a392-c0e7395ba090"), "H", "Installation height", "m", 2, 2.8, 2.2, 6);
            d.Input(Pool("ba195867-7ccc-4932-0002-000000000002"), "A", "Distance A", "m", 2, 2.4, 0.6, 12);
            d.Input(Pool("ba195867-7ccc-4932-0002-000000000004"), "X", "Distance X", "m", 2, 0.25, 0, 6);
            d.Output(d.Next(), "n", "Nozzle size", "", 0, "GetSignatureAsInt('01', '02')");
            d.Output(Pool("4dad14c7-f8db-4ed3-aa91-9afa1e8f19a0"), "L", "Active length", "mm", 0, "GetSignatureAsInt('02', '01') - 100");
            d.Output(Pool("d20a29d9-5ac9-4643-87f6-428fb9fbe7b8"), "B", "Distance B", "m", 2, "[A]", "A:m");
            d.Output(Pool("a4c1cffe-c2ef-447f-87b2-709ca84bc58a"), "Amin", "Minimum distance A", "m", 2, "[L] / 1000.0 + 0.6", "L:mm");
            d.Output(Pool("ba195867-7ccc-4932-0002-000000000006"), "H1L", "Distance H1 to the occupied zone", "m", 2, "[H] - 1.8", "H:m");
            d.Output(d.Next(), "v0", "Nozzle velocity", "m/s", 2, "[q] / 3600.0 / ([L] / 1000.0 * 0.0012 * ([n] + 1))", "q:m³/h", "L:mm", "n:");
            d.Output(d.Next(), "ind", "Induction", "", 2, "Pow([q] / (25.0 * [L] / 1000.0), 0.35)", "q:m³/h", "L:mm");
            d.Output(Pool("8b7403e5-8cd3-4fb4-b8cb-e33a56ebc51e"), "tWcR", "Water return temperature cooling", "°C", 1, "[tWc] + 3.0", "tWc:°C");
            d.Output(Pool("f8d8f4aa-826a-4d51-9d6f-d9ce1290d465"), "QAc", "Cooling output of the primary air", "W", 0, "[q] / 3600.0 * 1.2 * 1006.0 * ([tRc] - [tAc])", "q:m³/h", "tRc:°C", "tAc:°C");
            d.Output(Pool("6345f8e1-8182-4464-bf3b-a2779825efbe"), "QWc", "Cooling output of the water", "W", 0, "Max(0.0, 35.0 * [L] / 1000.0 * ([tRc] - [tWc] - 1.5) * [ind])", "L:mm", "tRc:°C", "tWc:°C", "ind:");
            d.Output(Pool("bd7202fd-6ff4-4cbf-9db3-c732f575ebda"), "Qc", "Total cooling output", "W", 0, "[QAc] + [QWc]", "QAc:W", "QWc:W");
            d.Output(Pool("c713cd25-3a5f-44f9-9d50-c084ee12b6ac"), "VWc", "Water flow cooling", "l/h", 0, "[QWc] * 3600.0 / (4190.0 * 3.0)", "QWc:W");
            d.Output(Pool("257488b8-fb8e-4105-bde6-8a4bae78f304"), "dpWc", "Water pressure drop cooling", "kPa", 1, "0.00006 * Pow([VWc], 2) * [L] / 1000.0", "VWc:l/h", "L:mm");
            d.Output(Pool("b3f0b9be-fb76-4b3b-8690-72c38ca015f1"), "tWhR", "Water return temperature heating", "°C", 1, "[tWh] - 10.0", "tWh:°C");
            d.Output(Pool("def61116-b4f8-4fa7-b47a-5ebd09a9a0eb"), "QAh", "Heating output of the primary air", "W", 0, "[q] / 3600.0 * 1.2 * 1006.0 * ([tAh] - [tRh])", "q:m³/h", "tAh:°C", "tRh:°C");
            d.Output(Pool("4347d6fb-87e6-492f-94bf-b5a712303b23"), "QWh", "Heating output of the water", "W", 0, "Max(0.0, 20.0 * [L] / 1000.0 * ([tWh] - 5.0 - [tRh]) * [ind])", "L:mm", "tWh:°C", "tRh:°C", "ind:");
            d.Output(Pool("9d23bd47-c645-4926-be78-6f8a6eb1cf79"), "Qh", "Total heating output", "W", 0, "[QAh] + [QWh]", "QAh:W", "QWh:W");
            d.Output(Pool("4d60457c-2b18-4ad6-ab6d-44a47ddc2c73"), "VWh", "Water flow heating", "l/h", 0, "[QWh] * 3600.0 / (4190.0 * 10.0)", "QWh:W");
            d.Output(Pool("c53bc681-a590-4486-ab85-d3df535a17a3"), "dpWh", "Water pressure drop heating", "kPa", 1, "0.00006 * Pow([VWh], 2) * [L] / 1000.0", "VWh:l/h", "L:mm");
            d.Output(Pool("2d99b5ea-09b1-4a6c-9086-50426ffee6cf"), "dpt", "Total pressure drop", "Pa", 0, "8.0 * Pow([v0], 2)", "v0:m/s");
            d.Output(Pool("ba195867-7ccc-4932-2002-000000015938"), "LWA", "Sound power level", "dB(A)", 0, "10.0 + 50.0 * Log10([v0]) + 10.0 * Log10([L] / 1000.0)", "v0:m/s", "L:mm");
            d.Output(Pool("ba195867-7ccc-4932-9999-000000000001"), "vH1", "Velocity at H1", "m/s", 2, "0.08 * [v0] / Sqrt([A] / 2.0 + [H1L])", "v0:m/s", "A:m", "H1L:m");
            d.Output(Pool("ba195867-7ccc-4932-9999-000000000003"), "vL", "Velocity at L", "m/s", 2, "0.08 * [v0] / Sqrt([X] + [H1L])", "v0:m/s", "X:m", "H1L:m");
            d.Output(Pool("ba195867-7ccc-4932-9999-000000000002"), "dtH1", "Temperature difference at H1", "K", 1, "0.08 * ([tAc] - [tRc]) / Sqrt([A] / 2.0 + [H1L])", "tAc:°C", "tRc:°C", "A:m", "H1L:m");
            d.Output(Pool("ba195867-7ccc-4932-9999-000000000004"), "dtL", "Temperature difference at L", "K", 1, "0.08 * ([tAc] - [tRc]) / Sqrt([X] + [H1L])", "tAc:°C", "tRc:°C", "X:m", "H1L:m");
            d.Strategy(serie.Cool);
            return d.Data;
        }

        // The ids the product-wizard search reads (075's ProductWizardHelper).
        private static readonly Guid AirLw = Guid.Parse("ba195867-7ccc-4932-2002-200000015938");
        private static readonly Guid AirLp = Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8");
        private static readonly Guid CaseLw = Guid.Parse("1fa25004-9d06-4491-97e3-6f210aae0620");
        private static readonly Guid CaseLp = Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499");
        private static readonly Guid DpStMin = Guid.Parse("efc69561-793f-477d-8460-2af4629414da");
        private static readonly Guid DuctVelocity = Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0");

        /// <summary>
        /// VAV-2014, order code "VAV-S/200/E/V": a circular VAV terminal unit of nominal diameter
        /// 02/01. The search sets the acoustic volume flow and the duct static pressure; the
        /// velocity in the spigot gives the minimum static pressure and the air-regenerated sound
        /// power, the casing radiates 12 dB less, and the room takes 8 dB (air) and 10 dB (casing)
        /// off to the sound pressure level.
        /// </summary>
        private static ProductDefinitionData VariableAirVolumeUnit()
        {
            var d = new Definition(50, "VAV-2014", "Variable air volume terminal unit (generic product)", "5A1F0C3E-7B2D-4E68-9C41-2F8D6B0E7A15");
            d.Input(VolumeFlow, "q", "Volume flow rate", "m³/h", 0, 500, 20, 5000);
            d.Input(PressureDrop, "dpst", "Duct static pressure", "Pa", 0, 200, 20, 1500);
            d.Output(d.Next(), "D", "Nominal diameter", "mm", 0, "GetSignatureAsInt('02', '01')");
            d.Output(DuctVelocity, "v", "Air velocity", "m/s", 2, "[q] / 3600.0 / (3.14159265 * Pow([D] / 1000.0, 2) / 4.0)", "q:m³/h", "D:mm");
            d.Output(DpStMin, "dpmin", "Minimum static pressure", "Pa", 0, "5.0 + 0.6 * Pow([v], 2)", "v:m/s");
            d.Output(AirLw, "LWA", "Air-regenerated sound power level", "dB(A)", 0, "50.0 * Log10([v]) + 10.0 * Log10([dpst] / 100.0)", "v:m/s", "dpst:Pa");
            d.Output(AirLp, "LpA", "Air-regenerated sound pressure level", "dB(A)", 0, "[LWA] - 8.0", "LWA:dB(A)");
            d.Output(CaseLw, "LWAc", "Casing-radiated sound power level", "dB(A)", 0, "[LWA] - 12.0", "LWA:dB(A)");
            d.Output(CaseLp, "LpAc", "Casing-radiated sound pressure level", "dB(A)", 0, "[LWAc] - 10.0", "LWAc:dB(A)");
            return d.Data;
        }

        /// <summary>
        /// TVR-Vari-2014, order code "TVR/200/BC0/100-500-m3/h": the air terminal unit the
        /// X-AIRCONTROL wizard lists for a zone through the lab-control list selector, which sets
        /// the duct static pressure it selects by; nominal size 02/01.
        /// </summary>
        private static ProductDefinitionData VariableVolumeFlowController()
        {
            var d = new Definition(7900, "TVR-Vari-2014", "Variable volume flow controller (generic product)", "72dbae07-388a-4f62-8c1b-cf4817b30b6d");
            d.Input(VolumeFlow, "q", "Volume flow rate", "m³/h", 0, 500, 20, 5000);
            d.Input(PressureDrop, "dpst", "Duct static pressure", "Pa", 0, 200, 20, 1500);
            d.Input(Guid.Parse("01e64cf8-2de6-41eb-9e95-1bfe0ea55ff5"), "dpsel", "Selected duct static pressure", "Pa", 0, 200, 20, 1500);
            d.Input(Guid.Parse("4701ed82-4b8b-4b5f-852f-5bc723bb8bf6"), "qminsel", "Selected minimum volume flow rate", "m³/h", 0, 0, 0, 20000);
            d.Input(Guid.Parse("75abf422-d86a-4a32-8614-4160196bcff6"), "qmaxsel", "Selected maximum volume flow rate", "m³/h", 0, 0, 0, 20000);
            d.Input(Guid.Parse("b9ca0750-0f84-46bc-b097-cee3e7880f3a"), "LpAmax", "Maximum air-regenerated sound pressure level", "dB(A)", 0, 0, 0, 100);
            d.Input(Guid.Parse("503c54ac-838f-477d-b899-0dd6d9df4959"), "LpAcmax", "Maximum casing-radiated sound pressure level", "dB(A)", 0, 0, 0, 100);
            d.Output(d.Next(), "D", "Nominal size", "mm", 0, "GetSignatureAsInt('02', '01')");
            d.Output(DuctVelocity, "v", "Air velocity", "m/s", 2, "[q] / 3600.0 / (3.14159265 * Pow([D] / 1000.0, 2) / 4.0)", "q:m³/h", "D:mm");
            d.Output(AirLw, "LWA", "Air-regenerated sound power level", "dB(A)", 0, "10.0 + 50.0 * Log10(Max([v], 0.1)) + 10.0 * Log10([dpst])", "v:m/s", "dpst:Pa");
            return d.Data;
        }

        /// <summary>
        /// The volume-flow controllers the lab-control room wizard adds for its devices (063's
        /// LabControlWizardData): the nominal size is option 02/01.
        /// </summary>
        private static readonly string[] LabControllerSeries = { "TVR-Lab-2014", "TVLK-Lab-2014", "RN-2014" };

        /// <summary>
        /// A lab controller, order code such as "TVR-Lab/200/Elab/...": the wizard sets the volume
        /// flow and the pressure difference of its device; the velocity in the nominal size, the
        /// pressure drop and the sound power follow, and the room takes 8 dB (air) and 22 dB
        /// (casing) off the sound power to the sound pressure levels the wizard's results show.
        /// </summary>
        private static ProductDefinitionData LabController(int product, string serie)
        {
            var d = new Definition(product, serie, "Volume flow controller for laboratories (generic product)", $"00000063-{product:D4}-4000-8000-000000000001");
            d.Input(VolumeFlow, "q", "Volume flow rate", "m³/h", 0, 500, 20, 10000);
            d.Input(PressureDrop, "dpa", "Differential pressure", "Pa", 0, 150, 20, 1000);
            d.Output(d.Next(), "D", "Nominal size", "mm", 0, "GetSignatureAsInt('02', '01')");
            d.Output(Velocity, "v", "Air velocity", "m/s", 2, "[q] / 3600.0 / (3.14159265 * Pow([D] / 1000.0, 2) / 4.0)", "q:m³/h", "D:mm");
            d.Output(Lwa, "LWA", "Sound power level", "dB(A)", 0, "10.0 + 50.0 * Log10(Max([v], 0.1)) + 10.0 * Log10(Pow([D] / 1000.0, 2) * 0.785) + 10.0 * Log10([dpa])", "v:m/s", "D:mm", "dpa:Pa");
            d.Output(AirLp, "LpA", "Air-regenerated sound pressure level", "dB(A)", 0, "[LWA] - 8.0", "LWA:dB(A)");
            d.Output(CaseLp, "LpAc", "Casing-radiated sound pressure level", "dB(A)", 0, "[LWA] - 22.0", "LWA:dB(A)");
            return d.Data;
        }

        /// <summary>
        /// One definition with its two property sets (technical data, acoustics) and one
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
                _air = Set<TechnicalPropertySetDefinitionData>("Technical data");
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

            /// <summary>
            /// A further strategy under the id given, with the same properties and formulas.
            /// </summary>
            internal void Strategy(string strategyId)
            {
                var strategy = Set<StrategyDefinitionData>("Multi-row", Guid.Parse(strategyId));
                strategy.StrategyDataLoaders = new List<StrategyDataLoaderDefinitionData>();
                strategy.StrategyFormulas = _strategy.StrategyFormulas.Select(f =>
                {
                    var formula = Set<StrategyFormulaDefinitionData>(null);
                    formula.FormulaId = f.FormulaId;
                    formula.TechnicalPropertyId = f.TechnicalPropertyId;
                    formula.Target = f.Target;
                    return formula;
                }).ToList();
                strategy.StrategyTechnicalPropertySets = _strategy.StrategyTechnicalPropertySets.Select(s =>
                {
                    var set = Set<StrategyTechnicalPropertySetDefinitionData>(null);
                    set.TechnicalPropertySetId = s.TechnicalPropertySetId;
                    set.Sort = s.Sort;
                    set.StrategyTechnicalProperties = s.StrategyTechnicalProperties.Select(p =>
                    {
                        var property = Set<StrategyTechnicalPropertyDefinitionData>(null);
                        property.TechnicalPropertyId = p.TechnicalPropertyId;
                        property.Mode = p.Mode;
                        property.Relevance = p.Relevance;
                        property.Sort = p.Sort;
                        property.StrategyId = strategy.Id;
                        return property;
                    }).ToList();
                    return set;
                }).ToList();
                Data.Strategies.Add(strategy);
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
