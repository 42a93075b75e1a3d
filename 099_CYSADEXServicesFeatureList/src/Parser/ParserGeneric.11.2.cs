/*
 * Turns a product configuration's ERP attributes into feature-list dictionaries for several
 * product families, with one static method per family. Each method builds a fresh string-to-string
 * dictionary, fills it from numbered attribute codes in request.Parts through GetErpAttributeValue
 * and the Map overloads, and returns it, so calls share no state. Some entries are copied straight
 * across. Others are derived: values are concatenated, cut to a suffix, compared without regard to
 * case, or replaced by fixed codes. Eight DE methods share a volume-flow unit check that throws on
 * unknown units, and seven methods finish by passing the same dictionary to Parse_ELAB.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// CYSADEX internal class that contains methods to parse models of diverse families.
    /// </summary>
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// TELLUS for LV
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_TellusLV(IParserInput request)
        {
            // The NO-keyed result for TELLUS LV comes from three copied attributes plus two
            // derived entries, NO01 and NO4.
            var d = new Dictionary<string, string>();

            // NO01 is picked from two fixed codes instead of being copied. 01.05 is read with "0"
            // as the third argument, and a result of "0" gives "LOEV", while any other value, for
            // example "1", gives "LOEV-S".
            if (GetErpAttributeValue("01.05", request.Parts, "0") == "0")
            {
                Map("LOEV", "NO01", ref d);
            }
            else
            {
                Map("LOEV-S", "NO01", ref d);
            }
            // Two Map forms appear throughout. The form taking request.Parts reads the numbered
            // attribute itself and ends with either a string or a bool. The shorter form writes
            // the given value directly under the key.
            Map("01.06", request.Parts, "NO02", ref d, "0");
            Map("02.01", request.Parts, "NO1.14", ref d, true);
            Map("03.04", request.Parts, "NO2", ref d, "0");
            // GetSurfaceOptions is given attributes 07.01 and 07.02 and the number 9003. Only the
            // Surface member of its result is used, and it is stored as NO4.
            var so = GetSurfaceOptions(request, "07.01", "07.02", 9003);
            Map(so.Surface, "NO4", ref d);
            return d;
        }

        /// <summary>
        /// DEDID for E2NE
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DEDID_E2NE(IParserInput request)
        {
            // Nine attributes are copied one to one with no derived values. Each call writes a
            // different key, so their order does not affect the result.
            var d = new Dictionary<string, string>();

            Map("01.02", request.Parts, "NO03", ref d, true);
            Map("01.03", request.Parts, "NO04", ref d, true);
            Map("01.04", request.Parts, "NO05", ref d, "0");
            Map("01.06", request.Parts, "NO06", ref d, "0");
            Map("02.01", request.Parts, "NO1.12", ref d, true);
            Map("02.02", request.Parts, "NO1.10", ref d, true);
            Map("02.03", request.Parts, "NO1.14", ref d, true);
            Map("04.01", request.Parts, "NO08", ref d, "0");
            Map("06.01", request.Parts, "NO4", ref d, "0");
            return d;
        }

        /// <summary>
        /// TLK
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_TLK(IParserInput request)
        {
            // The attribute pairing here is the reverse of Parse_LKR and Parse_LEO: 02.01 feeds
            // NO02 and 01.01 feeds NO1.14. Keep this in mind before sharing code between these
            // methods.
            var d = new Dictionary<string, string>();
            Map("02.01", request.Parts, "NO02", ref d, true);
            Map("01.01", request.Parts, "NO1.14", ref d, true);
            // NO7 is always the literal "0", whatever the input holds.
            Map("0", "NO7", ref d);
            Map("07.01", request.Parts, "NO4", ref d, "0");
            return d;
        }

        /// <summary>
        /// LKR
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_LKR(IParserInput request)
        {
            // Four attributes are copied. 06.01 lands on NO3.1 here, whereas other NO families
            // send group 06 or 07 to NO4.
            var d = new Dictionary<string, string>();

            Map("01.01", request.Parts, "NO01", ref d, "0");
            Map("02.03", request.Parts, "NO1.14", ref d, true);
            Map("02.05", request.Parts, "NO1.12", ref d, true);
            Map("06.01", request.Parts, "NO3.1", ref d, "0");
            return d;
        }

        /// <summary>
        /// PCD
        /// </summary>
        /// <param name="request"></param>
        private static Dictionary<string, string> Parse_PCD(IParserInput request)
        {
            // PCD uses keys of the form "8-..." instead of NO or DE. Several of its entries are
            // built from combinations of attributes, so the order of the steps below matters.
            var d = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref d, true);
            Map("01.04", request.Parts, "8-ANBAU1", ref d, true);
            Map("03.01", request.Parts, "8-FLANS1", ref d, true);

            // ph1 and ph2 are read with null as the third argument. String interpolation turns a
            // null into an empty string, so "R" and null combine to "R".
            var ph1 = GetErpAttributeValue("01.06", request.Parts, null);
            var ph2 = GetErpAttributeValue("01.07", request.Parts, null);
            var twoph = $"{ph1}{ph2}";
            // When both parts are empty, the combined code becomes "OO". For example, "R" and "S"
            // give "RS". The replacement happens before the 8-RSLB-2 check, and that check uses
            // twoph.
            twoph = twoph == string.Empty ? "OO" : twoph;
            Map(twoph, "8-STUTZ1", ref d);

            Map("02.02", request.Parts, "8-MASS-2", ref d, "0");
            Map("02.03", request.Parts, "8-DURCH2", ref d, false);
            Map("04.01", request.Parts, "8-SONDE2", ref d, "0");

            // The fixed value "35" is written under 8-AKLB-2 only when 01.04 is exactly "AKHS".
            // Otherwise the key is left out of the result. The comparison is ordinal and
            // case-sensitive.
            if (GetErpAttributeValue("01.04", request.Parts, string.Empty) == "AKHS")
            {
                Map("35", "8-AKLB-2", ref d);
            }

            // 8-RSLB-2 gets "66" only when 01.05 is "ZL" and the combined connection code is
            // exactly "RS". The "OO" fallback never matches.
            if (GetErpAttributeValue("01.05", request.Parts, string.Empty) == "ZL" && twoph == "RS")
            {
                Map("66", "8-RSLB-2", ref d);
            }
            Map("02.01", request.Parts, "8-ABMES2", ref d, true);

            // ph3 is used directly with StartsWith and ==, so this step relies on the call
            // returning a non-null string.
            var ph3 = GetErpAttributeValue("05.01", request.Parts, true);
            // Any value that starts with "0", such as "00" or "0X", is stored as just "0". Other
            // values pass unchanged.
            Map(ph3.StartsWith("0") ? "0" : ph3, "8-OBERBH", ref d);
            // 8-OB---1 is present only when 05.01 is exactly "PS".
            if (ph3 == "PS")
            {
                // Only the text after the last space of 05.02 is kept: "AB 120" gives "120", and a
                // value with no space is kept whole. Split always returns at least one element, so
                // Last cannot fail here.
                Map(GetErpAttributeValue("05.02", request.Parts, true).Split(' ').Last(), "8-OB---1", ref d);
            }
            Map("06.01", request.Parts, "8-AUS--1", ref d, false);
            return d;
        }

        /// <summary>
        /// LEx
        /// </summary>
        /// <param name="request"></param>
        private static Dictionary<string, string> Parse_LEV(IParserInput request)
        {
            // Only three keys are produced. NO04 is derived and the other two are copied.
            var d = new Dictionary<string, string>();

            // Only the last character of 01.02 becomes NO04: "ABC7" gives "7". Enumerable.Last
            // throws InvalidOperationException if the string is empty.
            Map(GetErpAttributeValue("01.02", request.Parts, true).Last().ToString(), "NO04", ref d);
            Map("02.03", request.Parts, "NO1.14", ref d, true);
            Map("02.04", request.Parts, "NO2.1", ref d, true);
            return d;
        }

        /// <summary>
        /// LEO
        /// </summary>
        /// <param name="request"></param>
        private static Dictionary<string, string> Parse_LEO(IParserInput request)
        {
            // Attributes come from groups 01, 13, 02 and 40. NO01, NO05 and NO2 are passed "0",
            // and NO1.14 is passed true.
            var d = new Dictionary<string, string>();

            Map("01.01", request.Parts, "NO01", ref d, "0");
            Map("13.05", request.Parts, "NO05", ref d, "0");

            Map("02.01", request.Parts, "NO1.14", ref d, true);
            Map("40.01", request.Parts, "NO2", ref d, "0");
            return d;
        }

        /// <summary>
        /// TVM
        /// </summary>
        /// <param name="request"></param>
        private static Dictionary<string, string> Parse_DETVM(IParserInput request)
        {
            // TVM writes DE identity keys and DEC keys. Unlike TVR and the TVZ/TVA group, its
            // airflow attributes 08.05 to 08.08 are passed true and fill DEC.06, DEC.07, DEC.06C
            // and DEC.06D.
            var d = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("01.00", request.Parts, "DE08", ref d, "0");
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            Map("05.01", request.Parts, "DEC.02", ref d, "V");

            // The third argument used for DEC.03 depends on 05.02 itself. It is "2" for the codes
            // BM0, BM0-J6 and LK0, and "0" for any other value, including an empty one. The match
            // is exact, so "bm0" takes the "0" branch.
            var c03 = GetErpAttributeValue("05.02", request.Parts, string.Empty);
            if (c03 == "BM0" || c03 == "BM0-J6" || c03 == "LK0")
            {
                Map("05.02", request.Parts, "DEC.03", ref d, "2");
            }
            else
            {
                Map("05.02", request.Parts, "DEC.03", ref d, "0");
            }

            // A null, empty or whitespace-only unit skips the switch and leaves DEC.05 unset.
            // "l/s" becomes "L/S" and "m³/h" becomes "M3/H". Any other spelling, such as "L/S" or
            // "m3/h", throws InvalidOperationException. That aborts the whole parse, and the
            // entries already written are discarded with the local dictionary.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            // Four 08.xx attributes are mapped in a fixed order, each to its own key.
            Map("08.05", request.Parts, "DEC.06", ref d, true);
            Map("08.06", request.Parts, "DEC.07", ref d, true);
            Map("08.07", request.Parts, "DEC.06C", ref d, true);
            Map("08.08", request.Parts, "DEC.06D", ref d, true);
            return d;
        }

        /// <summary>
        /// TVR, TVR-D
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVR_DETVRD(IParserInput request)
        {
            // TVR and TVR-D share this method. It writes the DE identity keys DE05, DE06, DE1.14,
            // DE2 and DE3, then the DEC keys: DEC.19, a combined DEC.20, DEC.02, DEC.03, the unit
            // DEC.05, and the airflow block from group 08.
            var d = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref d, "ST");
            Map("01.03", request.Parts, "DE06", ref d, "00");
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            Map("12.01", request.Parts, "DEC.19", ref d, false);
            // DEC.20 joins four attributes in the order 13.01, 13.02, 13.04, 13.03, so 13.04 comes
            // before 13.03. Each null part is replaced by an empty string: "A", "B", null and "C"
            // give "ABC".
            var sb = new StringBuilder();
            sb.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var sbTest = sb.ToString();
            // When all four parts are missing, or the joined text is only whitespace, DEC.20
            // becomes "0", so this key is always written.
            if (string.IsNullOrWhiteSpace(sbTest))
            {
                sbTest = "0";
            }
            Map(sbTest, "DEC.20", ref d);
            // Here DEC.02 is written from 05.01 without any emptiness test. TVZ, TVZ-D, TVA, TVAD,
            // TVE and TVLK write it only when 05.01 has text.
            Map(GetErpAttributeValue("05.01", request.Parts, true), "DEC.02", ref d);
            Map("05.02", request.Parts, "DEC.03", ref d, false);
            // Same unit rule as in Parse_DETVM: a blank unit skips DEC.05, two spellings are
            // accepted, and anything else throws.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            // The airflow attributes in this block are all passed false, except DEC.09A and
            // DEC.09B, which get "5" and "6".
            Map("08.01", request.Parts, "DEC.06", ref d, false);
            Map("08.02", request.Parts, "DEC.07", ref d, false);
            Map("08.09", request.Parts, "DEC.08", ref d, false);
            Map("08.14", request.Parts, "DEC.06B", ref d, false);
            Map("08.15", request.Parts, "DEC.06C", ref d, false);
            Map("08.12", request.Parts, "DEC.06D", ref d, false);
            Map("08.03", request.Parts, "DEC.09A", ref d, "5");
            Map("08.04", request.Parts, "DEC.09B", ref d, "6");
            Map("08.10", request.Parts, "DEC.09", ref d, false);
            // DEC.10 comes from 07.01. Parse_DETVE has no counterpart for this key.
            Map("07.01", request.Parts, "DEC.10", ref d, false);
            return d;
        }

        /// <summary>
        /// TVR-E, TVR-DE
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVRE_DETVRDE(IParserInput request)
        {
            // TVR-E and TVR-DE get only the two identity keys DE1.14 and DE2, with no DEC entries.
            var d = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            return d;
        }

        /// <summary>
        /// VZ
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVZ(IParserInput request)
        {
            // DE01 is derived from 04.01 without regard to case through ToUpperInvariant. "easy"
            // or "Easy" give "EASY", and every other value gives "TVZ". The same attribute is
            // still copied to DE3 below. This method has no DE05 or DE06 entry.
            var d = new Dictionary<string, string>();
            var c03 = GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVZ";
            Map(c03, "DE01", ref d);
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            // From here to DEC.20 the steps match Parse_DETVR_DETVRD, including the 13.01, 13.02,
            // 13.04, 13.03 order and the "0" fallback.
            Map("12.01", request.Parts, "DEC.19", ref d, false);
            var sb = new StringBuilder();
            sb.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var sbTest = sb.ToString();
            if (string.IsNullOrWhiteSpace(sbTest))
            {
                sbTest = "0";
            }
            Map(sbTest, "DEC.20", ref d);
            // DEC.02 is written only when 05.01 has non-whitespace text, so an absent value leaves
            // the key out instead of storing an empty entry.
            var v=  GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(v))
            {
                Map(v, "DEC.02", ref d);
            }
            Map("05.02", request.Parts, "DEC.03", ref d, false);

            // Same unit rule as the other DE methods. A value outside the two accepted spellings
            // throws.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            // The airflow block is the same as in Parse_DETVR_DETVRD, key for key.
            Map("08.01", request.Parts, "DEC.06", ref d, false);
            Map("08.02", request.Parts, "DEC.07", ref d, false);
            Map("08.09", request.Parts, "DEC.08", ref d, false);
            Map("08.14", request.Parts, "DEC.06B", ref d, false);
            Map("08.15", request.Parts, "DEC.06C", ref d, false);
            Map("08.12", request.Parts, "DEC.06D", ref d, false);
            Map("08.03", request.Parts, "DEC.09A", ref d, "5");
            Map("08.04", request.Parts, "DEC.09B", ref d, "6");
            Map("08.10", request.Parts, "DEC.09", ref d, false);
            Map("07.01", request.Parts, "DEC.10", ref d, false);
            return d;
        }

        /// <summary>
        /// VZ-D
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVZD(IParserInput request)
        {
            // Matches Parse_DETVZ except for the non-EASY DE01 code, which is "TVZD".
            var d = new Dictionary<string, string>();
            var c05 = GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVZD";
            Map(c05, "DE01", ref d);
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            Map("12.01", request.Parts, "DEC.19", ref d, false);
            var sb = new StringBuilder();
            sb.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var sbTest = sb.ToString();
            if (string.IsNullOrWhiteSpace(sbTest))
            {
                sbTest = "0";
            }
            Map(sbTest, "DEC.20", ref d);
            // Same whitespace test as Parse_DETVZ before writing DEC.02.
            var v = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(v))
            {
                Map(v, "DEC.02", ref d);
            }
            Map("05.02", request.Parts, "DEC.03", ref d, false);

            // Same unit rule. An unknown unit throws and ends the parse.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            Map("08.01", request.Parts, "DEC.06", ref d, false);
            Map("08.02", request.Parts, "DEC.07", ref d, false);
            Map("08.09", request.Parts, "DEC.08", ref d, false);
            Map("08.14", request.Parts, "DEC.06B", ref d, false);
            Map("08.15", request.Parts, "DEC.06C", ref d, false);
            Map("08.12", request.Parts, "DEC.06D", ref d, false);
            Map("08.03", request.Parts, "DEC.09A", ref d, "5");
            Map("08.04", request.Parts, "DEC.09B", ref d, "6");
            Map("08.10", request.Parts, "DEC.09", ref d, false);
            Map("07.01", request.Parts, "DEC.10", ref d, false);
            return d;
        }

        /// <summary>
        /// TVA
        /// </summary>
        /// <param name="request"></param>
        private static Dictionary<string, string> Parse_DETVA(IParserInput request)
        {
            // Same layout as Parse_DETVZ, with "TVA" as the non-EASY DE01 code.
            var d = new Dictionary<string, string>();
            var c05 = GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVA";
            Map(c05, "DE01", ref d);
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            Map("12.01", request.Parts, "DEC.19", ref d, false);
            var sb = new StringBuilder();
            sb.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var sbTest = sb.ToString();
            if (string.IsNullOrWhiteSpace(sbTest))
            {
                sbTest = "0";
            }
            Map(sbTest, "DEC.20", ref d);

            var v = GetErpAttributeValue("05.01", request.Parts, false);
            // This test uses IsNullOrEmpty, so a whitespace-only 05.01 such as " " is still
            // written to DEC.02. Parse_DETVZ skips such a value.
            if (!string.IsNullOrEmpty(v))
            {
                Map(v, "DEC.02", ref d);
            }
            Map("05.02", request.Parts, "DEC.03", ref d, false);

            // Same unit rule as the other DE methods.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            Map("08.01", request.Parts, "DEC.06", ref d, false);
            Map("08.02", request.Parts, "DEC.07", ref d, false);
            Map("08.09", request.Parts, "DEC.08", ref d, false);
            Map("08.14", request.Parts, "DEC.06B", ref d, false);
            Map("08.15", request.Parts, "DEC.06C", ref d, false);
            Map("08.12", request.Parts, "DEC.06D", ref d, false);
            Map("08.03", request.Parts, "DEC.09A", ref d, "5");
            Map("08.04", request.Parts, "DEC.09B", ref d, "6");
            Map("08.10", request.Parts, "DEC.09", ref d, false);
            Map("07.01", request.Parts, "DEC.10", ref d, false);
            return d;
        }

        /// <summary>
        /// TVAD
        /// </summary>
        /// <param name="request"></param>
        private static Dictionary<string, string> Parse_DETVAD(IParserInput request)
        {
            // Same as Parse_DETVA, with "TVAD" as the non-EASY DE01 code.
            var d = new Dictionary<string, string>();
            var c05 = GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVAD";
            Map(c05, "DE01", ref d);
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            Map("12.01", request.Parts, "DEC.19", ref d, false);
            var sb = new StringBuilder();
            sb.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var sbTest = sb.ToString();
            if (string.IsNullOrWhiteSpace(sbTest))
            {
                sbTest = "0";
            }
            Map(sbTest, "DEC.20", ref d);

            var v = GetErpAttributeValue("05.01", request.Parts, false);
            // Also IsNullOrEmpty, so whitespace-only 05.01 values are kept, as in Parse_DETVA.
            if (!string.IsNullOrEmpty(v))
            {
                Map(v, "DEC.02", ref d);
            }
            Map("05.02", request.Parts, "DEC.03", ref d, false);

            // Same unit rule as the other DE methods.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            Map("08.01", request.Parts, "DEC.06", ref d, false);
            Map("08.02", request.Parts, "DEC.07", ref d, false);
            Map("08.09", request.Parts, "DEC.08", ref d, false);
            Map("08.14", request.Parts, "DEC.06B", ref d, false);
            Map("08.15", request.Parts, "DEC.06C", ref d, false);
            Map("08.12", request.Parts, "DEC.06D", ref d, false);
            Map("08.03", request.Parts, "DEC.09A", ref d, "5");
            Map("08.04", request.Parts, "DEC.09B", ref d, "6");
            Map("08.10", request.Parts, "DEC.09", ref d, false);
            Map("07.01", request.Parts, "DEC.10", ref d, false);
            return d;
        }

        /// <summary>
        /// TVE
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVE(IParserInput request)
        {
            // TVE copies five identity attributes, each passed "0" except DE1.14. It has no DE01,
            // DEC.19, DEC.20 or DEC.10. DEC.09A and DEC.09B are passed false instead of "5" and
            // "6".
            var d = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref d, "0");
            Map("01.02", request.Parts, "DE05", ref d, "0");
            Map("01.03", request.Parts, "DE06", ref d, "0");
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "0");

            // Unlike the TVZ/TVA group, EASY is written to DE3 instead of DE01. A value equal to
            // "easy" in any case is stored as "EASY". Any other value is copied as read, so case
            // is normalised only for EASY.
            if (GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY")
            {
                Map("EASY", "DE3", ref d);
            }
            else
            {
                Map("04.01", request.Parts, "DE3", ref d, true);
            }
            var v = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(v))
            {
                Map(v, "DEC.02", ref d);
            }

            Map("05.02", request.Parts, "DEC.03", ref d, false);

            // Same unit rule as the other DE methods.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }

            Map("08.01", request.Parts, "DEC.06", ref d, false);
            Map("08.02", request.Parts, "DEC.07", ref d, false);
            Map("08.09", request.Parts, "DEC.08", ref d, false);
            Map("08.14", request.Parts, "DEC.06B", ref d, false);
            Map("08.15", request.Parts, "DEC.06C", ref d, false);
            Map("08.12", request.Parts, "DEC.06D", ref d, false);
            Map("08.03", request.Parts, "DEC.09A", ref d, false);
            Map("08.04", request.Parts, "DEC.09B", ref d, false);
            Map("08.10", request.Parts, "DEC.09", ref d, false);
            return d;
        }

        /// <summary>
        /// TVLK
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVLK(IParserInput request)
        {
            // TVLK derives DE06 from a switch and reads DE1.25 and DE1.14 from group 02. The
            // airflow attributes 08.01, 08.02 and 08.09 land on DEC.06A, DEC.06D and DEC.06C, a
            // different pairing from the TVR method.
            var d = new Dictionary<string, string>();

            var c06 = GetErpAttributeValue("01.03", request.Parts, false);
            // Only "FL" is kept as itself. "Bas", any other value, and null (which falls to
            // default in a C# string switch) all give "00".
            switch (c06)
            {
                case "Bas":
                    Map("00", "DE06", ref d);
                    break;
                case "FL":
                    Map("FL", "DE06", ref d);
                    break;
                default:
                    Map("00", "DE06", ref d);
                    break;
            }
            Map("02.03", request.Parts, "DE1.25", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Map("04.01", request.Parts, "DE3", ref d, true);
            // DE1.14 is passed "250" here, while the other DE methods pass true for it.
            Map("02.01", request.Parts, "DE1.14", ref d, "250");


            var v = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(v))
            {
                Map(v, "DEC.02", ref d);
            }

            Map("05.02", request.Parts, "DEC.03", ref d, false);

            // Same unit rule as the other DE methods.
            var eh01 = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(eh01))
            {
                switch (eh01)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref d);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref d);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{eh01}'.");
                }
            }
            Map("08.01", request.Parts, "DEC.06A", ref d, false);
            Map("08.02", request.Parts, "DEC.06D", ref d, false);
            Map("08.09", request.Parts, "DEC.06C", ref d, false);
            return d;
        }

        /// <summary>
        /// TVLK-L
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVLKL(IParserInput request)
        {
            // Three keys are written here, then Parse_ELAB receives d by ref and runs last.
            // Whatever dictionary it leaves in d is the one returned.
            var d = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE06", ref d, "00");
            // DE1.25 is passed "100" here, while Parse_DETVLK passes true and Parse_DEVMLK also
            // passes true.
            Map("02.03", request.Parts, "DE1.25", ref d, "100");
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Parse_ELAB(request, ref d);
            return d;
        }

        /// <summary>
        /// TVRKL
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVRKL(IParserInput request)
        {
            // Writes DE06, DE1.14 and DE2, then hands the same dictionary to Parse_ELAB.
            var d = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE06", ref d, "00");
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Parse_ELAB(request, ref d);
            return d;
        }

        /// <summary>
        /// TVTL
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVTL(IParserInput request)
        {
            // TVTL maps 02.01 and 02.02 to DE1.10 and DE1.11 instead of DE1.14, then lets
            // Parse_ELAB add to the same dictionary.
            var d = new Dictionary<string, string>();
            Map("01.02", request.Parts, "DE05", ref d, "ST");
            Map("02.01", request.Parts, "DE1.10", ref d, true);
            Map("02.02", request.Parts, "DE1.11", ref d, true);
            Parse_ELAB(request, ref d);
            return d;
        }

        /// <summary>
        /// TVZL
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETVZL(IParserInput request)
        {
            // Only DE1.14 and DE2 are set here. Everything else comes from Parse_ELAB.
            var d = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Parse_ELAB(request, ref d);
            return d;
        }

        /// <summary>
        /// VMLK
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DEVMLK(IParserInput request)
        {
            // Like Parse_DETVLKL, but DE06 and DE2 are passed "0" instead of "00", and DE1.25 is
            // passed true.
            var d = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE06", ref d, "0");
            Map("02.03", request.Parts, "DE1.25", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "0");
            Parse_ELAB(request, ref d);
            return d;
        }

        /// <summary>
        /// TA-SL
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DETA_SL(IParserInput request)
        {
            // TA-SL sets DE02 from 01.01 and DE1.14 from 02.01, then calls Parse_ELAB.
            var d = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref d, "0");
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Parse_ELAB(request, ref d);
            return d;
        }

        /// <summary>
        /// VMRKL
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        private static Dictionary<string, string> Parse_DEVMRKL(IParserInput request)
        {
            // Writes the same three keys with the same arguments as Parse_DETVRKL, followed by
            // Parse_ELAB.
            var d = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE06", ref d, "00");
            Map("02.01", request.Parts, "DE1.14", ref d, true);
            Map("03.01", request.Parts, "DE2", ref d, "00");
            Parse_ELAB(request, ref d);
            return d;
        }
    }
}
