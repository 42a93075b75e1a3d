/*
 * Builds ERP attribute dictionaries for many product series, one private method per series, inside
 * the partial ParserGeneric class. Each method calls the shared Map helpers in a fixed order,
 * either with a literal value and a target key or with a source code such as "01.02",
 * request.Parts, a target key and sometimes an extra string or bool argument. Some series also
 * combine several source values through GetErpAttributeValue, whose result may be null, so callers
 * fall back to an empty string. Parse_ELAB differs from the rest: it adds to a dictionary passed
 * by reference instead of creating and returning its own.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        #region Private methods

        /// <summary>
        /// Writes the literal "EN" under DE01 first, then the mapped codes. It adds a volume flow
        /// unit and two flow values under DEC.05 to DEC.07.
        /// </summary>
        private static Dictionary<string, string> Parse_DEEN(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("EN", "DE01", ref attributeMapping);
            Map("01.02", request.Parts, "DE05", ref attributeMapping, "ST");
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping, true);
            Map("02.02", request.Parts, "DE1.11", ref attributeMapping, true);
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "0");
            // An empty default is passed here, and a blank unit skips DEC.05 entirely.
            var volumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                // The match is exact and case-sensitive: "l/s" becomes "L/S" and "m³/h" becomes
                // "M3/H".
                switch (volumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref attributeMapping);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref attributeMapping);
                        break;
                    default:
                        // Any other non-blank unit, e.g. "L/S" or "m3/h", aborts the whole parse
                        // with this exception.
                        throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }
            Map("08.01", request.Parts, "DEC.06", ref attributeMapping);
            Map("08.02", request.Parts, "DEC.07", ref attributeMapping);

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DEVFR(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref attributeMapping, "ST");
            Map("02.01", request.Parts, "DE1.14", ref attributeMapping, true);
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "0");

            return attributeMapping;
        }

        /// <summary>
        /// Unlike Parse_DEVMR, this series maps no DE05 and uses longer extra arguments, "00" and
        /// "000", for DE2 and DE3.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMRK(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE06", ref attributeMapping, "00");
            Map("02.01", request.Parts, "DE1.14", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2", ref attributeMapping, "00");
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "000");

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DEVME(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref attributeMapping, "ST");
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping, true);
            Map("02.02", request.Parts, "DE1.11", ref attributeMapping, true);
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "0");

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DEVMR(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref attributeMapping, "ST");
            Map("01.03", request.Parts, "DE06", ref attributeMapping, "00");
            Map("02.01", request.Parts, "DE1.14", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2", ref attributeMapping, "0");
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "0");

            return attributeMapping;
        }

        /// <summary>
        /// Parse_DEAKK and Parse_DEAK map the same codes and pass "00H" for DE3, except that
        /// Parse_DEAK also maps 01.02 to DE05.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAKK(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE06", ref attributeMapping, "00");
            Map("02.01", request.Parts, "DE1.14", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2", ref attributeMapping, "00");
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "00H");

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DEAK(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref attributeMapping, "ST");
            Map("01.03", request.Parts, "DE06", ref attributeMapping, "00");
            Map("02.01", request.Parts, "DE1.14", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2", ref attributeMapping, "00");
            Map("04.01", request.Parts, "DE3", ref attributeMapping, "00H");

            return attributeMapping;
        }

        /// <summary>
        /// Combines the identity codes, two tolerance codes for DEC.19, the DEC.02 and DEC.03
        /// codes, a combined DEC.20 value, the volume flow unit and values, and 07.01 for DEC.10.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVREX(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();
            var builder = new StringBuilder();

            Map("01.02", request.Parts, "DE05", ref attributeMapping, "ST");
            Map("02.01", request.Parts, "DE1.14", ref attributeMapping, true);
            // DE3 here takes the bool form of Map, where the sibling series pass "0".
            Map("04.01", request.Parts, "DE3", ref attributeMapping, true);

            // DEC.19 is the 15.01 value, with "-" and the 15.02 value appended only when 15.01 is
            // not blank. "A" and "B" give "A-B", and a null 15.02 gives "A-". Nothing is mapped
            // when the result is empty.
            builder.Append(GetErpAttributeValue("15.01", request.Parts) ?? string.Empty);
            if (!string.IsNullOrWhiteSpace(GetErpAttributeValue("15.01", request.Parts) ?? string.Empty))
                builder.Append($"-{GetErpAttributeValue("15.02", request.Parts)}");
            if (!string.IsNullOrEmpty(builder.ToString()))
                Map(builder.ToString(), "DEC.19", ref attributeMapping);


            Map("05.01", request.Parts, "DEC.02", ref attributeMapping);
            Map("05.02", request.Parts, "DEC.03", ref attributeMapping);

            // The 13.01 and 13.02 values are joined with no separator, and a blank result becomes
            // "-", so DEC.20 is always mapped.
            var builder2 = new StringBuilder();
            builder2.Append(GetErpAttributeValue("13.01", request.Parts) ?? string.Empty);
            builder2.Append(GetErpAttributeValue("13.02", request.Parts) ?? string.Empty);
            var attr = builder2.ToString();
            if (string.IsNullOrWhiteSpace(attr))
                attr = "-";
            Map(attr, "DEC.20", ref attributeMapping);

            string volumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                switch (volumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref attributeMapping);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref attributeMapping);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }
            Map("08.01", request.Parts, "DEC.06", ref attributeMapping);
            Map("08.02", request.Parts, "DEC.07", ref attributeMapping);

            Map("07.01", request.Parts, "DEC.10", ref attributeMapping);

            return attributeMapping;
        }

        /// <summary>
        /// Adds electrical and flow attributes to the caller's dictionary, so it must run after
        /// that dictionary exists. Series starting with "V" skip DE3, DE3.1 and the DEC.06K to
        /// DEC.06N values.
        /// </summary>
        private static void Parse_ELAB(IParserInput request, ref Dictionary<string, string> result)
        {
            // The check is case-sensitive and looks at the first character only, so "VX" counts
            // but "vx" does not.
            bool isLIF = request.Serie.StartsWith("V");
            if (!isLIF)
            {
                Map("04.01", request.Parts, "DE3", ref result, true);
                Map("14.01", request.Parts, "DE3.1", ref result, true);
            }

            var builder2 = new StringBuilder();
            // DEC.19 joins 12.01, then 12.03, "-" and 12.04 when 12.03 is not blank, then 12.05,
            // all without separators. "10", "2", "5" and "%" give "102-5%". It is mapped even when
            // empty.
            builder2.Append(GetErpAttributeValue("12.01", request.Parts) ?? string.Empty); // Wert1
            
            string val1;
            val1 = GetErpAttributeValue("12.03", request.Parts); //Abweichung 1
            if (!string.IsNullOrWhiteSpace(val1))
            {
                builder2.Append(val1 + "-" + GetErpAttributeValue("12.04", request.Parts, true));
            }
            builder2.Append(GetErpAttributeValue("12.05", request.Parts) ?? string.Empty);
            Map(builder2.ToString(), "DEC.19", ref result);

            // Four codes are joined, and a blank result becomes "-", just as in Parse_DETVREX.
            var attr = GetErpAttributeValue("13.01", request.Parts) ?? string.Empty;
            attr += GetErpAttributeValue("13.02", request.Parts) ?? string.Empty;

            attr += GetErpAttributeValue("13.03", request.Parts) ?? string.Empty;
            attr += GetErpAttributeValue("13.04", request.Parts) ?? string.Empty;

            if (string.IsNullOrWhiteSpace(attr))
                attr = "-";
            Map(attr, "DEC.20", ref result);

            Map("07.01", request.Parts, "DEC.21", ref result);

            string volumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                switch (volumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref result);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref result);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }

            string val;
            // The first non-null source wins, so an empty but non-null 08.01 still ends the chain
            // and the empty result is then skipped. DEC.06I and DEC.06J below follow the same rule
            // with their own codes.
            val = GetErpAttributeValue("08.01", request.Parts) ?? GetErpAttributeValue("08.09", request.Parts) ?? GetErpAttributeValue("08.19", request.Parts) ?? GetErpAttributeValue("08.31", request.Parts) ?? string.Empty;
            if (!string.IsNullOrEmpty(val))
                Map(val, "DEC.06H", ref result);

            val = GetErpAttributeValue("08.02", request.Parts) ?? GetErpAttributeValue("08.20", request.Parts) ?? GetErpAttributeValue("08.32", request.Parts) ?? string.Empty;
            if (!string.IsNullOrEmpty(val))
                Map(val, "DEC.06I", ref result);

            val = GetErpAttributeValue("08.21", request.Parts) ?? GetErpAttributeValue("08.33", request.Parts) ?? string.Empty;
            if (!string.IsNullOrEmpty(val))
                Map(val, "DEC.06J", ref result);

            if (!isLIF)
            {
                Map("08.14", request.Parts, "DEC.06K", ref result);
                Map("08.15", request.Parts, "DEC.06L", ref result);
                Map("08.12", request.Parts, "DEC.06M", ref result);
                Map("08.10", request.Parts, "DEC.06N", ref result);
            }
        }

        /// <summary>
        /// Maps identity and size codes, then the surface. Only P1 adds the RAL code and gloss
        /// level, only PS adds the literal "NCS" and the 06.03 code, and any other surface leaves
        /// just DE4.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE17", ref attributeMapping, "0");
            Map("01.04", request.Parts, "DE08", ref attributeMapping, "0");
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping, true);
            Map("02.02", request.Parts, "DE1.11", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2.1", ref attributeMapping, "0");

            // The surface code, RAL code and gloss level come from the 06.01 and 06.02 codes, with
            // 9010 passed as an extra argument whose use is up to GetSurfaceOptions.
            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref attributeMapping);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref attributeMapping);
                Map(surfaceOptions.GlossLevel, "DE5", ref attributeMapping);
            }
            else if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref attributeMapping);
                Map("06.03", request.Parts, "DE5.4", ref attributeMapping, "0");
            }

            return attributeMapping;
        }

        /// <summary>
        /// Produces the same keys and values as Parse_DEWG for the same request.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG_A2(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE17", ref attributeMapping, "0");
            Map("01.04", request.Parts, "DE08", ref attributeMapping, "0");
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping, true);
            Map("02.02", request.Parts, "DE1.11", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2.1", ref attributeMapping, "0");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref attributeMapping);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref attributeMapping);
                Map(surfaceOptions.GlossLevel, "DE5", ref attributeMapping);
            }
            else if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref attributeMapping);
                Map("06.03", request.Parts, "DE5.4", ref attributeMapping, "0");
            } 

            return attributeMapping;
        }

        /// <summary>
        /// Also identical in mapping to Parse_DEWG.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG_AL(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE17", ref attributeMapping, "0");
            Map("01.04", request.Parts, "DE08", ref attributeMapping, "0");
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping, true);
            Map("02.02", request.Parts, "DE1.11", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2.1", ref attributeMapping, "0");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref attributeMapping);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref attributeMapping);
                Map(surfaceOptions.GlossLevel, "DE5", ref attributeMapping);
            }
            else if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref attributeMapping);
                Map("06.03", request.Parts, "DE5.4", ref attributeMapping, "0");
            }

            return attributeMapping;
        }

        /// <summary>
        /// Uses different target keys from the DEWG family and a switch that also handles S1 and S2
        /// surfaces. Any other surface adds nothing beyond DE4.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWGF(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE04", ref attributeMapping, "0");
            Map("01.02", request.Parts, "DE01", ref attributeMapping, "T");
            Map("01.03", request.Parts, "DE05", ref attributeMapping, "0");
            // Only 02.01 here is mapped without an extra argument.
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping);
            Map("02.02", request.Parts, "DE1.21", ref attributeMapping, true);

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref attributeMapping);
            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "DE5.1", ref attributeMapping);
                    Map(surfaceOptions.GlossLevel, "DE5", ref attributeMapping);
                    break;
                case "PS":
                    Map("NCS", "DE5.0", ref attributeMapping);
                    Map("06.03", request.Parts, "DE5.4", ref attributeMapping, "0");
                    break;
                // S1 writes the literal "RAL" under DE5.2, while S2 maps the 06.04 code to DE5.7.
                case "S1":
                    Map("RAL", "DE5.2", ref attributeMapping);
                    break;
                case "S2":
                    Map("06.04", request.Parts, "DE5.7", ref attributeMapping, true);
                    break;
            }

            return attributeMapping;
        }

        /// <summary>
        /// Matches Parse_DEWG except that 01.03 goes to DE02 instead of DE17.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWGK_AL(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref attributeMapping, "0");
            Map("01.04", request.Parts, "DE08", ref attributeMapping, "0");
            Map("02.01", request.Parts, "DE1.10", ref attributeMapping, true);
            Map("02.02", request.Parts, "DE1.11", ref attributeMapping, true);
            Map("03.01", request.Parts, "DE2.1", ref attributeMapping, "0");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref attributeMapping);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref attributeMapping);
                Map(surfaceOptions.GlossLevel, "DE5", ref attributeMapping);
            }
            else if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref attributeMapping);
                Map("06.03", request.Parts, "DE5.4", ref attributeMapping, "0");
            }

            return attributeMapping;
        }

        /// <summary>
        /// This and the four methods below write to FA-numbered keys, and all five map 01.01 to
        /// FA0100 with the bool argument. They differ only in which later codes they add and under
        /// which keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DESC(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0100", ref attributeMapping, true);
            Map("01.02", request.Parts, "FA0138", ref attributeMapping, "0");
            Map("01.03", request.Parts, "FA0139", ref attributeMapping, true);
            Map("02.01", request.Parts, "FA0140", ref attributeMapping, "0");

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DEFAME(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0100", ref attributeMapping, true);
            Map("01.02", request.Parts, "FA0142", ref attributeMapping, "0");
            Map("01.03", request.Parts, "FA0143", ref attributeMapping, true);
            Map("02.01", request.Parts, "FA0144", ref attributeMapping, true);

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DECM(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0100", ref attributeMapping, true);
            Map("01.02", request.Parts, "FA0145", ref attributeMapping, true);
            Map("01.03", request.Parts, "FA0143", ref attributeMapping, true);
            Map("02.01", request.Parts, "FA0146", ref attributeMapping, "0");

            return attributeMapping;
        }

        /// <summary>
        /// Maps just two codes, and 01.02 goes to FA0143, the key that Parse_DEFAME and Parse_DECM
        /// use for 01.03.
        /// </summary>
        private static Dictionary<string, string> Parse_DESPL(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0100", ref attributeMapping, true);
            Map("01.02", request.Parts, "FA0143", ref attributeMapping, true);

            return attributeMapping;
        }

        private static Dictionary<string, string> Parse_DECP(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0100", ref attributeMapping, true);
            Map("02.01", request.Parts, "FA0144", ref attributeMapping, true);

            return attributeMapping;
        }
        #endregion

    }
}
