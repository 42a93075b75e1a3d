/*
 * Turns the part values of an input request into feature dictionaries, with one Parse_ method per
 * product family. Each method reads entries from request.Parts by ERP attribute keys such as
 * "01.01" and feeds them, sometimes reshaped, to Map overloads under family-specific target codes.
 * The methods share no state: each starts from a new dictionary, except Parse_CZFMR and
 * Parse_CZFMP, which extend the dictionary built by ParseFmBase. Many families use the same
 * surface step: GetSurfaceOptions reads two part keys plus a numeric argument, its Surface is
 * always mapped, and RalCode and GlossLevel are added only when Surface equals "P1".
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Reshapes values before mapping rather than mapping part keys directly. Attribute 01.01
        /// is upper-cased with invariant culture, so "abc" becomes "ABC". Attribute 01.02 has every
        /// "%" removed, so "12%" becomes "12".
        /// </summary>
        private static Dictionary<string, string> Parse_CZZLW(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map(GetErpAttributeValue("01.01", request.Parts).ToUpperInvariant(), "FA0102", ref preResults);
            Map(GetErpAttributeValue("01.02", request.Parts).Replace("%", ""), "FI0106", ref preResults);
            Map(GetErpAttributeValue("01.03", request.Parts), "FA0103", ref preResults);
            Map(GetErpAttributeValue("02.01", request.Parts), "FI0101", ref preResults);
            Map(GetErpAttributeValue("02.02", request.Parts), "FI0102", ref preResults);
            Map(GetErpAttributeValue("02.03", request.Parts), "FI0105", ref preResults);
            // Only the 05.01 read gets an extra "0" argument to GetErpAttributeValue; the other
            // reads in this method pass just the key and the parts.
            Map(GetErpAttributeValue("05.01", request.Parts, "0"), "FA0104", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Maps two attributes from group 01 and two from group 02. It then takes surface data from
        /// parts 06.01 and 06.02, passing 9010 as GetSurfaceOptions' numeric argument.
        /// </summary>
        private static Dictionary<string, string> Parse_ESNL(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES10", ref preResults, "0");
            Map("01.02", request.Parts, "ES11", ref preResults);

            Map("02.01", request.Parts, "ES1.13", ref preResults);
            Map("02.02", request.Parts, "ES1.11", ref preResults);

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref preResults);

            // RalCode and GlossLevel are written only for surface "P1". For any other surface, or
            // for an empty one, the result holds ES4 alone.
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref preResults);
                Map(surfaceOptions.GlossLevel, "ES5", ref preResults);
            }

            return preResults;
        }

        /// <summary>
        /// Has the same shape as Parse_ESNL but uses DE target codes and surface parts 03.01 and
        /// 03.02. It passes 9005 rather than 9010 to GetSurfaceOptions, and it adds a DE6 mapping
        /// from 04.01 after the surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_PKV(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref preResults, "0");
            Map("01.02", request.Parts, "DE02", ref preResults, "0");
            Map("01.03", request.Parts, "DE03", ref preResults, "0");
            Map("01.04", request.Parts, "DE04", ref preResults);

            Map("02.01", request.Parts, "DE1.12", ref preResults);
            Map("02.02", request.Parts, "DE1.10", ref preResults);
            Map("02.03", request.Parts, "DE1.11", ref preResults);

            var surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9005);
            Map(surfaceOptions.Surface, "DE4", ref preResults);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref preResults);
                Map(surfaceOptions.GlossLevel, "DE5", ref preResults);
            }

            Map("04.01", request.Parts, "DE6", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Combines several parts into single feature values. "DE04" and "DE4", and likewise "DE06"
        /// and "DE6", are different keys, so each pair holds two separate entries.
        /// </summary>
        private static Dictionary<string, string> Parse_DID600B_L(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref preResults);
            Map("01.02", request.Parts, "DE02", ref preResults);
            Map("01.03", request.Parts, "DE03", ref preResults);

            // DE04 is the text of 01.04 followed directly by 01.05, with no separator. For
            // example, "A" and "12" give "A12", and a null value adds nothing.
            var de04 = new StringBuilder();
            de04.Append($"{GetErpAttributeValue("01.04", request.Parts) ?? string.Empty}");
            de04.Append($"{GetErpAttributeValue("01.05", request.Parts) ?? string.Empty}");
            Map(de04.ToString(), "DE04", ref preResults);

            // DE05 joins 01.06, 01.07 and 01.08 in that order, so "X", "" and "5" give "X5".
            var de05 = new StringBuilder();
            de05.Append($"{GetErpAttributeValue("01.06", request.Parts) ?? string.Empty}");
            de05.Append($"{GetErpAttributeValue("01.07", request.Parts) ?? string.Empty}");
            de05.Append($"{GetErpAttributeValue("01.08", request.Parts) ?? string.Empty}");

            var de05Value = de05.ToString();
            // If all three parts are empty or whitespace, DE05 gets "0" rather than an empty
            // string.
            if (string.IsNullOrWhiteSpace(de05Value))
            {
                de05Value = "0";
            }

            Map(de05Value, "DE05", ref preResults);

            Map("02.01", request.Parts, "DE1.12", ref preResults);
            Map("02.02", request.Parts, "DE1.14", ref preResults);

            Map("03.01", request.Parts, "DE06", ref preResults, "0");

            // The surface step here reads parts 05.01 and 05.02 and runs between the DE06 and DE6
            // mappings.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);

            Map(surfaceOptions.Surface, "DE4", ref preResults);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref preResults);
                Map(surfaceOptions.GlossLevel, "DE5", ref preResults);
            }

            Map("06.01", request.Parts, "DE6", ref preResults, "0");

            // DE6.1 is built as 07.01, then "-", then 07.02, then 07.03. For example, "K", "12"
            // and "" give "K-12".
            var de6a = new StringBuilder();
            de6a.Append(GetErpAttributeValue("07.01", request.Parts, true) + "-");

            // If 07.02 comes back null, "0" takes its place, so "K", null and "" give "K-0".
            de6a.Append(GetErpAttributeValue("07.02", request.Parts) ?? "0");
            de6a.Append($"{GetErpAttributeValue("07.03", request.Parts) ?? string.Empty}");

            Map(de6a.ToString(), "DE6.1", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Maps group 01 and group 02 parts plus 04.01. DE01 is not written here, unlike the other
        /// DE families in this file.
        /// </summary>
        private static Dictionary<string, string> Parse_NAK(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref preResults);
            Map("01.03", request.Parts, "DE03", ref preResults, "0");
            
            // Here the extra argument is "R" instead of the "0" used elsewhere in this method.
            Map("01.06", request.Parts, "DE04", ref preResults, "R");

            Map("02.01", request.Parts, "DE1.10", ref preResults);
            Map("02.02", request.Parts, "DE1.11", ref preResults);

            Map("04.01", request.Parts, "DE3", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Takes the three common entries from ParseFmBase and adds only FI0102 from 02.02.
        /// </summary>
        private static Dictionary<string, string> Parse_CZFMR(IParserInput request)
        {
            var preResults = ParseFmBase(request);

            Map("02.02", request.Parts, "FI0102", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Takes the common ParseFmBase entries and adds FA0103, FI0101 and FI0102. FA0103 is
        /// mapped from 01.04 with "PAD" as the extra argument.
        /// </summary>
        private static Dictionary<string, string> Parse_CZFMP(IParserInput request)
        {
            var preResults = ParseFmBase(request);

            Map("01.04", request.Parts, "FA0103", ref preResults, "PAD");
            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Builds the entries shared by the two FM families, FA0102, FI0106 and FA0132. It returns
        /// a fresh dictionary that the callers go on filling.
        /// </summary>
        private static Dictionary<string, string> ParseFmBase(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            var fa0102 = GetErpAttributeValue("01.01", request.Parts, true);
            // TrimStart removes every leading lowercase 'e', so "eeA7" becomes "A7". The check is
            // case-sensitive, so "EA7" is left as it is and then upper-cased.
            if (fa0102.StartsWith("e"))
            {
                fa0102 = fa0102.TrimStart('e');
            }

            Map(fa0102.ToUpper(), "FA0102", ref preResults);
            // TrimEnd removes only trailing percent signs, so "95%" becomes "95". A sign in the
            // middle is kept: "9%5" stays "9%5".
            Map(GetErpAttributeValue("01.02", request.Parts, true).TrimEnd('%'), "FI0106", ref preResults);
            Map("01.03", request.Parts, "FA0132", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Maps group 01 and 02.01 parts.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFMC2(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            // The comparison is exact and case-sensitive. Only "Coarse" becomes "COARSE"; every
            // other value becomes "PM", including "coarse", an empty string or a missing part.
            Map(GetErpAttributeValue("01.01", request.Parts) == "Coarse" ? "COARSE" : "PM", "A10056", ref preResults);
            Map("01.03", request.Parts, "DE05", ref preResults);
            Map("01.04", request.Parts, "DE08", ref preResults);

            Map("02.01", request.Parts, "DE1.14", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Reads only group 09 parts, mapping 09.01 and 09.02 to two DE1 codes.
        /// </summary>
        private static Dictionary<string, string> Parse_GRILLE(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("09.01", request.Parts, "DE1.12", ref preResults);
            Map("09.02", request.Parts, "DE1.11", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Maps 8- prefixed codes from groups 01 and 02. The surface step reads 07.01 and 07.02,
        /// and a "P1" surface adds only the colour code (8-OB---1) and no gloss level.
        /// </summary>
        private static Dictionary<string, string> Parse_CHDD(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref preResults, "0");

            Map("01.02", request.Parts, "8-DD-TY1", ref preResults);

            Map("01.03", request.Parts, "8-DROSS2", ref preResults);

            Map("02.02", request.Parts, "8-DURCH2", ref preResults);

            // 02.01 is mapped after 02.02 and with the bool overload of Map, unlike the
            // string-argument calls around it.
            Map("02.01", request.Parts, "8-ABMES2", ref preResults, false);

            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref preResults);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref preResults);
            }

            return preResults;
        }

        /// <summary>
        /// Mixes constants with values from parts. A10035 always receives "S", and A10044 always
        /// receives "0", whatever the request holds.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL50CS(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "I10005", ref preResults);
            Map("S", "A10035", ref preResults); //cs
            Map("01.02", request.Parts, "A10036", ref preResults);
            Map("02.01", request.Parts, "I10017", ref preResults);
            Map("02.02", request.Parts, "I10018", ref preResults);
            Map("02.03", request.Parts, "I10019", ref preResults);
            Map("03.01", request.Parts, "A10043", ref preResults, false);

            // The surface entries are added only when the request has a 04.01 part. Without it,
            // DE4, DE5.1 and DE5 are all absent.
            if (request.Parts.ContainsKey("04.01"))
            {
                var surfaceOptions = GetSurfaceOptions(request, "04.01", "04.02", 9010);
                Map(surfaceOptions.Surface, "DE4", ref preResults);

                if (surfaceOptions.Surface == "P1")
                {
                    Map(surfaceOptions.RalCode, "DE5.1", ref preResults);
                    Map(surfaceOptions.GlossLevel, "DE5", ref preResults);
                }
            }

            Map("0", "A10044", ref preResults);
            Map("05.01", request.Parts, "A10046", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Maps attributes from groups 01 to 06 and 08. Several use the bool overload and others
        /// pass "0" as the extra argument. A10035 comes from part 01.02 with "S" as the extra
        /// argument, where Parse_DEPL50CS writes "S" as a constant.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL50(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "I10005", ref preResults);
            Map("01.02", request.Parts, "A10035", ref preResults, "S");
            Map("01.03", request.Parts, "A10036", ref preResults);
            Map("01.04", request.Parts, "A10038", ref preResults, false);

            Map("02.01", request.Parts, "I10006", ref preResults, false);
            Map("02.02", request.Parts, "I10007", ref preResults, false);
            Map("02.03", request.Parts, "I10008", ref preResults, false);
            Map("02.04", request.Parts, "I10011", ref preResults, false);

            Map("03.01", request.Parts, "I10009", ref preResults, false);

            Map("03.02", request.Parts, "A10040", ref preResults, "0");
            Map("03.03", request.Parts, "A10041", ref preResults, "0");
            Map("03.04", request.Parts, "A10032", ref preResults, "0");
            Map("03.05", request.Parts, "A10037", ref preResults, "0");

            Map("04.01", request.Parts, "A10042", ref preResults, "0");
            Map("05.01", request.Parts, "A10043", ref preResults, "0");
            Map("06.01", request.Parts, "A10044", ref preResults, "0");

            // As in Parse_DEPL50CS, the surface block runs only when part 07.01 is present.
            if (request.Parts.ContainsKey("07.01"))
            {
                var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
                Map(surfaceOptions.Surface, "DE4", ref preResults);

                if (surfaceOptions.Surface == "P1")
                {
                    Map(surfaceOptions.RalCode, "DE5.1", ref preResults);
                    Map(surfaceOptions.GlossLevel, "DE5", ref preResults);
                }
            }

            Map("08.01", request.Parts, "A10046", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Writes the constant "CAH" as DE01, then maps DE02 from 01.01 and three further
        /// attributes.
        /// </summary>
        private static Dictionary<string, string> Parse_CZCAH_Old(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("CAH", "DE01", ref preResults);

            // GetErpAttributeValue is called with "50" as its extra argument.
            var de02 = GetErpAttributeValue("01.01", request.Parts, "50");
            // A leading-zero "050" is changed to "50", and every other value passes through
            // unchanged. For example, "050" becomes "50" and "100" stays "100".
            de02 = de02 == "050" ? "50" : de02;

            Map(de02, "DE02", ref preResults);
            Map("02.01", request.Parts, "DE1.14", ref preResults);
            Map("02.03", request.Parts, "DE1.12", ref preResults);
            Map("04.01", request.Parts, "DE3", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Maps two group 01 parts to FA codes and three group 02 parts to FI codes.
        /// </summary>
        private static Dictionary<string, string> Parse_CZCAH(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.02", request.Parts, "FA0108", ref preResults, "0");
            Map("01.03", request.Parts, "FA0109", ref preResults, "0");

            Map("02.04", request.Parts, "FI0111", ref preResults);
            Map("02.01", request.Parts, "FI0110", ref preResults);
            Map("02.03", request.Parts, "FI0109", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Follows the same pattern as Parse_CZCAH and adds FI0112 from 02.05.
        /// </summary>
        private static Dictionary<string, string> Parse_CZCK(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.02", request.Parts, "FA0108", ref preResults, "0");
            Map("01.03", request.Parts, "FA0109", ref preResults, "0");

            Map("02.01", request.Parts, "FI0110", ref preResults);
            Map("02.03", request.Parts, "FI0109", ref preResults);
            Map("02.04", request.Parts, "FI0111", ref preResults);
            Map("02.05", request.Parts, "FI0112", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Maps group 01 and group 02 attributes, then the surface code from 12.01. It does not use
        /// GetSurfaceOptions.
        /// </summary>
        private static Dictionary<string, string> Parse_DECFE(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "A10093", ref preResults);
            Map("01.02", request.Parts, "A10130", ref preResults, "0");

            Map("02.01", request.Parts, "I10002", ref preResults);
            Map("02.03", request.Parts, "I10014", ref preResults);

            Map("12.01", request.Parts, "DE4", ref preResults, "0");

            // If 12.01 reads exactly "P1" and 12.02 is null or empty, DE5.1 gets the fixed text
            // "9010". If 12.02 has any value, no DE5.1 entry is written.
            if (GetErpAttributeValue("12.01", request.Parts) == "P1" && string.IsNullOrEmpty(GetErpAttributeValue("12.02", request.Parts)))
            {
                Map("9010", "DE5.1", ref preResults);
            }

            return preResults;
        }

        /// <summary>
        /// Maps attributes from groups 01 to 04, then applies the same 12.01/12.02 surface rule as
        /// Parse_DECFE and ends with A10046 from 06.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DECFS(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "I10042", ref preResults);
            Map("01.02", request.Parts, "I10005", ref preResults);
            Map("01.03", request.Parts, "A10035", ref preResults);

            Map("02.01", request.Parts, "I10002", ref preResults);
            Map("02.03", request.Parts, "I10014", ref preResults);
            Map("02.04", request.Parts, "I10008", ref preResults);

            Map("03.01", request.Parts, "I10009", ref preResults, "0");
            Map("03.02", request.Parts, "A10040", ref preResults, "0");
            Map("03.03", request.Parts, "A10041", ref preResults, "0");

            Map("04.01", request.Parts, "A10042", ref preResults, "0");

            Map("12.01", request.Parts, "DE4", ref preResults, "0");

            // This uses the same P1 condition as Parse_DECFE: DE5.1 becomes "9010" only when 12.02
            // is empty.
            if (GetErpAttributeValue("12.01", request.Parts) == "P1" && string.IsNullOrEmpty(GetErpAttributeValue("12.02", request.Parts)))
            {
                Map("9010", "DE5.1", ref preResults);
            }

            Map("06.01", request.Parts, "A10046", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Works out a size class from two dimensions and an inner dimension from that class. It
        /// then adjusts the cutout type by creation type and size class, and normalizes 01.04
        /// before the surface step.
        /// </summary>
        private static Dictionary<string, string> Parse_CHWD(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref preResults);

            // The two dimensions are joined with "x", so "598" and "300" give "598x300", which is
            // the key for the switch below.
            var de1 = GetErpAttributeValue("02.01", request.Parts, true);
            var de2 = GetErpAttributeValue("02.02", request.Parts, true);
            var typeSize = de1 + "x" + de2;

            // Any pair not listed falls to default and leaves sizeKlasse as "", so 8-NENNM2 gets
            // an empty value. For example, "598x300" gives "300" and "623x300" gives "301".
            var sizeKlasse = "";
            switch (typeSize)
            {
                case "598x300":
                    sizeKlasse = "300";
                    break;

                case "623x300":
                    sizeKlasse = "301";
                    break;

                case "380x300":
                    sizeKlasse = "380";
                    break;

                case "598x400":
                    sizeKlasse = "400";
                    break;

                case "623x400":
                    sizeKlasse = "401";
                    break;

                case "480x400":
                    sizeKlasse = "480";
                    break;

                case "598x500":
                    sizeKlasse = "500";
                    break;

                case "623x500":
                    sizeKlasse = "501";
                    break;

                case "600x500":
                    sizeKlasse = "600";
                    break;

                default:
                    break;
            }

            Map(sizeKlasse, "8-NENNM2", ref preResults);

            // Each size class belongs to one of three groups that share an inner dimension: "300",
            // "301" and "380" give "372"; "400", "401" and "480" give "476"; "500", "501" and
            // "600" give "567". An empty sizeKlasse leaves innenmass as "".
            var innenmass = "";
            switch (sizeKlasse)
            {
                case "300":
                case "301":
                case "380":
                    innenmass = "372";
                    break;

                case "400":
                case "401":
                case "480":
                    innenmass = "476";
                    break;

                case "500":
                case "501":
                case "600":
                    innenmass = "567";
                    break;

                default:
                    break;
            }

            Map(innenmass, "8-ABMES2", ref preResults);

            // Only the bare codes "AKH" and "AK" are rewritten below. Any other cutout value, and
            // any creation type other than "R" or "RQ", passes through unchanged.
            var typeOfCutout = GetErpAttributeValue("01.02", request.Parts, "0");
            var typeCreation = GetErpAttributeValue("01.01", request.Parts, true);
            switch (typeCreation)
            {
                case "R":

                    // For creation type "R", only sizes 380, 480 and 600 change the code. For
                    // example, "AK" with size "480" becomes "AK003". The first line of each pair
                    // turns "AKH" into a suffixed code that no longer equals "AK", so the second
                    // line cannot rewrite it again.
                    if (sizeKlasse == "380")
                    {
                        typeOfCutout = typeOfCutout == "AKH" ? "AKH02" : typeOfCutout;
                        typeOfCutout = typeOfCutout == "AK" ? "AK002" : typeOfCutout;
                    }

                    if (sizeKlasse == "480")
                    {
                        typeOfCutout = typeOfCutout == "AKH" ? "AKH03" : typeOfCutout;
                        typeOfCutout = typeOfCutout == "AK" ? "AK003" : typeOfCutout;
                    }

                    if (sizeKlasse == "600")
                    {
                        typeOfCutout = typeOfCutout == "AKH" ? "AKH04" : typeOfCutout;
                        typeOfCutout = typeOfCutout == "AK" ? "AK005" : typeOfCutout;
                    }

                    break;

                case "RQ":

                    // For "RQ", the standard and 301/401/501 variants share the same suffixes.
                    // Size class 500 or 501 turns "AK" into "AK004", whereas "R" with 600 gives
                    // "AK005".
                    if (sizeKlasse == "300" || sizeKlasse == "301")
                    {
                        typeOfCutout = typeOfCutout == "AKH" ? "AKH02" : typeOfCutout;
                        typeOfCutout = typeOfCutout == "AK" ? "AK002" : typeOfCutout;
                    }

                    if (sizeKlasse == "400" || sizeKlasse == "401")
                    {
                        typeOfCutout = typeOfCutout == "AKH" ? "AKH03" : typeOfCutout;
                        typeOfCutout = typeOfCutout == "AK" ? "AK003" : typeOfCutout;
                    }

                    if (sizeKlasse == "500" || sizeKlasse == "501")
                    {
                        typeOfCutout = typeOfCutout == "AKH" ? "AKH04" : typeOfCutout;
                        typeOfCutout = typeOfCutout == "AK" ? "AK004" : typeOfCutout;
                    }

                    break;

                default:
                    break;
            }

            Map(typeOfCutout, "8-AKTYP1", ref preResults);

            // 8-AKTY-1 is mapped only when 01.03 is not exactly the string "0".
            if (GetErpAttributeValue("01.03", request.Parts) != "0")
            {
                Map("01.03", request.Parts, "8-AKTY-1", ref preResults, false);
            }

            var en16 = GetErpAttributeValue("01.04", request.Parts, true);

            // Every digit zero becomes the letter O, so "M0" becomes "MO" and "10" becomes "1O".
            en16 = en16.Contains("0") ? en16.Replace("0", "O") : en16;
            // A lone "0", which has become "O" in the step before, is expanded to "MO". Longer
            // values are left as they are.
            en16 = en16 == "O" ? "MO" : en16;

            Map(en16, "8-STUTZ1", ref preResults);

            // The surface step reads 07.01 and 07.02. As in Parse_CHDD, only the colour code
            // follows a "P1" surface.
            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref preResults);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref preResults);
            }

            return preResults;
        }

        /// <summary>
        /// Writes the constant "30" as 8-TYP-1., then maps groups 01, 02, 03, 05 and 06. 8-DUESEF
        /// is mapped from 06.01 with "G" as the extra argument.
        /// </summary>
        private static Dictionary<string, string> Parse_CHDR(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("30", "8-TYP-1.", ref preResults);

            Map("01.01", request.Parts, "8-AUS--1", ref preResults, "0");

            Map("01.02", request.Parts, "8-AUSF-1", ref preResults, false);

            Map("02.04", request.Parts, "8-ANZ--L", ref preResults);

            Map("03.04", request.Parts, "8-ANZ--R", ref preResults);

            Map("05.01", request.Parts, "8-DURCH2", ref preResults);
            Map("05.02", request.Parts, "8-LAENGE", ref preResults);
            Map("05.03", request.Parts, "8-DUESE2", ref preResults);

            Map("06.01", request.Parts, "8-DUESEF", ref preResults, "G");

            return preResults;
        }

        /// <summary>
        /// Maps groups 01, 02, 03, 05 and 07 to FA and FI codes, with "0" as the extra argument
        /// only for FA0195.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAASS(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0190", ref preResults);
            Map("01.02", request.Parts, "FA0121", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);
            Map("02.03", request.Parts, "FI0104", ref preResults);

            Map("05.01", request.Parts, "FA0193", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Follows the ZA pattern with fewer attributes. FI0101 and FI0102 come from 01.02 and
        /// 01.03 here, and FA0193 comes from 02.01.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAPPD(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0190", ref preResults);

            Map("01.02", request.Parts, "FI0101", ref preResults);
            Map("01.03", request.Parts, "FI0102", ref preResults);

            Map("02.01", request.Parts, "FA0193", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Maps the same targets as Parse_ZAASS and adds FI0118 from 04.01.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAPE(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0190", ref preResults);
            Map("01.02", request.Parts, "FA0121", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);
            Map("02.03", request.Parts, "FI0104", ref preResults);

            Map("04.01", request.Parts, "FI0118", ref preResults);

            Map("05.01", request.Parts, "FA0193", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Makes the same calls in the same order as Parse_ZAPE.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAAE(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0190", ref preResults);
            Map("01.02", request.Parts, "FA0121", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);
            Map("02.03", request.Parts, "FI0104", ref preResults);

            Map("04.01", request.Parts, "FI0118", ref preResults);

            Map("05.01", request.Parts, "FA0193", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// FA0213 comes from 01.01, and FA0190 comes from 01.02 rather than 01.01 as in the other
        /// ZA families.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAEH(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0213", ref preResults);
            Map("01.02", request.Parts, "FA0190", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Maps the same attributes as Parse_ZAEH except for the final FA0195 call, so no FA0195
        /// entry is written here.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAEF(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0213", ref preResults);
            Map("01.02", request.Parts, "FA0190", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);

            return preResults;
        }

        /// <summary>
        /// Starts from group 06 and maps no group 01 attributes. FI0118 is mapped with "0" as its
        /// extra argument.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAAWL2(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("06.01", request.Parts, "FA204", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("04.01", request.Parts, "FI0118", ref preResults, "0");

            Map("05.01", request.Parts, "FA0193", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        private static Dictionary<string, string> Parse_ZAAR(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0190", ref preResults);
            Map("01.02", request.Parts, "FA0121", ref preResults);

            // Both 06.01 and 03.01 target FA0192. 03.01 is mapped second, so whichever value Map
            // keeps for a repeated key comes from this pair.
            Map("06.01", request.Parts, "FA0192", ref preResults);

            Map("03.01", request.Parts, "FA0192", ref preResults);

            Map("02.01", request.Parts, "FI0101", ref preResults);
            Map("02.02", request.Parts, "FI0102", ref preResults);
            Map("02.03", request.Parts, "FI0104", ref preResults);

            Map("04.01", request.Parts, "FI0118", ref preResults);

            Map("05.01", request.Parts, "FA0193", ref preResults);

            Map("07.01", request.Parts, "FA0194", ref preResults);
            Map("07.02", request.Parts, "FA0195", ref preResults, "0");

            return preResults;
        }

        /// <summary>
        /// Builds an article code and a combined type from several group 01 parts, then maps the
        /// dimensions, two fixed or argument-backed settings and the surface.
        /// </summary>
        private static Dictionary<string, string> Parse_CHRA(IParserInput request)
        {
            var preResults = new Dictionary<string, string>();

            // Prefixes 01.07 with "RA", so "12" gives "RA12". A null value gives plain "RA",
            // because string concatenation treats null as empty.
            Map("RA" + GetErpAttributeValue("01.07", request.Parts), "8-ARTIK1", ref preResults);

            // The type joins 01.02, 01.03, 01.04 and 01.08 with no separator, in that order.
            var en10 = new StringBuilder();
            en10.Append($"{GetErpAttributeValue("01.02", request.Parts) ?? string.Empty}");
            en10.Append($"{GetErpAttributeValue("01.03", request.Parts) ?? string.Empty}");
            en10.Append($"{GetErpAttributeValue("01.04", request.Parts) ?? string.Empty}");
            en10.Append($"{GetErpAttributeValue("01.08", request.Parts) ?? string.Empty}");

            var en10Value = en10.ToString();
            // If every part is blank, 8-TYP--1 gets "0" rather than an empty string.
            if (string.IsNullOrWhiteSpace(en10Value))
            {
                en10Value = "0";
            }

            Map(en10Value, "8-TYP--1", ref preResults);

            Map("02.01", request.Parts, "8-ABMES2", ref preResults);
            Map("02.02", request.Parts, "8-DURCH2", ref preResults, false);

            // 8-AUS--1 is always the constant "0" here, whereas Parse_CHDR reads it from 01.01.
            Map("0", "8-AUS--1", ref preResults);

            // 8-STELL1 comes from 03.01 with "6" as the extra argument.
            Map("03.01", request.Parts, "8-STELL1", ref preResults, "6");

            // The surface step reads 05.01 and 05.02, and a "P1" surface adds only 8-OB---1.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref preResults);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref preResults);
            }

            return preResults;
        }
    }
}
